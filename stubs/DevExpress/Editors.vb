' Stand-in for DevExpress.XtraEditors (+ .Controls, .Mask, .Repository) (DevExpress is not available here):
' the editors are plain WinForms controls (TextBox, ComboBox, CheckBox, NumericUpDown, Button...) with the members the program uses.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.Utils
    ''' <summary>List that tells its owner when it changes (Add/AddRange/Remove/Clear).</summary>
    Public Class ItemCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)
        Friend Changed As Action
        Private _suspend As Boolean
        Public Sub AddRange(items As IEnumerable(Of T))
            _suspend = True
            Try
                For Each i In items
                    Add(i)
                Next
            Finally
                _suspend = False
            End Try
            Notify()
        End Sub
        Protected Sub Notify()
            If Not _suspend Then Changed?.Invoke()
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item) : Notify()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : Notify()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item) : Notify()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : Notify()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Mask
    Public Enum AutoCompleteType
        [Default]
        None
        Strong
        Optimistic
    End Enum
    Public Enum MaskType
        None
        DateTime
        DateTimeAdvancingCaret
        Numeric
        RegEx
        Regular
        Simple
        Custom
    End Enum
    Public Class MaskProperties
        Public Property EditMask As String = ""
        Public Property MaskType As MaskType
        Public Property AutoComplete As AutoCompleteType
        Public Property BeepOnError As Boolean
        Public Property IgnoreMaskBlank As Boolean = True
        Public Property SaveLiteral As Boolean = True
        Public Property ShowPlaceHolders As Boolean = True
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls
    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
        Flat
        HotFlat
        UltraFlat
        Style3D
        Office2003
    End Enum
    Public Enum ButtonPredefines
        Glyph
        Ellipsis
        Combo
        Close
        Search
        Plus
        Minus
        Delete
        OK
        Clear
        DropDown
    End Enum
    Public Enum CheckBoxStyle
        [Default]
        Custom
        SvgToggle1
    End Enum
    Public Enum CheckStyles
        Standard
        Radio
        UserDefined
        Style1
        Style14 = 14
        Style16 = 16
    End Enum
    Public Enum EditValueChangedFiringMode
        [Default]
        Buffered
    End Enum
    Public Enum ExceptionMode
        DisplayError
        ThrowException
        NoAction
        Ignore
    End Enum
    Public Enum ShowButtonModeEnum
        [Default]
        ShowAlways
        ShowForFocusedRow
        ShowForFocusedCell
        ShowOnlyInEditor
    End Enum
    Public Enum TextEditStyles
        Standard
        HideTextEditor
        DisableTextEditor
    End Enum

    Public Class EditorButton
        Public Sub New()
            Me.New(ButtonPredefines.Ellipsis)
        End Sub
        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
        Public Property Kind As ButtonPredefines
        Public Property Visible As Boolean = True
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs
        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub
        Public ReadOnly Property Button As EditorButton
    End Class
    Public Delegate Sub ButtonPressedEventHandler(sender As Object, e As ButtonPressedEventArgs)

    Public Class InvalidValueExceptionEventArgs
        Inherits EventArgs
        Public Sub New(errorText As String)
            Me.ErrorText = errorText
        End Sub
        Public Property ErrorText As String
        Public Property ExceptionMode As ExceptionMode = ExceptionMode.DisplayError
    End Class
    Public Delegate Sub InvalidValueExceptionEventHandler(sender As Object, e As InvalidValueExceptionEventArgs)

    Public Class ImageComboBoxItem
        Public Sub New(description As String, value As Object, imageIndex As Integer)
            Me.Description = description : Me.Value = value : Me.ImageIndex = imageIndex
        End Sub
        Public Property Description As String
        Public Property Value As Object
        Public Property ImageIndex As Integer
        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    Public Class LookUpColumnInfo
        Public Sub New(fieldName As String, caption As String)
            Me.FieldName = fieldName : Me.Caption = caption
        End Sub
        ''' <summary>
        ''' Only fieldName and caption are kept. Width, format, visibility, alignment, sort order
        ''' and allowSort are dropped, whereas DevExpress stores each of them on the column.
        ''' </summary>
        Public Sub New(fieldName As String, caption As String, width As Integer, formatType As FormatType, formatString As String, visible As Boolean, alignment As HorzAlignment, sortOrder As DevExpress.Data.ColumnSortOrder, allowSort As DefaultBoolean)
            Me.New(fieldName, caption)
        End Sub
        Public Property FieldName As String
        Public Property Caption As String
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Enum ExportMode
        [Default]
        Value
        DisplayText
    End Enum

    ''' <summary>Editor settings (the Properties of an editor, or the ColumnEdit of a grid column).</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize
        Friend Changed As Action
        Private _readOnly As Boolean
        Public Property Name As String = ""
        Public Property AutoHeight As Boolean = True
        Public ReadOnly Property Appearance As New AppearanceObject()
        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                _readOnly = value : Changed?.Invoke()
            End Set
        End Property
        Public Event EditValueChanged As EventHandler
        Public Event Validating As CancelEventHandler
        Friend Sub RaiseEditValueChanged(sender As Object, e As EventArgs)
            RaiseEvent EditValueChanged(sender, e)
        End Sub
        Friend Sub RaiseValidating(sender As Object, e As CancelEventArgs)
            RaiseEvent Validating(sender, e)
        End Sub
        Public Sub New()
            Appearance.Changed = Sub() Changed?.Invoke()
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Protected Sub OnChanged()
            Changed?.Invoke()
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Private _maxLength As Integer
        ''' <summary>
        ''' No editor in this stub reads Mask, so typed input is never restricted. A DevExpress
        ''' TextEdit limits input to EditMask according to MaskType.
        ''' </summary>
        Public ReadOnly Property Mask As New DevExpress.XtraEditors.Mask.MaskProperties()
        Public ReadOnly Property DisplayFormat As New FormatInfo()
        Public ReadOnly Property EditFormat As New FormatInfo()
        ''' <summary>
        ''' NullText is never shown here: an empty or null EditValue leaves the box blank.
        ''' DevExpress displays NullText in that case.
        ''' </summary>
        Public Property NullText As String = ""
        Public Property EditValueChangedFiringMode As EditValueChangedFiringMode
        Public Property ExportMode As ExportMode
        Public Property MaxLength As Integer
            Get
                Return _maxLength
            End Get
            Set(value As Integer)
                _maxLength = value : OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Private _style As TextEditStyles
        Public ReadOnly Property Buttons As New ItemCollection(Of EditorButton)
        Public Sub New()
            Buttons.Changed = AddressOf OnChanged
        End Sub
        Public Property TextEditStyle As TextEditStyles
            Get
                Return _style
            End Get
            Set(value As TextEditStyles)
                _style = value : OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property Items As New ItemCollection(Of Object)
        Public Sub New()
            Items.Changed = AddressOf OnChanged
        End Sub
    End Class

    Public Class RepositoryItemImageComboBox
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property Items As New ItemCollection(Of ImageComboBoxItem)
        Public Sub New()
            Items.Changed = AddressOf OnChanged
        End Sub
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemButtonEdit
        Private _ds As Object, _display As String = "", _value As String = ""
        Public ReadOnly Property Columns As New ItemCollection(Of LookUpColumnInfo)
        Public Property PopupSizeable As Boolean = True
        Public Property DataSource As Object
            Get
                Return _ds
            End Get
            Set(value As Object)
                _ds = value : OnChanged()
            End Set
        End Property
        Public Property DisplayMember As String
            Get
                Return _display
            End Get
            Set(value As String)
                _display = If(value, "") : OnChanged()
            End Set
        End Property
        Public Property ValueMember As String
            Get
                Return _value
            End Get
            Set(value As String)
                _value = If(value, "") : OnChanged()
            End Set
        End Property
        ''' <summary>DisplayMember of the row whose ValueMember equals value (Nothing when there is none).</summary>
        Friend Function DisplayTextOf(value As Object) As String
            If value Is Nothing OrElse _value = "" OrElse _display = "" Then Return Nothing
            Dim list = TryCast(ListBindingHelper.GetList(BindableSource()), IList)
            If list Is Nothing Then Return Nothing
            For Each item In list
                Dim props = TypeDescriptor.GetProperties(item)
                Dim v = props.Find(_value, True)?.GetValue(item)
                If Object.Equals(v, value) OrElse (v IsNot Nothing AndAlso Convert.ToString(v) = Convert.ToString(value)) Then Return Convert.ToString(props.Find(_display, True)?.GetValue(item))
            Next
            Return Nothing
        End Function
        ''' <summary>The data source as a list a ComboBox can bind (IEnumerable results are copied).</summary>
        Friend Function BindableSource() As Object
            If _ds Is Nothing OrElse TypeOf _ds Is IList OrElse TypeOf _ds Is IListSource Then Return _ds
            If TypeOf _ds Is IEnumerable Then Return New ArrayList(DirectCast(_ds, IEnumerable).Cast(Of Object)().ToArray())
            Return Nothing
        End Function
    End Class

    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItemButtonEdit
        Private _min, _max As Decimal
        Public Property MinValue As Decimal
            Get
                Return _min
            End Get
            Set(value As Decimal)
                _min = value : OnChanged()
            End Set
        End Property
        Public Property MaxValue As Decimal
            Get
                Return _max
            End Get
            Set(value As Decimal)
                _max = value : OnChanged()
            End Set
        End Property
        ''' <summary>The spin editors of the program hold whole numbers: values are shown without decimals.</summary>
        Public Property IsFloatValue As Boolean = True
    End Class

    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
        Public Property TouchUIMaxValue As Date
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public Property MaxValue As Date = Date.MaxValue
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemTimeEdit()
    End Class

    Public Class CheckBoxOptions
        Public Property Style As CheckBoxStyle
    End Class
    Public Class CheckEditImageOptions
        Public Property ImageChecked As Image
        Public Property ImageUnchecked As Image
        Public Property ImageGrayed As Image
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Private _caption As String = ""
        Public ReadOnly Property CheckBoxOptions As New CheckBoxOptions()
        Public ReadOnly Property ImageOptions As New CheckEditImageOptions()
        Public Property CheckStyle As CheckStyles
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem
    End Class

    Public Class RepositoryItemCollection
        Inherits ItemCollection(Of RepositoryItem)
        Public Overloads Function Add(editorName As String) As RepositoryItem
            Dim item As RepositoryItem
            Select Case editorName
                Case "CheckEdit" : item = New RepositoryItemCheckEdit()
                Case "ComboBoxEdit" : item = New RepositoryItemComboBox()
                Case "SpinEdit" : item = New RepositoryItemSpinEdit()
                Case "DateEdit" : item = New RepositoryItemDateEdit()
                Case "LookUpEdit" : item = New RepositoryItemLookUpEdit()
                ' Only these five names get a specific item type. Any other name, such as
                ' "MemoEdit", gives a plain RepositoryItemTextEdit, whereas DevExpress creates the
                ' item of the registered editor with that name.
                Case Else : item = New RepositoryItemTextEdit()
            End Select
            Add(item)
            Return item
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Enum FormatCondition
        None
        Equal
        NotEqual
        Between
        NotBetween
        Less
        Greater
        GreaterOrEqual
        LessOrEqual
        Expression
    End Enum

    ''' <summary>Rule of a grid format rule: rows (or a column) whose value equals Value1 get Appearance.</summary>
    Public Class FormatConditionRuleValue
        Public Property Condition As FormatCondition
        Public Property Value1 As Object
        Public Property PredefinedName As String = ""
        Public ReadOnly Property Appearance As New AppearanceObject()
        Friend Function Matches(value As Object) As Boolean
            If Condition = FormatCondition.Equal Then Return value IsNot Nothing AndAlso Value1 IsNot Nothing AndAlso
                String.Equals(Convert.ToString(value), Convert.ToString(Value1), StringComparison.OrdinalIgnoreCase)
            If Condition = FormatCondition.NotEqual Then Return Not String.Equals(Convert.ToString(value), Convert.ToString(Value1), StringComparison.OrdinalIgnoreCase)
            ' Only Equal and NotEqual are evaluated, by comparing the values as strings while
            ' ignoring case. Between, Less, Greater, Expression and the other conditions never
            ' match in this stub, unlike DevExpress, which evaluates them.
            Return False
        End Function
    End Class

    ''' <summary>Form with the DevExpress form options.</summary>
    Public Class XtraForm
        Inherits Form
        Public Class FormIconOptions
            Private ReadOnly _form As Form
            Friend Sub New(f As Form)
                _form = f
            End Sub
            Public Property Icon As Icon
                Get
                    Return _form.Icon
                End Get
                Set(value As Icon)
                    If value IsNot Nothing Then _form.Icon = value
                End Set
            End Property
            Public Property Image As Image
        End Class
        Public ReadOnly Property IconOptions As FormIconOptions
        Public ReadOnly Property Appearance As New AppearanceObject()
        Public Sub New()
            IconOptions = New FormIconOptions(Me)
        End Sub
    End Class

    ''' <summary>Text editor: a TextBox whose EditValue holds the last value set (or the text typed).</summary>
    Public Class TextEdit
        Inherits TextBox
        Private ReadOnly _props As RepositoryItemTextEdit
        Private _value As Object, _setting As Boolean
        Private _errors As ErrorProvider, _tip As ToolTip
        Public Event InvalidValue As InvalidValueExceptionEventHandler
        Public Sub New()
            _props = CreateProperties()
            _props.Changed = AddressOf ApplyProperties
        End Sub
        Protected Overridable Function CreateProperties() As RepositoryItemTextEdit
            Return New RepositoryItemTextEdit()
        End Function
        Public ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return _props
            End Get
        End Property
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Private _superTip As SuperToolTip
        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value
                If value IsNot Nothing Then
                    If _tip Is Nothing Then _tip = New ToolTip()
                    _tip.SetToolTip(Me, value.ToString())
                End If
            End Set
        End Property
        Protected Overridable Sub ApplyProperties()
            MyBase.ReadOnly = _props.ReadOnly
            ' DevExpress treats a MaxLength of 0 as no limit. Here it maps to 32767, so longer
            ' text is cut at that length.
            MyBase.MaxLength = If(_props.MaxLength > 0, _props.MaxLength, 32767)
            _props.Appearance.ApplyTo(Me)
        End Sub
        Public Overridable Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                _setting = True
                Try
                    _value = value
                    MyBase.Text = If(value Is Nothing OrElse IsDBNull(value), "", _props.DisplayFormat.Format(value))
                Finally
                    _setting = False
                End Try
            End Set
        End Property
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If Not _setting Then _value = MyBase.Text
        End Sub
        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            MyBase.OnValidating(e)
            If _errors Is Nothing Then _errors = New ErrorProvider()
            If e.Cancel Then
                Dim a As New InvalidValueExceptionEventArgs("Valor no válido")
                RaiseEvent InvalidValue(Me, a)
                ' Only NoAction and Ignore are handled apart. ThrowException falls through to the
                ' error icon like DisplayError, whereas DevExpress throws an exception for it.
                ' With NoAction, focus stays on the editor; with Ignore, it may leave.
                If a.ExceptionMode = ExceptionMode.NoAction OrElse a.ExceptionMode = ExceptionMode.Ignore Then
                    e.Cancel = a.ExceptionMode = ExceptionMode.NoAction
                Else
                    _errors.SetError(Me, a.ErrorText)
                End If
            Else
                _errors.SetError(Me, "")
            End If
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit
        Public Sub New()
            Multiline = True
            ScrollBars = ScrollBars.Vertical
        End Sub
        Protected Overrides Function CreateProperties() As RepositoryItemTextEdit
            Return New RepositoryItemMemoEdit()
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemMemoEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemMemoEdit)
            End Get
        End Property
    End Class

    ''' <summary>Text editor with buttons: one small Button per EditorButton, docked inside the TextBox.</summary>
    Public Class ButtonEdit
        Inherits TextEdit
        Public Event ButtonClick As ButtonPressedEventHandler
        Public Event ButtonPressed As ButtonPressedEventHandler
        Protected Overrides Function CreateProperties() As RepositoryItemTextEdit
            Return New RepositoryItemButtonEdit()
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemButtonEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemButtonEdit)
            End Get
        End Property
        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            ' HideTextEditor and DisableTextEditor both only make the box read-only here, so the
            ' text stays visible. DevExpress hides the text area for HideTextEditor.
            If Properties.TextEditStyle <> TextEditStyles.Standard Then MyBase.ReadOnly = True
            For Each c In Controls.OfType(Of Button)().ToList()
                Controls.Remove(c) : c.Dispose()
            Next
            For Each eb In Properties.Buttons.Where(Function(x) x.Visible)
                ' Combo and DropDown buttons show "v"; every other kind shows "...". DevExpress
                ' draws a glyph for each ButtonPredefines kind.
                Dim b As New Button With {.Dock = DockStyle.Right, .Width = 20, .Cursor = Cursors.Default, .TabStop = False,
                    .Text = If(eb.Kind = ButtonPredefines.Combo OrElse eb.Kind = ButtonPredefines.DropDown, "v", "..."),
                    .Font = New Font(FontFamily.GenericSansSerif, 6.5F), .Tag = eb}
                AddHandler b.MouseDown, Sub(s, e) OnButtonPressed(New ButtonPressedEventArgs(eb))
                AddHandler b.Click, Sub(s, e) OnButtonClick(New ButtonPressedEventArgs(eb))
                Controls.Add(b)
            Next
        End Sub
        Protected Overridable Sub OnButtonPressed(e As ButtonPressedEventArgs)
            If Enabled AndAlso Not Properties.ReadOnly Then RaiseEvent ButtonPressed(Me, e)
        End Sub
        Protected Overridable Sub OnButtonClick(e As ButtonPressedEventArgs)
            If Enabled AndAlso Not Properties.ReadOnly Then RaiseEvent ButtonClick(Me, e)
        End Sub
    End Class

    ''' <summary>Combo box over Properties.Items; EditValue is the selected item (or the typed text).</summary>
    Public Class ComboBoxEdit
        Inherits ComboBox
        Private ReadOnly _props As New RepositoryItemComboBox()
        Private _tip As ToolTip
        Public Sub New()
            _props.Changed = AddressOf ApplyProperties
        End Sub
        Public ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return _props
            End Get
        End Property
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public WriteOnly Property SuperTip As SuperToolTip
            Set(value As SuperToolTip)
                If value Is Nothing Then Return
                If _tip Is Nothing Then _tip = New ToolTip()
                _tip.SetToolTip(Me, value.ToString())
            End Set
        End Property
        ''' <summary>
        ''' Only TextEditStyle and Items are applied. Properties.ReadOnly is ignored, so the user
        ''' can still pick an item, unlike DevExpress, where a read-only combo box refuses changes.
        ''' </summary>
        Private Sub ApplyProperties()
            DropDownStyle = If(_props.TextEditStyle = TextEditStyles.Standard, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            If Not Items.Cast(Of Object).SequenceEqual(_props.Items) Then
                Dim keep = EditValue
                Items.Clear()
                Items.AddRange(_props.Items.ToArray())
                If keep IsNot Nothing Then EditValue = keep
            End If
        End Sub
        Public Property EditValue As Object
            Get
                If SelectedIndex >= 0 Then Return SelectedItem
                Return If(DropDownStyle = ComboBoxStyle.DropDownList OrElse Text = "", Nothing, Text)
            End Get
            Set(value As Object)
                Dim i As Integer = If(value Is Nothing, -1, Items.IndexOf(value))
                If i < 0 AndAlso value IsNot Nothing Then
                    For j As Integer = 0 To Items.Count - 1
                        If String.Equals(Convert.ToString(Items(j)), Convert.ToString(value)) Then i = j : Exit For
                    Next
                End If
                SelectedIndex = i
                If i < 0 AndAlso DropDownStyle = ComboBoxStyle.DropDown Then Text = Convert.ToString(value)
            End Set
        End Property
    End Class

    ''' <summary>Lookup: a drop-down list bound to Properties.DataSource; EditValue is the ValueMember of the chosen row.</summary>
    Public Class LookUpEdit
        Inherits ComboBox
        Private ReadOnly _props As New RepositoryItemLookUpEdit()
        Private _value As Object, _busy As Boolean, _tip As ToolTip
        Public Event EditValueChanged As EventHandler
        Public Sub New()
            ' The list shows only DisplayMember, one line per row, and Properties.Columns is never
            ' read. A DevExpress LookUpEdit shows a multi-column popup built from Columns.
            DropDownStyle = ComboBoxStyle.DropDownList
            BindingContext = New BindingContext()
            _props.Changed = AddressOf Rebind
        End Sub
        Public ReadOnly Property Properties As RepositoryItemLookUpEdit
            Get
                Return _props
            End Get
        End Property
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public WriteOnly Property SuperTip As SuperToolTip
            Set(value As SuperToolTip)
                If value Is Nothing Then Return
                If _tip Is Nothing Then _tip = New ToolTip()
                _tip.SetToolTip(Me, value.ToString())
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return _props.ReadOnly
            End Get
            Set(value As Boolean)
                _props.ReadOnly = value
            End Set
        End Property
        Private Sub Rebind()
            Dim ds = _props.BindableSource()
            If Object.ReferenceEquals(ds, MyBase.DataSource) AndAlso DisplayMember = _props.DisplayMember AndAlso ValueMember = _props.ValueMember Then Return
            _busy = True
            Try
                MyBase.DataSource = Nothing
                MyBase.DisplayMember = "" : MyBase.ValueMember = ""
                MyBase.DataSource = ds
                Try
                    MyBase.DisplayMember = _props.DisplayMember
                    MyBase.ValueMember = _props.ValueMember
                Catch ex As ArgumentException
                End Try
                SelectValue(_value)
            Finally
                _busy = False
            End Try
        End Sub
        Private Function ItemValue(i As Integer) As Object
            Return FilterItemOnProperty(Items(i), _props.ValueMember)
        End Function
        Private Sub SelectValue(value As Object)
            Dim idx As Integer = -1
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                For i As Integer = 0 To Items.Count - 1
                    Dim v = ItemValue(i)
                    If Object.Equals(v, value) OrElse (v IsNot Nothing AndAlso Convert.ToString(v) = Convert.ToString(value)) Then idx = i : Exit For
                Next
            End If
            SelectedIndex = idx
            If idx = -1 Then SelectedIndex = -1
        End Sub
        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                Dim old = _value
                _value = value
                _busy = True
                Try
                    SelectValue(value)
                Finally
                    _busy = False
                End Try
                If Not Object.Equals(old, value) Then RaiseEvent EditValueChanged(Me, EventArgs.Empty) : _props.RaiseEditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property ItemIndex As Integer
            Get
                Return SelectedIndex
            End Get
            Set(value As Integer)
                SelectedIndex = Math.Min(value, Items.Count - 1)
            End Set
        End Property
        Public Function GetSelectedDataRow() As Object
            Return If(SelectedIndex >= 0, Items(SelectedIndex), Nothing)
        End Function
        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If _busy Then Return
            Dim old = _value
            _value = If(SelectedIndex >= 0, ItemValue(SelectedIndex), Nothing)
            If Not Object.Equals(old, _value) Then RaiseEvent EditValueChanged(Me, EventArgs.Empty) : _props.RaiseEditValueChanged(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub OnDropDown(e As EventArgs)
            If _props.ReadOnly Then Return
            MyBase.OnDropDown(e)
        End Sub
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If _props.ReadOnly Then e.Handled = True : e.SuppressKeyPress = True : Return
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    Public Class CheckEdit
        Inherits CheckBox
        Private ReadOnly _props As New RepositoryItemCheckEdit()
        Private _tip As ToolTip
        Public Sub New()
            _props.Changed = Sub()
                                 Text = _props.Caption
                                 AutoCheck = Not _props.ReadOnly
                                 _props.Appearance.ApplyTo(Me)
                             End Sub
        End Sub
        Public ReadOnly Property Properties As RepositoryItemCheckEdit
            Get
                Return _props
            End Get
        End Property
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public WriteOnly Property SuperTip As SuperToolTip
            Set(value As SuperToolTip)
                If value Is Nothing Then Return
                If _tip Is Nothing Then _tip = New ToolTip()
                _tip.SetToolTip(Me, value.ToString())
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return _props.ReadOnly
            End Get
            Set(value As Boolean)
                _props.ReadOnly = value
            End Set
        End Property
        Public Property EditValue As Object
            Get
                Return Checked
            End Get
            Set(value As Object)
                Checked = value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CBool(value)
            End Set
        End Property
    End Class

    Public Class SpinEdit
        Inherits NumericUpDown
        Private ReadOnly _props As New RepositoryItemSpinEdit()
        Private _tip As ToolTip
        Public Sub New()
            ' When MinValue and MaxValue are both 0, DevExpress sets no limit. This stub uses
            ' ±999,999,999 instead, because NumericUpDown needs bounds, so larger values are
            ' clamped by the EditValue setter.
            Minimum = -999999999D : Maximum = 999999999D
            _props.Changed = Sub()
                                 Dim unlimited = _props.MinValue = 0 AndAlso _props.MaxValue = 0
                                 Minimum = If(unlimited, -999999999D, _props.MinValue)
                                 Maximum = If(unlimited, 999999999D, Math.Max(_props.MinValue, _props.MaxValue))
                                 MyBase.ReadOnly = _props.ReadOnly
                                 InterceptArrowKeys = Not _props.ReadOnly
                             End Sub
        End Sub
        Public ReadOnly Property Properties As RepositoryItemSpinEdit
            Get
                Return _props
            End Get
        End Property
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public WriteOnly Property SuperTip As SuperToolTip
            Set(value As SuperToolTip)
                If value Is Nothing Then Return
                If _tip Is Nothing Then _tip = New ToolTip()
                _tip.SetToolTip(Me, value.ToString())
            End Set
        End Property
        Public Property EditValue As Object
            Get
                Return Value
            End Get
            Set(v As Object)
                ' Nothing, DBNull or empty text becomes 0, and the getter returns Value, so
                ' EditValue is never Nothing here. A DevExpress SpinEdit can hold a null
                ' EditValue.
                Dim d As Decimal = If(v Is Nothing OrElse IsDBNull(v) OrElse Convert.ToString(v) = "", 0D, CDec(v))
                Value = Math.Max(Minimum, Math.Min(Maximum, d))
            End Set
        End Property
        Public Overrides Sub UpButton()
            If Not _props.ReadOnly Then MyBase.UpButton()
        End Sub
        Public Overrides Sub DownButton()
            If Not _props.ReadOnly Then MyBase.DownButton()
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button
        Private _tip As ToolTip
        Public ReadOnly Property ImageOptions As New ImageOptions()
        Public ReadOnly Property Appearance As New AppearanceObject()
        Public Property StyleController As Object
        Public Sub New()
            ImageOptions.Changed = Sub()
                                       Image = ImageOptions.Image
                                       ImageAlign = ContentAlignment.MiddleLeft
                                       TextImageRelation = TextImageRelation.ImageBeforeText
                                   End Sub
            Appearance.Changed = Sub() Appearance.ApplyTo(Me)
        End Sub
        Public WriteOnly Property SuperTip As SuperToolTip
            Set(value As SuperToolTip)
                If value Is Nothing Then Return
                If _tip Is Nothing Then _tip = New ToolTip()
                _tip.SetToolTip(Me, value.ToString())
            End Set
        End Property
    End Class

    Public Class LabelControl
        Inherits Label
        Public ReadOnly Property Appearance As New AppearanceObject()
        Public Property StyleController As Object
        Public Sub New()
            Appearance.Changed = Sub() Appearance.ApplyTo(Me)
        End Sub
    End Class

    Public Class GroupControl
        Inherits GroupBox
        Implements ISupportInitialize
        Public ReadOnly Property AppearanceCaption As New AppearanceObject()
        Public Sub New()
            AppearanceCaption.Changed = Sub() AppearanceCaption.ApplyTo(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize
        Private _border As BorderStyles
        Public ReadOnly Property Appearance As New AppearanceObject()
        Public Sub New()
            Appearance.Changed = Sub() Appearance.ApplyTo(Me)
        End Sub
        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return _border
            End Get
            Set(value As BorderStyles)
                _border = value
                ' Every style except NoBorder is drawn as FixedSingle; Style3D, for example, does
                ' not become Fixed3D. DevExpress draws each border style differently.
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SplitterControl
        Inherits Splitter
    End Class
End Namespace

' Code-behind helpers for the authorization-cycle wizard form. LoadCiclo copies the CicloInfo
' entity into the editors, and LoadGridControlReglas binds the current station's rules to a grid.
' The process-panel helpers show and hide the edit panel and read the editors back into a
' CLS_iCicloProcesosInfo. The diagram helpers add shapes and connectors to DiagramControl1.
' Connectors attach to shapes by their position in DiagramControl1.Items, so connectors must be
' created after the shapes they link.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.WinForms
Imports DevExpress.XtraBars.Docking2010.Views.Tabbed
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports BOL = LORVAVEX.MINETRA.Satelites.AutorizaNET.BusinessLayer
Imports DevExpress.XtraLayout.Utils
Imports System.Data
Imports DevExpress.XtraDiagram
Imports DevExpress.Utils
Imports DevExpress.Diagram.Core
Imports DevExpress.XtraLayout


Partial Public Class AuthorizationCycleWizardForm
    Inherits eBookGeneralRibbonForm

#Region "Methods"

#Region "CicloAutorizaciones"


    ''' <summary>
    ''' Each button edit keeps the record key in Tag and the display text in Text. Any exception
    ''' stops the copy at that point, so later editors such as TextEditMinutos keep their old
    ''' values.
    ''' </summary>
    Private Sub LoadCiclo()
        Try
            With CicloInfo
                TextEditClaveCiclo.Text = .Clave
                MemoEditDescripcion.Text = .Descripcion
                TextEditNombreCiclo.Text = .Nombre
                ButtonEditBook.Tag = .BookId
                ButtonEditBook.Text = .DocumentoDigital
                CheckEditFiltrarBook.Checked = .UsarFiltro

                ' The filter lookup runs only when filtering is on and IdFiltro is positive. If no
                ' row in the book's filter help table has a matching NUM_DOC, ButtonEditFiltro is
                ' left unchanged.
                If .UsarFiltro = True Then
                    If .IdFiltro > 0 Then
                        Dim filterTable As DataTable = EstacionBAL.GetFilterSimpleHelpTable(.BookId)
                        Dim filteredRows As DataRow() = filterTable.Select(String.Format("NUM_DOC={0}", .IdFiltro))
                        If filteredRows.Length > 0 Then
                            ButtonEditFiltro.Tag = filteredRows(0).Item("NUM_DOC")
                            ButtonEditFiltro.Text = CStr(filteredRows(0).Item("FilterDescrip"))
                        End If
                    End If
                End If

                ' The supervisor key is resolved to a user record. Initials go into Tag and the
                ' full name into Text.
                If Not String.IsNullOrEmpty(.Supervisor) Then
                    Dim userBl As New LORVAVEX.MINETRA.CoreFoundation.ABCP.BusinessLayer.CLS_User
                    Dim userNfo As New LORVAVEX.MINETRA.CoreFoundation.ABCP.EntityObjects.CLS_UserInfo
                    userNfo = userBl.GetUser(.Supervisor)

                    ButtonEditSupervisor.Tag = userNfo.Initials
                    ButtonEditSupervisor.Text = userNfo.Name
                End If
                TextEditMinutos.EditValue = .ActualizarCada
            End With
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadCiclo: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Only the rules whose ClaveEstacion matches the form's current station are shown. They are
    ''' converted to a DataSet, and the grid binds to its "Encabezado" table.
    ''' </summary>
    Private Sub LoadGridControlReglas()

        Try
            Dim ciclosReglasTmp As New List(Of CLS_iCicloReglasInfo)

            ciclosReglasTmp = ListReglasInfo.FindAll(Function(x) x.ClaveEstacion = ClaveEstacion)

            Dim ciclosReglasTmp2 =
            From x In ciclosReglasTmp
            Order By x.ClaveCiclo And x.ClaveEstacion And x.Id
            Select x

            Dim ds As DataSet = ReglaBAL.ConvertDatasetRegla(ciclosReglasTmp)

            GridViewReglas.ViewCaption = String.Format("Estacion: {0}", ClaveEstacion)
            GridControlReglas.DataSource = ds.Tables("Encabezado")

            ' Groups are expanded after binding, so grouped rows open already expanded.
            GridViewReglas.ExpandAllGroups()

        Catch ex As Exception
            MessageBox.Show(String.Format("LoadGridControlReglas: {0}", ex.Message), "Error", MessageBoxButtons.OK)
        End Try

    End Sub

#End Region

#Region "Proceso"
    ''' <summary>
    ''' Puts the process panel into edit mode by showing it, locking the new, modify and delete
    ''' buttons, and exposing confirm and cancel. HideNewAndModifyProcess reverses each of these
    ''' settings.
    ''' </summary>
    Private Sub ViewNewAndModifyProcess()
        LayoutControlItemPanelProcesos.Visibility = LayoutVisibility.Always
        SimpleButtonNuevoProceso.Enabled = False
        SimpleButtonModificarProceso.Enabled = False
        SimpleButtonEliminarProceso.Enabled = False

        SimpleButtonConfirmarProceso.Enabled = True
        SimpleButtonCancelarProceso.Enabled = True

        SimpleButtonConfirmarProceso.Visible = True
        SimpleButtonCancelarProceso.Visible = True

    End Sub

    Private Sub HideNewAndModifyProcess()
        LayoutControlItemPanelProcesos.Visibility = LayoutVisibility.Never
        SimpleButtonNuevoProceso.Enabled = True
        SimpleButtonModificarProceso.Enabled = True
        SimpleButtonEliminarProceso.Enabled = True

        SimpleButtonConfirmarProceso.Enabled = False
        SimpleButtonCancelarProceso.Enabled = False

        SimpleButtonConfirmarProceso.Visible = False
        SimpleButtonCancelarProceso.Visible = False

        ' Only the key, name, both checkboxes and both process texts are cleared. The parameter
        ' text edits, the type combo and the Tag values of the two process edits keep their
        ' contents.
        TextEditcveProceso.Text = ""
        TextEditNombreProceso.Text = ""

        CheckEditAutorizar.Checked = False
        ButtonEditProcesoAutorizar.Text = ""

        CheckEditRechazar.Checked = False
        ButtonEditProcesoRechazar.Text = ""

    End Sub


    ''' <summary>
    ''' Builds a process entity from the editors. An Id of 0 or less is not assigned, so the entity
    ''' keeps its default Id. On any exception the user sees a message and the function returns
    ''' Nothing, so callers must check for it.
    ''' </summary>
    Private Function EndBindingCycleProcess(ByVal Id As Integer) As CLS_iCicloProcesosInfo
        Try
            Dim dataruwView As DataRowView

            If Not dataruwView Is Nothing Then Dim CycleKey As String = dataruwView("Clave")

            Dim ciclosProcesosTmp As New CLS_iCicloProcesosInfo
            With ciclosProcesosTmp
                If Id > 0 Then .Id = Id
                .ClaveCiclo = TextEditClaveCiclo.EditValue
                .ClaveProceso = TextEditcveProceso.EditValue
                .Nombre = TextEditNombreProceso.EditValue
                .Autorizar = CheckEditAutorizar.Checked
                ' The process and parameters for authorize and reject are copied only when their
                ' checkbox is ticked. Otherwise those fields keep the entity's defaults.
                If CheckEditAutorizar.Checked Then
                    .ProcesoAutorizar() = ButtonEditProcesoAutorizar.Tag
                    .ParametrosAutorizar = TextEditParametrosAutorizar.EditValue
                End If
                .Rechazar = CheckEditRechazar.Checked
                If CheckEditRechazar.Checked Then
                    .ProcesoRechazar() = ButtonEditProcesoRechazar.Tag
                    .ParametrosRechazado = TextEditParametrosRechazar.EditValue
                End If
                ' TipoProceso stores the combo's position, not its text. It is -1 when nothing is
                ' selected.
                .TipoProceso = ComboBoxEditTipo.SelectedIndex
            End With
            Return ciclosProcesosTmp
        Catch ex As Exception
            MessageBox.Show(String.Format("EndBindingGrupoFirmante: {0}", ex.Message), "Error", MessageBoxButtons.OK)
            Return Nothing
        End Try


    End Function





#End Region


#Region "Diagram"

#Region "Create Shape"
    ''' <summary>
    ''' Adds a labelled rectangle at the given position. Unlike Create_RectangleItem, it changes
    ''' neither RectangleCount nor x_Location.
    ''' </summary>
    Public Sub Create_Text(ByVal Name As String,
                                   ByVal XLocation As Integer,
                                   ByVal YLocation As Integer,
                                   ByVal ItemWidth As Integer,
                                   ByVal ItemHeight As Integer,
                                   ByVal ThemeStyle As Integer)
        Try
            Dim ShityTest As DiagramShape
            ShityTest = New DiagramShape(DevExpress.Diagram.Core.BasicShapes.Rectangle, XLocation, YLocation, ItemWidth, ItemHeight)
            ShityTest.ThemeStyleId = GetItemStyle(ThemeStyle)
            ShityTest.Content = Name
            DiagramControl1.Items.Add(ShityTest)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a rectangle, increments RectangleCount, then moves x_Location 250 units right. The
    ''' shape itself is placed at the XLocation passed in.
    ''' </summary>
    Public Sub Create_RectangleItem(ByVal Name As String,
                                   ByVal XLocation As Integer,
                                   ByVal YLocation As Integer,
                                   ByVal ItemWidth As Integer,
                                   ByVal ItemHeight As Integer,
                                   ByVal ThemeStyle As Integer)
        Try
            Dim ShityTest As DiagramShape
            ShityTest = New DiagramShape(DevExpress.Diagram.Core.BasicShapes.Rectangle, XLocation, YLocation, ItemWidth, ItemHeight)
            ShityTest.ThemeStyleId = GetItemStyle(ThemeStyle)
            ShityTest.Content = Name
            RectangleCount += 1
            DiagramControl1.Items.Add(ShityTest)
            AutoIncrementLocation()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Maps 1 to 7 onto the Intense1 to Intense7 shape styles. Any other value matches no Case and
    ''' reaches the end without a Return, so the type's default value is returned. The Catch falls
    ''' back to Intense1.
    ''' </summary>
    Public Function GetItemStyle(ByVal ThemeStyle As Integer) As DiagramItemStyleId
        Dim ItemStyle As DiagramItemStyleId
        Try
            Select Case ThemeStyle
                Case 1
                    ItemStyle = DiagramShapeStyleId.Intense1
                    Return ItemStyle
                Case 2
                    ItemStyle = DiagramShapeStyleId.Intense2
                    Return ItemStyle
                Case 3
                    ItemStyle = DiagramShapeStyleId.Intense3
                    Return ItemStyle
                Case 4
                    ItemStyle = DiagramShapeStyleId.Intense4
                    Return ItemStyle
                Case 5
                    ItemStyle = DiagramShapeStyleId.Intense5
                    Return ItemStyle
                Case 6
                    ItemStyle = DiagramShapeStyleId.Intense6
                    Return ItemStyle
                Case 7
                    ItemStyle = DiagramShapeStyleId.Intense7
                    Return ItemStyle
            End Select
        Catch ex As Exception
            ItemStyle = DiagramShapeStyleId.Intense1
            Return ItemStyle
        End Try

    End Function
    Public Sub AutoIncrementLocation()
        Try
            x_Location += 250
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

#Region "Create Connector"
    ''' <summary>
    ''' ItemOrg and ItemDest are indices into DiagramControl1.Items, which also holds earlier
    ''' connectors. For example, after two rectangles at 0 and 1 and a connector 0→1, the next
    ''' rectangle is index 3, not 2.
    ''' </summary>
    Public Sub CrateConectorArrowNew(ByVal ItemOrg As Integer,
                                  ByVal ItemDest As Integer,
                                  ByVal BeginItemPointIndexOrg As Integer,
                                  ByVal EndItemPointIndexDest As Integer,
                                  ByVal ArrowStyle As Integer,
                                  Optional ByVal name As String = "")
        Try
            Dim ShityTest As DiagramConnector
            ShityTest = New DiagramConnector(DevExpress.Diagram.Core.ConnectorType.RightAngle)
            ShityTest.ThemeStyleId = GetItemStyle(ArrowStyle)
            ' An index outside Items throws here. Nothing is added and ArrowCount is not
            ' incremented, because both happen after this lookup.
            ShityTest.BeginItem = DiagramControl1.Items(ItemOrg)
            ShityTest.EndItem = DiagramControl1.Items(ItemDest)
            ShityTest.BeginItemPointIndex = BeginItemPointIndexOrg
            ShityTest.EndItemPointIndex = EndItemPointIndexDest
            ' The optional name appears as the label at the beginning of the connector. With the
            ' default empty string, the label is blank.
            ShityTest.BeginLeftLabel = name
            ArrowCount += 1
            DiagramControl1.Items.Add(ShityTest)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a straight connector between fixed points, passing through the given intermediate
    ''' Points, without attaching it to any shape. The name becomes its content, and ArrowCount is
    ''' not changed.
    ''' </summary>
    Public Sub Create_ConectorArrow(ByVal name As String,
                                ByVal BeginPoint As PointFloat,
                                ByVal EndPoint As PointFloat,
                                ByVal Points() As DevExpress.Utils.PointFloat,
                                ByVal ThemeStyle As Integer)
        Try
            Dim cnt As DiagramConnector
            cnt = New DiagramConnector(ConnectorType.Straight, BeginPoint, EndPoint, Points)
            cnt.ThemeStyleId = GetItemStyle(ThemeStyle)
            cnt.Content = name
            DiagramControl1.Items.Add(cnt)

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
#End Region

#End Region

#End Region
End Class

' Dialog that collects signer entries for one group, station and cycle and then saves them. The
' caller sets ListaUsuariosInfo (the entries already saved), the three keys and SeguirOrden before
' showing the form. Picking a user, a group or a position in the lookup on the visible tab appends
' one entry per new user to ListaUsuariosTMPInfo, which all three grids display. For each
' candidate, ValidarUsuario decides whether it is already present and which delivery order it
' gets. Accepting saves every pending entry through the business layer, writes the returned IDs
' back and closes with OK; any other close leaves the result as Cancel.
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.PROCNASA.Classes

Public Class NewSignerUserForm
    Inherits eBookGeneralRibbonForm

    ''' <summary>
    ''' Pending entries built in this dialog. The field is public so the caller can read them, with
    ''' their saved IDs, after an OK result. The same list instance backs all three grids, so an
    ''' entry added from any tab appears in every grid once that grid is refreshed.
    ''' </summary>
    Public ListaUsuariosTMPInfo As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
    ''' <summary>
    ''' Persists each pending entry when the dialog is accepted.
    ''' </summary>
    Private UsuariosFirmantesBAL As New CLS_iCicloConfigUsuariosFirmantesBAL
    ''' <summary>
    ''' Set only after the pending entries were saved, so FormClosed can tell an accepted close from
    ''' any other.
    ''' </summary>
    Dim Aplicar As Boolean = False
    Dim _TipoUsuario As CLS_EnumInfo.TipoGruposFirmantes
    ''' <summary>
    ''' Entries already stored, supplied by the caller. They are only read here, to find duplicates
    ''' and to continue the delivery order.
    ''' </summary>
    Dim _ListaUsuariosInfo As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
    Dim _SeguirOrden As CLS_EnumInfo.SeguirOrden
    Dim _ClaveGrupo As String
    Dim _ClaveEstacion As String
    Dim _ClaveCiclo As String

    Property TipoUsuario() As CLS_EnumInfo.TipoGruposFirmantes
        Get
            Return _TipoUsuario
        End Get
        Set(ByVal value As CLS_EnumInfo.TipoGruposFirmantes)
            _TipoUsuario = value
        End Set
    End Property

    Property ListaUsuariosInfo() As List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
        Get
            Return _ListaUsuariosInfo
        End Get
        Set(ByVal value As List(Of CLS_iCicloConfigUsuariosFirmantesInfo))
            _ListaUsuariosInfo = value
        End Set
    End Property

    ''' <summary>
    ''' When this is Seguir_orden, the type combo is locked at load and the user handler refuses a
    ''' second pending user.
    ''' </summary>
    Property SeguirOrden() As CLS_EnumInfo.SeguirOrden
        Get
            Return _SeguirOrden
        End Get
        Set(ByVal value As CLS_EnumInfo.SeguirOrden)
            _SeguirOrden = value
        End Set
    End Property

    ''' <summary>
    ''' The group, station and cycle keys scope the duplicate checks and are copied into every new
    ''' entry. Load and the lookup handlers read them, so they should be set before the form is
    ''' shown.
    ''' </summary>
    Property ClaveGrupo() As String
        Get
            Return _ClaveGrupo
        End Get
        Set(ByVal value As String)
            _ClaveGrupo = value
        End Set
    End Property

    Property ClaveEstacion() As String
        Get
            Return _ClaveEstacion
        End Get
        Set(ByVal value As String)
            _ClaveEstacion = value
        End Set
    End Property

    Property ClaveCiclo() As String
        Get
            Return _ClaveCiclo
        End Get
        Set(ByVal value As String)
            _ClaveCiclo = value
        End Set
    End Property

    Private Sub NewSignerUserForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormNameBarStaticItem.Caption = Name

        'Load Clobo de Tipo
        Dim Tipos() As String = [Enum].GetNames(GetType(CLS_EnumInfo.TipoGruposFirmantes))
        ' The selection handler maps indexes 0, 1 and 2 to the user, group and position tabs, so
        ' that mapping depends on the order in which the enum names are added here.
        If Tipos IsNot Nothing AndAlso Tipos.Length > 0 Then
            For Each Temp As String In Tipos
                ComboBoxEditTipo.Properties.Items.Add(Temp)
            Next
            ComboBoxEditTipo.SelectedIndex = 0
        End If

        ' Only tab 0, the user tab, starts visible, which matches the preselected first type.
        XtraTabControlUsuarios.TabPages(1).PageVisible = False
        XtraTabControlUsuarios.TabPages(2).PageVisible = False

        ' Under Seguir_orden the type stays on index 0, so only single users can be picked.
        If SeguirOrden = CLS_EnumInfo.SeguirOrden.Seguir_orden Then ComboBoxEditTipo.Enabled = False

        ' Shows the group key.
        CicloIdTextEdit.Text = ClaveGrupo

        ' All three grids share one list; each handler refreshes only the grid on its own tab.
        GridControlUsuarios.DataSource = ListaUsuariosTMPInfo
        GridControlGrupos.DataSource = ListaUsuariosTMPInfo
        GridControlPuestos.DataSource = ListaUsuariosTMPInfo

    End Sub

    Private Sub BarButtonItemAceptar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItemAceptar.ItemClick
        ' With nothing captured, the user is told so and the dialog stays open.
        If ListaUsuariosTMPInfo IsNot Nothing AndAlso ListaUsuariosTMPInfo.Count > 0 Then
            For Each UserTemp As CLS_iCicloConfigUsuariosFirmantesInfo In ListaUsuariosTMPInfo
                ' Save returns the stored ID, which is written back so the caller sees the saved
                ' IDs in the public list.
                Dim uid As Integer = UsuariosFirmantesBAL.Save(UserTemp)
                UserTemp.Id = uid
            Next
            ' Aplicar must be set before Close so that FormClosed keeps the OK result.
            Aplicar = True
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Else
            MessageBox.Show("No hay usuarios capturados", "Usuarios", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub BarButtonItemCancelar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItemCancelar.ItemClick
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub ComboBoxEditTipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxEditTipo.SelectedIndexChanged
        ' Each branch shows one tab and loads that type's catalog into its lookup, with column 1
        ' as the value member and column 2 as the display text.
        If ComboBoxEditTipo.SelectedIndex = 1 Then 'Grupo
            XtraTabControlUsuarios.TabPages(0).PageVisible = False
            XtraTabControlUsuarios.TabPages(1).PageVisible = True
            XtraTabControlUsuarios.TabPages(2).PageVisible = False
            ' Columns are renamed by position so that later code can read rows by name ("Nombre"
            ' here, "Clave" for positions, "Iniciales" and "login" for users). A catalog with
            ' fewer than three columns throws here.
            Dim dt As DataTable = CLS_GROUP.GetAllGroups_
            dt.Columns(0).ColumnName = "ID"
            dt.Columns(1).ColumnName = "Nombre"
            dt.Columns(2).ColumnName = "Descripcion"
            With GrupoLookUpEdit.Properties
                .DataSource = dt
                .DisplayMember = dt.Columns(2).ColumnName
                .ValueMember = dt.Columns(1).ColumnName
            End With
        ElseIf ComboBoxEditTipo.SelectedIndex = 2 Then  ''Puestos
            XtraTabControlUsuarios.TabPages(0).PageVisible = False
            XtraTabControlUsuarios.TabPages(1).PageVisible = False
            XtraTabControlUsuarios.TabPages(2).PageVisible = True
            Dim dt As DataTable = CLS_PUESTO.GetAllPuestos_
            dt.Columns(0).ColumnName = "ID"
            dt.Columns(1).ColumnName = "Clave"
            dt.Columns(2).ColumnName = "Descripcion"
            With PuestosLookUpEdit.Properties
                .DataSource = dt
                .DisplayMember = dt.Columns(2).ColumnName
                .ValueMember = dt.Columns(1).ColumnName
            End With
        ElseIf ComboBoxEditTipo.SelectedIndex = 0 Then  'Usario
            XtraTabControlUsuarios.TabPages(0).PageVisible = True
            XtraTabControlUsuarios.TabPages(1).PageVisible = False
            XtraTabControlUsuarios.TabPages(2).PageVisible = False
            Dim BL As New CLS_User
            Dim dt As DataTable = BL.GetSimpleHelpTable()
            ' These two columns are removed first so that the remaining ones shift and positions 0
            ' to 2 become the ID, initials and login renamed below. Renaming before the removal
            ' would rename different columns.
            dt.Columns.Remove("idjefe")
            dt.Columns.Remove("nombrepw")
            dt.Columns(0).ColumnName = "ID"
            dt.Columns(1).ColumnName = "Iniciales"
            dt.Columns(2).ColumnName = "login"
            ' The lookup's value is the initials and its displayed text is the login.
            With CodeLookUpEdit.Properties
                .DataSource = dt
                .DisplayMember = dt.Columns(2).ColumnName
                .ValueMember = dt.Columns(1).ColumnName
            End With
        End If
    End Sub

    Private Sub CodeLookUpEdit_EditValueChanged(sender As Object, e As EventArgs) Handles CodeLookUpEdit.EditValueChanged
        ' The inherited flag blocks re-entry while the handler works. Finally restores it on every
        ' path, including the Exit Sub ones, because an Exit Sub inside Try still runs Finally.
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Dim drv As DataRowView = CodeLookUpEdit.GetSelectedDataRow
                ' Under Seguir_orden, a second pending user is refused. So is any pick when a
                ' saved entry with the same cycle and station has this group key, the picked login
                ' or the picked ID. In practice, once this group has any saved entry in this cycle
                ' and station, nothing more can be added.
                If (SeguirOrden = CLS_EnumInfo.SeguirOrden.Seguir_orden) Then
                    If ListaUsuariosTMPInfo.Count = 1 Then
                        MessageBox.Show("Solo se puede agregar un usuario cuando tiene activado Seguir Orden, en el grupo firmante", "Usuarios", MessageBoxButtons.OK)
                        Exit Sub
                    Else
                        For Each x In ListaUsuariosInfo
                            If x.ClaveCiclo = ClaveCiclo AndAlso x.ClaveEstacion = ClaveEstacion Then
                                If x.ClaveGrupo = ClaveGrupo OrElse x.UsuarioGrupo = drv("login").ToString OrElse x.IdUsuario = CDbl(drv("ID").ToString) Then
                                    MessageBox.Show("Solo se puede agregar un usuario cuando tiene activado Seguir Orden, en el grupo firmante, no se debe repetir en algun otro grupo", "Usuarios", MessageBoxButtons.OK)
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                End If
                ' Reads the selected row again; it is Nothing when the lookup was cleared, and
                ' then nothing is added.
                Dim dr As DataRowView = CodeLookUpEdit.GetSelectedDataRow()
                If dr IsNot Nothing Then
                    Dim Orden As Integer = 1
                    Dim O1 As Integer = 0
                    Dim O2 As Integer = 0
                    Dim NombreU As String = dr("Iniciales").ToString
                    Dim LoginU As String = dr("login").ToString
                    Dim ClaveG As String = ClaveGrupo
                    Dim ClaveE As String = ClaveEstacion
                    Dim ClaveC As String = ClaveCiclo
                    Dim UsuariosExistentes As String = ""
                    ' The list of existing names is discarded here; this handler shows its own
                    ' message naming the login.
                    If ValidarUsuario(NombreU, LoginU, ClaveG, ClaveE, ClaveC, UsuariosExistentes, O1, O2) Then
                        MessageBox.Show(String.Format("El usuario {0} ya pertenece ala lista de usuarios", dr("login").ToString), "Usuarios", MessageBoxButtons.OK)
                    Else
                        ' Orden takes the larger candidate and otherwise stays at 1. For example,
                        ' with saved orders 1 and 2 in this scope and nothing pending, O1 = 3, O2
                        ' = 0 and Orden = 3. With no saved and no pending entries, both stay 0 and
                        ' Orden is 1.
                        If O1 > O2 Then
                            Orden = O1
                        ElseIf O2 > 0 Then
                            Orden = O2
                        End If
                        Dim NewUser As New CLS_iCicloConfigUsuariosFirmantesInfo
                        NewUser.ClaveGrupo = ClaveGrupo
                        NewUser.ClaveCiclo = ClaveCiclo
                        NewUser.ClaveEstacion = ClaveEstacion
                        NewUser.IdUsuario = CInt(dr("ID").ToString)
                        NewUser.Iniciales = dr("Iniciales").ToString
                        NewUser.UsuarioGrupo = dr("login").ToString
                        ' The entry stays in memory only until Aceptar saves it.
                        NewUser.OrdenEntregaInterno = Orden
                        ListaUsuariosTMPInfo.Add(NewUser)
                        GridControlUsuarios.RefreshDataSource()
                        GridViewUsuarios.ExpandAllGroups()
                    End If

                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub GrupoLookUpEdit_EditValueChanged(sender As Object, e As EventArgs) Handles GrupoLookUpEdit.EditValueChanged
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Dim BL As New CLS_FuncionesBAL
                Dim Existentes As String = String.Empty
                ' This guard counts the saved list, while the user handler counts the pending
                ' entries.
                If SeguirOrden = CLS_EnumInfo.SeguirOrden.Seguir_orden AndAlso ListaUsuariosInfo IsNot Nothing AndAlso ListaUsuariosInfo.Count = 1 Then
                    MessageBox.Show("Solo se puede agregar un usuario cuando tiene activado Seguir Orden, en el grupo firmante", "Usuarios", MessageBoxButtons.OK)
                    Exit Sub
                Else
                    Dim dr As DataRowView = GrupoLookUpEdit.GetSelectedDataRow
                    If dr IsNot Nothing Then
                        Dim Orden As Integer = 1
                        Dim O1 As Integer = 0
                        Dim O2 As Integer = 0
                        ' Users of the chosen group, keyed by its "Nombre" value. They are read by
                        ' position below: column 0 is the ID, column 1 the initials and column 2
                        ' the login.
                        Dim dtUsuarios As DataTable = BL.GetAllUsuarioByGroup(dr("Nombre"))
                        ' A group with no users stops here with a message, and nothing is added.
                        If dtUsuarios IsNot Nothing AndAlso dtUsuarios.Rows.Count = 0 Then
                            MessageBox.Show("El grupo no contiene ningun usuario", "Grupos", MessageBoxButtons.OK)
                            Exit Sub
                        Else
                            ' O1, O2 and Orden carry over between iterations, so each added user
                            ' continues the sequence. For example, with saved orders 1 and 2, the
                            ' first new user gets O1 = 3. That user is now pending, so for the
                            ' second user ValidarUsuario takes the pending branch, giving O2 = 4
                            ' and Orden = 4.
                            For Each drU As DataRow In dtUsuarios.Rows
                                Dim NombreU As String = drU(dtUsuarios.Columns(1).ColumnName).ToString
                                Dim LoginU As String = drU(dtUsuarios.Columns(2).ColumnName).ToString
                                Dim ClaveG As String = ClaveGrupo
                                Dim ClaveE As String = ClaveEstacion
                                Dim ClaveC As String = ClaveCiclo
                                ' Duplicates are skipped, and their logins build up in Existentes
                                ' for a single message after the loop.
                                If Not ValidarUsuario(NombreU, LoginU, ClaveG, ClaveE, ClaveC, Existentes, O1, O2) Then
                                    If O1 > O2 Then
                                        Orden = O1
                                    ElseIf O2 > 0 Then
                                        Orden = O2
                                    End If

                                    ' Entries added from a group get the group, cycle and station
                                    ' keys, as the ones added by user.
                                    Dim NewUser As New CLS_iCicloConfigUsuariosFirmantesInfo
                                    NewUser.ClaveGrupo = ClaveGrupo
                                    NewUser.ClaveCiclo = ClaveCiclo : NewUser.ClaveEstacion = ClaveEstacion
                                    NewUser.IdUsuario = CInt(drU(dtUsuarios.Columns(0).ColumnName).ToString)
                                    NewUser.Iniciales = drU(dtUsuarios.Columns(1).ColumnName).ToString
                                    NewUser.UsuarioGrupo = drU(dtUsuarios.Columns(2).ColumnName).ToString
                                    NewUser.OrdenEntregaInterno = Orden
                                    ListaUsuariosTMPInfo.Add(NewUser)
                                    GridControlGrupos.RefreshDataSource()
                                    GridViewGrupos.ExpandAllGroups()
                                End If
                            Next
                            ' Users already present are reported together, one login per line,
                            ' after the new ones were added.
                            If Not String.IsNullOrEmpty(Existentes) Then
                                MessageBox.Show(String.Format("Los siguientes usuarios ya existente en el grupo firmante:{0} {1}", vbNewLine, Existentes), "Grupos", MessageBoxButtons.OK)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the group handler, except that users are listed by the position's "Clave" value
    ''' and the positions grid is refreshed.
    ''' </summary>
    Private Sub PuestosLookUpEdit_EditValueChanged(sender As Object, e As EventArgs) Handles PuestosLookUpEdit.EditValueChanged
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Dim BL As New CLS_FuncionesBAL
                Dim Existentes As String = String.Empty
                If SeguirOrden = CLS_EnumInfo.SeguirOrden.Seguir_orden AndAlso ListaUsuariosInfo IsNot Nothing AndAlso ListaUsuariosInfo.Count = 1 Then
                    MessageBox.Show("Solo se puede agregar un usuario cuando tiene activado Seguir Orden, en el grupo firmante", "Usuarios", MessageBoxButtons.OK)
                    Exit Sub
                Else
                    Dim drv As DataRowView = PuestosLookUpEdit.GetSelectedDataRow
                    If drv IsNot Nothing Then
                        Dim Orden As Integer = 1
                        Dim O1 As Integer = 0
                        Dim O2 As Integer = 0
                        ' Column positions in this table are read like the group's: ID, then
                        ' initials, then login.
                        Dim dtUsuarios As DataTable = BL.GetAllUsuarioByPuestos(drv("Clave"))
                        If dtUsuarios IsNot Nothing AndAlso dtUsuarios.Rows.Count = 0 Then
                            MessageBox.Show("El puesto no contiene ningun usuario", "Puestos", MessageBoxButtons.OK)
                            Exit Sub
                        Else
                            For Each drU As DataRow In dtUsuarios.Rows
                                Dim NombreU As String = drU(dtUsuarios.Columns(1).ColumnName).ToString
                                Dim LoginU As String = drU(dtUsuarios.Columns(2).ColumnName).ToString
                                Dim ClaveG As String = ClaveGrupo
                                Dim ClaveE As String = ClaveEstacion
                                Dim ClaveC As String = ClaveCiclo
                                ' Order values carry over between rows just as in the group
                                ' handler, so the users of one position get consecutive orders.
                                If Not ValidarUsuario(NombreU, LoginU, ClaveG, ClaveE, ClaveC, Existentes, O1, O2) Then
                                    If O1 > O2 Then
                                        Orden = O1
                                    ElseIf O2 > 0 Then
                                        Orden = O2
                                    End If

                                    Dim NewUser As New CLS_iCicloConfigUsuariosFirmantesInfo
                                    NewUser.ClaveGrupo = ClaveGrupo
                                    NewUser.ClaveCiclo = ClaveCiclo : NewUser.ClaveEstacion = ClaveEstacion
                                    NewUser.IdUsuario = CInt(drU(dtUsuarios.Columns(0).ColumnName).ToString)
                                    NewUser.Iniciales = drU(dtUsuarios.Columns(1).ColumnName).ToString
                                    NewUser.UsuarioGrupo = drU(dtUsuarios.Columns(2).ColumnName).ToString
                                    NewUser.OrdenEntregaInterno = Orden
                                    ListaUsuariosTMPInfo.Add(NewUser)
                                    GridControlPuestos.RefreshDataSource()
                                    GridViewPuestos.ExpandAllGroups()
                                End If
                            Next
                            If Not String.IsNullOrEmpty(Existentes) Then
                                MessageBox.Show(String.Format("Los siguientes usuarios ya existente en el grupo firmante:{0} {1}", vbNewLine, Existentes), "Grupos", MessageBoxButtons.OK)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                SetProgramMessage("")
                Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the user is already listed, adding Nombre on its own line to
    ''' UsuariosExistentes. Otherwise it returns False and may raise Orden1 or Orden2 to the next
    ''' free order. It checks the saved entries in ListaUsuariosInfo for this group, station and
    ''' cycle. Once ListaUsuariosTMPInfo holds entries, it also checks those, matched by initials
    ''' and group.
    ''' </summary>
    Private Function ValidarUsuario(Iniciales As String, Nombre As String, ClaveG As String, ClaveEstacion As String, ClaveCiclo As String, ByRef UsuariosExistentes As String, ByRef Orden1 As Integer, ByRef Orden2 As Integer) As Boolean
        Try
            ' This branch runs only while nothing is pending; duplicates and the next order then
            ' come from the saved entries with the same group, station and cycle. With no saved
            ' and no pending entries, neither branch runs, and the result is False with both
            ' orders unchanged.
            If ListaUsuariosInfo IsNot Nothing And ListaUsuariosInfo.Count > 0 And (ListaUsuariosTMPInfo IsNot Nothing AndAlso ListaUsuariosTMPInfo.Count = 0) Then
                If ListaUsuariosTMPInfo IsNot Nothing AndAlso ListaUsuariosTMPInfo.Count = 0 Then
                    Dim ListaTEMP As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) = ListaUsuariosInfo.FindAll(Function(x) x.Iniciales = Iniciales And x.ClaveGrupo = ClaveG And x.ClaveEstacion = ClaveEstacion And x.ClaveCiclo = ClaveCiclo)
                    If ListaTEMP IsNot Nothing AndAlso ListaTEMP.Count > 0 Then
                        If String.IsNullOrEmpty(UsuariosExistentes) Then
                            UsuariosExistentes = String.Format("{0}", Nombre)
                        Else
                            UsuariosExistentes = String.Format("{0}{1}{2}", UsuariosExistentes, vbNewLine, Nombre)
                        End If
                        Return True
                    Else
                        Dim ListaO1 As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) = ListaUsuariosInfo.FindAll(Function(x) x.ClaveGrupo = ClaveG And x.ClaveEstacion = ClaveEstacion And x.ClaveCiclo = ClaveCiclo)
                        ' The highest saved order in scope plus one; for example, saved orders 2
                        ' and 5 give Orden1 = 6.
                        Dim value1 As CLS_iCicloConfigUsuariosFirmantesInfo = ListaO1.OrderByDescending(Function(x) x.OrdenEntregaInterno).FirstOrDefault
                        If value1 IsNot Nothing Then
                            Orden1 = value1.OrdenEntregaInterno + 1
                        End If
                    End If
                End If
            ElseIf ListaUsuariosTMPInfo IsNot Nothing AndAlso ListaUsuariosTMPInfo.Count > 0 Then
                ' Pending entries are matched on initials and group only, because each one carries
                ' this form's keys. Saved entries still have to match all four keys.
                Dim ListaTEMP As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) = ListaUsuariosTMPInfo.FindAll(Function(x) x.Iniciales = Iniciales And x.ClaveGrupo = ClaveG)
                ListaTEMP.AddRange(ListaUsuariosInfo.FindAll(Function(x) x.Iniciales = Iniciales And x.ClaveGrupo = ClaveG And x.ClaveEstacion = ClaveEstacion And x.ClaveCiclo = ClaveCiclo))
                If ListaTEMP IsNot Nothing AndAlso ListaTEMP.Count > 0 Then
                    If String.IsNullOrEmpty(UsuariosExistentes) Then
                        UsuariosExistentes = String.Format("{0}", Nombre)
                    Else
                        UsuariosExistentes = String.Format("{0}{1}{2}", UsuariosExistentes, vbNewLine, Nombre)
                    End If
                    Return True
                Else
                    ' Once entries are pending, the next order continues from the highest pending
                    ' order in the group. Because the first pending entry started at the saved
                    ' maximum plus one, the sequence goes on without gaps.
                    Dim ListaO2 As List(Of CLS_iCicloConfigUsuariosFirmantesInfo) = ListaUsuariosTMPInfo.FindAll(Function(x) x.ClaveGrupo = ClaveG)
                    Dim value2 As CLS_iCicloConfigUsuariosFirmantesInfo = ListaO2.OrderByDescending(Function(x) x.OrdenEntregaInterno).FirstOrDefault
                    If value2 IsNot Nothing Then
                        Orden2 = value2.OrdenEntregaInterno + 1
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            ' The failure is rethrown with the function name in front; the calling handler's Catch
            ' shows it in a message box.
            Throw New Exception(String.Format("ValidarUsuario: {0}", ex.Message))
        End Try
    End Function

    Private Sub NewSignerUserForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing any way other than Aceptar, such as Cancelar or the window's close box, leaves
        ' Cancel as the dialog result.
        If Aplicar = False Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
End Class

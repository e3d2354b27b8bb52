' A dialog for choosing where a document is transferred: a destination station, a signer group in
' it, and a user in that group. The caller sets ClaveCiclo, ClaveEstacionOrigen, ClaveGrupoOrigen,
' Iniciales and TipoEstacion before showing it. Load fills the station list, then the group list.
' Selecting a row cascades station to groups to users. Each handler writes the shared
' ClaveEstacion, TipoEstacion and dt, and the public A_Grupo, A_Usuarios and A_Iniciales, which
' the caller reads once DialogResult is OK.
Imports DevExpress.XtraEditors
Namespace Buzon.Transferir
Public Class TransferDocumentForm
    Dim GruposBAL As New Core.BusinessLayer.CLS_iCicloConfigGruposFirmantesBAL
    Dim EstacionBAL As New Core.BusinessLayer.CLS_iCicloConfigEstacionesBAL
    Dim GrupoInfo As Core.EntityObjects.CLS_iCicloConfigGruposFirmantesInfo
    Dim ListaGrupoInfo As New List(Of Core.EntityObjects.CLS_iCicloConfigGruposFirmantesInfo)
    Dim EstacionInfo As Core.EntityObjects.CLS_iCicloConfigEstacionesInfo

    ''' <summary>
    ''' Only the accept button sets this, so FormClosing can force Cancel for every other way of
    ''' closing, such as the window's close box.
    ''' </summary>
    Dim Aceptar As Boolean = False
    Dim Cancelar As Boolean = False
    Dim dt As DataTable
    Public A_Iniciales As String = ""
    Public A_Usuarios As String = ""
    Public A_Grupo As String = ""
    Dim dtEstaciones As DataTable
    ''' <summary>
    ''' Starts as the origin station and is overwritten whenever a different station is chosen in
    ''' LookUpEditEstacion.
    ''' </summary>
    Public ClaveEstacion As String
    Public Property ClaveCiclo As String
    Public Property ClaveEstacionOrigen As String
    Public Property ClaveGrupoOrigen As String
    Public Property ClaveGrupoDestino As String
    Public Property Iniciales As String
    Public Property TipoEstacion As Core.EntityObjects.CLS_EnumInfo.TiposEstacion

    Private Sub TransferDocumentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            ' Because of this assignment, the ClaveEstacion = ClaveEstacionOrigen test below is
            ' always true during Load.
            ClaveEstacion = ClaveEstacionOrigen
            EstacionInfo = EstacionBAL.GetEntityObjectByCodeCycleAndCodeStation(ClaveCiclo, ClaveEstacion)
            If EstacionInfo IsNot Nothing Then
                ' The origin station's OrdenEstacion is passed so the business layer can limit
                ' which stations are offered.
                dtEstaciones = EstacionBAL.GetStationListforChange(ClaveCiclo, EstacionInfo.OrdenEstacion)
                If dtEstaciones IsNot Nothing Then
                    With LookUpEditEstacion.Properties
                        .DataSource = dtEstaciones
                        .DisplayMember = "Nombre"
                        .ValueMember = "Clave"
                    End With
                    LookUpEditEstacion.ItemIndex = 0
                End If
            End If
            ' PorOrdenEntrega lists groups by the origin group's OrdenEntrega. LibreAcceso lists
            ' only the origin group's own row. For any other type, dt stays Nothing.
            If TipoEstacion = Core.EntityObjects.CLS_EnumInfo.TiposEstacion.PorOrdenEntrega Then
                GrupoInfo = GruposBAL.GetEntityObject(ClaveCiclo, ClaveEstacion, ClaveGrupoOrigen)
                dt = GruposBAL.GetOrdenEntregaByCycleAndStation(ClaveCiclo, ClaveEstacion, CInt(GrupoInfo.OrdenEntrega))
            ElseIf TipoEstacion = Core.EntityObjects.CLS_EnumInfo.TiposEstacion.LibreAcceso AndAlso ClaveEstacion = ClaveEstacionOrigen Then
                dt = GruposBAL.GetEntityObjectDatatable(ClaveCiclo, ClaveEstacion, ClaveGrupoOrigen)
            End If
            With LookUpEditGroup.Properties
                .DataSource = dt
                .DisplayMember = "Nombre"
                .ValueMember = "ClaveGrupo"
            End With
            ' Setting ItemIndex changes the edit value, which raises
            ' LookUpEditGroup_EditValueChanged and fills the user list.
            LookUpEditGroup.ItemIndex = 0
        Catch ex As Exception
            MessageBox.Show(String.Format("TransferDocumentForm_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SimpleButtonCancelar_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancelar.Click
        Cancelar = True
        Close()
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub SimpleButtonAceptar_Click(sender As Object, e As EventArgs) Handles SimpleButtonAceptar.Click
        Aceptar = True
        ' DialogResult is set before Close, and Aceptar is already True, so FormClosing leaves OK
        ' in place.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub TransferDocumentForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Aceptar = False Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub LookUpEditGroup_EditValueChanged(sender As Object, e As EventArgs) Handles LookUpEditGroup.EditValueChanged
        Try
            Dim UsuariosBAL As New Core.BusinessLayer.CLS_iCicloConfigUsuariosFirmantesBAL
            Dim dtUsuarios As DataTable
            Dim InfoUsuarios As Core.EntityObjects.CLS_iCicloConfigUsuariosFirmantesInfo
            ' The selected group row can belong to another station, so its own keys are read and
            ' used below.
            Dim row As DataRowView = CType(LookUpEditGroup.GetSelectedDataRow(), DataRowView)
            If row IsNot Nothing Then
                Dim ClaveCiclo As String = row.Item("ClaveCiclo").ToString
                Dim ClaveEstacion As String = row.Item("ClaveEstacion").ToString
                Dim ClaveGrupo As String = row.Item("ClaveGrupo").ToString
                ' These locals shadow the properties of the same names, so Me. is needed here to
                ' look up the origin user's record in the origin group. Its OrdenEntregaInterno
                ' then filters the destination users.
                InfoUsuarios = UsuariosBAL.GetEntityObject(Me.ClaveCiclo, Me.ClaveEstacionOrigen, Me.ClaveGrupoOrigen, Me.Iniciales)
                dtUsuarios = UsuariosBAL.SigningUsersDatatablebyGroup(ClaveCiclo, ClaveEstacion, ClaveGrupo, InfoUsuarios.OrdenEntregaInterno, TipoEstacion)
                ' A_Grupo changes only when a group row is actually selected.
                A_Grupo = ClaveGrupo
                With LookUpEditUser.Properties
                    .DataSource = dtUsuarios
                    .DisplayMember = "UsuarioGrupo"
                    .ValueMember = "Iniciales"
                End With
                ' Selecting the first user raises LookUpEditUser_EditValueChanged, so A_Usuarios
                ' and A_Iniciales are filled without any click.
                LookUpEditUser.ItemIndex = 0
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("LookUpEditGroup_EditValueChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LookUpEditUser_EditValueChanged(sender As Object, e As EventArgs) Handles LookUpEditUser.EditValueChanged
        ' Text gives the display column UsuarioGrupo, while EditValue gives the value column
        ' Iniciales.
        A_Usuarios = LookUpEditUser.Text
        A_Iniciales = CStr(LookUpEditUser.EditValue)
    End Sub

    Private Sub LookUpEditEstacion_EditValueChanged(sender As Object, e As EventArgs) Handles LookUpEditEstacion.EditValueChanged
        Try
            Dim row As DataRowView = CType(LookUpEditEstacion.GetSelectedDataRow(), DataRowView)
            If row IsNot Nothing Then
                ClaveEstacion = CStr(row.Item("Clave"))
                EstacionInfo = EstacionBAL.GetEntityObjectByCodeCycleAndCodeStation(ClaveCiclo, ClaveEstacion)
                ' The chosen station's SeguirOrden replaces the TipoEstacion the caller passed in,
                ' so the caller's value holds only until the station changes.
                If EstacionInfo.SeguirOrden Then
                    TipoEstacion = Core.EntityObjects.CLS_EnumInfo.TiposEstacion.PorOrdenEntrega
                Else
                    TipoEstacion = Core.EntityObjects.CLS_EnumInfo.TiposEstacion.LibreAcceso
                End If
                If TipoEstacion = Core.EntityObjects.CLS_EnumInfo.TiposEstacion.PorOrdenEntrega Then
                    ' The origin group key is looked up at the newly chosen station to get an
                    ' OrdenEntrega there.
                    GrupoInfo = GruposBAL.GetEntityObject(ClaveCiclo, ClaveEstacion, ClaveGrupoOrigen)
                    dt = GruposBAL.GetOrdenEntregaByCycleAndStation(ClaveCiclo, ClaveEstacion, CInt(GrupoInfo.OrdenEntrega))
                ElseIf TipoEstacion = Core.EntityObjects.CLS_EnumInfo.TiposEstacion.LibreAcceso Then
                    ' Under free access, the origin station offers only the origin group. Any
                    ' other station is queried with order 0.
                    If ClaveEstacion = ClaveEstacionOrigen Then
                        dt = GruposBAL.GetEntityObjectDatatable(ClaveCiclo, ClaveEstacion, ClaveGrupoOrigen)
                    Else
                        dt = GruposBAL.GetOrdenEntregaByCycleAndStation(ClaveCiclo, ClaveEstacion, 0)
                    End If
                End If
                With LookUpEditGroup.Properties
                    .DataSource = dt
                    .DisplayMember = "Nombre"
                    .ValueMember = "ClaveGrupo"
                End With
                ' As in Load, this reselects the first group, and that cascades to the user list.
                LookUpEditGroup.ItemIndex = 0
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("LookUpEditEstacion_EditValueChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
End Namespace

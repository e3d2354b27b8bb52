' Adds generic signer users and groups for a cycle, station and group key to the form's cached
' lists, saving each through its business layer only when no cached entry matches, then caching it
' with the returned id. A small helper also advances or resets the shared counter stilo according
' to a number it is given.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms.Modulos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.ServiceClient
Imports LORVAVEX.MINETRA.WinForms


Partial Public Class AuthorizationCycleWizardForm2
    Inherits eBookGeneralRibbonForm

    Public Sub CreateGenericUser(ByVal CLaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal Iniciales As String)

        Try

            ' A user matches only when cycle, station, group and initials all agree, so other
            ' initials under the same group still get their own user.
            Dim Usuario = ListUsuariosFirmantesInfo.FindAll(Function(x) x.ClaveCiclo = CLaveCiclo And x.ClaveEstacion = ClaveEstacion And x.ClaveGrupo = ClaveGrupo And x.Iniciales = Iniciales)

            Dim save As Integer = 0

            If (Usuario Is Nothing Or Usuario.Count = 0) Then
                ' Every generic user gets IdUsuario 999, uses its initials as UsuarioGrupo and
                ' takes internal delivery order 1.
                Dim User As New CLS_iCicloConfigUsuariosFirmantesInfo With {.IdUsuario = 999.0, .ClaveCiclo = CLaveCiclo, .ClaveEstacion = ClaveEstacion, .ClaveGrupo = ClaveGrupo, .Iniciales = Iniciales, .UsuarioGrupo = Iniciales, .OrdenEntregaInterno = 1}

                save = UsuariosFirmantesBAL.Save(User)
                ' The value returned by Save becomes the user's Id before caching, so later
                ' lookups see the saved record.
                User.Id = save

                ListUsuariosFirmantesInfo.Add(User)
            End If

        Catch ex As System.Exception
            ' Only the message is kept, prefixed with the method name; the original exception is
            ' not attached.
            Throw New System.Exception(String.Format("CreateGenericUser: {0}", ex.Message))
        End Try


    End Sub

    Public Sub CreateGenericGroup(ByVal ClaveCiclo As String, ByVal ClaveEstacion As String, ByVal ClaveGrupo As String, ByVal Nombre As String)

        Try

            Dim Grupo = ListGruposFirmantesInfo.FindAll(Function(x) x.ClaveCiclo = ClaveCiclo And x.ClaveEstacion = ClaveEstacion And x.ClaveGrupo = ClaveGrupo)

            ' As in CreateGenericUser, a group is saved only when no cached entry matches the three
            ' keys, so repeat calls with the same keys add nothing.
            If (Grupo Is Nothing Or Grupo.Count = 0) Then
                ' Descripcion repeats Nombre, and delivery order starts at 1.
                Dim GrupoInfo As New CLS_iCicloConfigGruposFirmantesInfo With {.ClaveCiclo = ClaveCiclo, .ClaveEstacion = ClaveEstacion, .ClaveGrupo = ClaveGrupo, .Nombre = Nombre, .Descripcion = Nombre, .OrdenEntrega = 1}

                GrupoInfo.Id = GruposFirmantesBAL.Save(GrupoInfo)

                ListGruposFirmantesInfo.Add(GrupoInfo)
            End If

        Catch ex As System.Exception
            Throw New System.Exception(String.Format("CreateGenericGroup: {0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Numbers 0 to 6 add one to stilo and 7 resets it to 1. For example, 3 with stilo at 2 leaves
    ''' stilo at 3 and returns 3. num comes back as given in every case.
    ''' </summary>
    Private Function estilo(ByVal num As Integer)

        If num >= 0 And num <= 6 Then
            stilo += 1
        End If

        If num = 7 Then
            Dim r As Integer = num
            stilo = 1
            num = r
        End If
        Return num
    End Function


End Class

Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects

''' <summary>
''' A cycle on the ERP's book "OrdenesCompra" saved as the cycle wizard saves it (CLS_CicloAutorizacion.Start):
''' EST-INICIO, E1 (JP, ML), E2 (RG, ADM), EST-FIN, none chained to another (the wizard's default): each leads to the next by its order.
''' </summary>
Public Class CicloDemo
    Public ReadOnly Clave As String
    Public ReadOnly BookId As Integer
    Public ReadOnly Ciclo As CLS_iCicloAutorizacionesInfo
    Public ReadOnly Estaciones As New List(Of CLS_iCicloConfigEstacionesInfo)
    Public ReadOnly Grupos As New List(Of CLS_iCicloConfigGruposFirmantesInfo)
    Public ReadOnly Usuarios As New List(Of CLS_iCicloConfigUsuariosFirmantesInfo)
    Public ReadOnly Reglas As New List(Of CLS_iCicloReglasInfo)
    Public ReadOnly Procesos As New List(Of CLS_iCicloProcesosInfo)

    Public Sub New(Clave As String)
        Modulo.AsegurarTablas()
        Me.Clave = Clave
        BookId = New CLS_Book().GetBook("OrdenesCompra").Id
        Ciclo = New CLS_iCicloAutorizacionesInfo With {.Clave = Clave, .Nombre = "Compras " & Clave, .Descripcion = "Autorización de órdenes de compra",
                                                       .DocumentoDigital = "OrdenesCompra", .BookId = BookId, .Supervisor = "ADM", .ActualizarCada = 5}
        Estacion("EST-INICIO", 1, "U000_INICIO").EstacionInicio = True
        Estacion("E1", 2, "JP", "ML")
        Estacion("E2", 3, "RG", "ADM")
        Estacion("EST-FIN", 4, "U000_FIN").EstacionFinal = True
    End Sub

    Private Function Estacion(ClaveEstacion As String, Orden As Integer, ParamArray Firmantes As String()) As CLS_iCicloConfigEstacionesInfo
        Dim Info As New CLS_iCicloConfigEstacionesInfo With {.Clave = ClaveEstacion, .ClaveCicloEstacion = Clave, .Nombre = "Estación " & ClaveEstacion, .Descripcion = ClaveEstacion,
            .BookId = BookId, .OrdenEstacion = Orden, .SeguirOrden = True, .FirmasMinimas = 1}
        Estaciones.Add(Info)
        Dim Grupo As String = "G" & ClaveEstacion
        Grupos.Add(New CLS_iCicloConfigGruposFirmantesInfo With {.ClaveGrupo = Grupo, .ClaveCiclo = Clave, .ClaveEstacion = ClaveEstacion, .Nombre = "Grupo " & ClaveEstacion, .OrdenEntrega = 1})
        For i As Integer = 0 To Firmantes.Length - 1
            ' As the wizard keeps them: the ERP user's login in UsuarioGrupo (the generic users of INICIO and FIN have none).
            Dim Usuario As CLS_USUARIO = CLS_USUARIO.GetUsuaurioByIniciales_(Firmantes(i))
            Usuarios.Add(New CLS_iCicloConfigUsuariosFirmantesInfo With {.ClaveGrupo = Grupo, .ClaveCiclo = Clave, .ClaveEstacion = ClaveEstacion, .Iniciales = Firmantes(i),
                                                                         .IdUsuario = If(Usuario Is Nothing, 999, Usuario.Id), .UsuarioGrupo = If(Usuario Is Nothing, Firmantes(i), Usuario.Login),
                                                                         .OrdenEntregaInterno = i + 1})
        Next
        Return Info
    End Function

    ''' <summary>Saves the cycle as the wizard's Finish does; Importar brings in the book's existing documents.</summary>
    Public Function Guardar(Optional Importar As Boolean = False) As String
        Dim Proceso As New CLS_CicloAutorizacion()
        Proceso.Start(Ciclo, Estaciones, Grupos, Usuarios, New List(Of CLS_iCicloGrupoProcesoInfo), Reglas, Procesos,
                      New List(Of CLS_iCIcloFieldsBookDD_Info) From {New CLS_iCIcloFieldsBookDD_Info With {.ClaveCiclo = Clave, .NombreBD = "Proveedor", .Descripcion = "Proveedor", .Titulo = True}},
                      Importar)
        Return Proceso.strResult
    End Function

    ''' <summary>Saves the cycle with the book's documents and runs the engine's passes that take them to the first station.</summary>
    Public Shared Function EnPrimeraEstacion(Clave As String, Optional Ajuste As Action(Of CicloDemo) = Nothing) As CicloDemo
        Dim Demo As New CicloDemo(Clave)
        If Ajuste IsNot Nothing Then Ajuste(Demo)
        Xunit.Assert.Equal("0|true|OK|||||||", Demo.Guardar(Importar:=True))
        Call New CLS_iCicloIntemedioBAL().ValidateCycleDocument()
        Call New CLS_iCicloDocumentosPendientesBAL().SignDocument()
        Return Demo
    End Function
End Class

' Shows one authorization cycle's details in a master-detail grid of stations with nested levels,
' and can export the grid to Excel. On load it uses ClaveCiclo and NombreCiclo for the caption,
' gets a DataSet for the cycle from the business layer and binds its "Estaciones" table. It then
' expands every level: ExpandStations goes through the top rows and RecursiveExpand goes
' depth-first through each relation.
Imports LORVAVEX.MINETRA.StringFunctions_BLL
Imports LORVAVEX.MINETRA.CommonFunctions_BLL
Imports LORVAVEX.MINETRA.GlobalVariable
Imports LORVAVEX.MINETRA.UserInterface_BLL
Imports LORVAVEX.MINETRA.WinForms
Imports System.Drawing
Imports System.Data.SqlClient
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid

Public Class CycleDetailsForm
    Inherits eBookGeneralRibbonForm

    ''' <summary>
    ''' Business-layer object whose GetDetailCycle supplies the DataSet read in the Load handler.
    ''' </summary>
    Dim CicloBAL As New CLS_iCicloAutorizacionesBAL

    Dim ds As DataSet

#Region " Variables "

    ''' <summary>
    ''' Cycle key. It must be set before the form loads, because Load passes it to GetDetailCycle
    ''' and shows it in brackets in the caption.
    ''' </summary>
    Private _ClaveCiclo As String
    Public Property ClaveCiclo() As String
        Get
            Return _ClaveCiclo
        End Get
        Set(ByVal value As String)
            _ClaveCiclo = value
        End Set
    End Property

    Private _NombreCiclo As String
    Public Property NombreCiclo() As String
        Get
            Return _NombreCiclo
        End Get
        Set(ByVal value As String)
            _NombreCiclo = value
        End Set
    End Property

#End Region

#Region " Controles "

    Private Sub BarButtonItemExportar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItemExportar.ItemClick
        Try
            ' Export runs only when the view has rows. An empty grid gets an information message
            ' instead.
            If GridViewEstaciones.RowCount > 0 Then
                ExportAndOpenExcelDetail(GridControlEstaciones)
            Else
                MessageBox.Show("No hay registros a exportar", "Exportar a Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemExportar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CycleDetailsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            Text = String.Format("Detalles ciclo {0}[{1}]", NombreCiclo, ClaveCiclo)
            ds = CicloBAL.GetDetailCycle(ClaveCiclo)
            GridControlEstaciones.DataSource = ds.Tables("Estaciones")
            ' Groups are expanded first, then every master row down through all detail levels.
            GridViewEstaciones.ExpandAllGroups()
            ExpandStations(GridViewEstaciones)
        Catch ex As Exception
            MessageBox.Show(String.Format("CycleDetailsForm_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Expands every station row with its groups and users (RecursiveExpand on each data row).
    ''' </summary>
    Public Sub ExpandStations(ByVal stationsView As GridView)
        Try
            For i As Integer = 0 To stationsView.DataRowCount - 1
                RecursiveExpand(stationsView, i)
            Next
        Catch ex As Exception
            ' Adds the method name to the error, so the Load handler's message box shows where it
            ' failed.
            Throw New Exception(String.Format("ExpandStations: {0}", ex.Message))
        End Try
    End Sub

    Public Sub RecursiveExpand(ByVal masterView As GridView, ByVal masterRowHandle As Integer)
        Try
            ' For each relation, from the last index to the first, the master row is expanded
            ' before GetDetailView is called, so that its detail view exists.
            For i As Integer = masterView.GetRelationCount(masterRowHandle) - 1 To 0 Step -1
                masterView.ExpandMasterRow(masterRowHandle, i)
                Dim detailView As GridView = TryCast(masterView.GetDetailView(masterRowHandle, i), GridView)
                ' TryCast gives Nothing for a detail view that is not a GridView, and that branch
                ' is not expanded further.
                If detailView IsNot Nothing Then
                    For j As Integer = 0 To detailView.DataRowCount - 1
                        RecursiveExpand(detailView, j)
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class

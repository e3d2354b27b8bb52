' Shows the attached documents for one document and cycle pair in a grid, and lets the user add,
' view and delete them. Load builds the check-mark selector, the splash and a CLS_Digitalizador,
' subscribes to its callback and then calls LoadDocuments. The grid is filled only when that
' callback reports "LOADONGRID". DocumentoId and ClaveCiclo must be set before the form loads,
' since Load already starts a load with them. Viewing and deleting address rows by FOLIO within a
' book named from ClaveCiclo, and Cambios records whether any add or delete happened.
Imports System.Data
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls

Namespace Buzon.Archivos
Public Class AttachedDocumentsForm
    ''' <summary>
    ''' Tracks the checked rows of GridViewDocumentos, and the view and delete handlers read their
    ''' selection through it. It is created in Load, so those handlers rely on Load having run
    ''' first.
    ''' </summary>
    Private TempGridCheckMarksSelection As Common.GridCheckBoxRowSelector
    Private Splash As CTRL_LoadingSplash
    ''' <summary>
    ''' This default instance is replaced in Load by one built from GetProcess, and only the
    ''' replacement gets the callback handler.
    ''' </summary>
    Private DigitalizadorBAL As CLS_Digitalizador = New CLS_Digitalizador
    Private _DocumentoId As Int32
    Private _ClaveCiclo As String
   
    ''' <summary>
    ''' Passed to DigitalizadorBAL.Start and to AddDocumentForm, so it must be assigned before Show.
    ''' </summary>
    Public Property DocumentoId() As Int32
        Get
            Return _DocumentoId
        End Get
        Set(ByVal value As Int32)
            _DocumentoId = value
        End Set
    End Property
    Public Property ClaveCiclo() As String
        Get
            Return _ClaveCiclo
        End Get
        Set(ByVal value As String)
            _ClaveCiclo = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Set to True after a confirmed add or a completed delete, and never reset here, so it means
    ''' "changed at least once while open".
    ''' </summary>
    Public Cambios As Boolean = False
    Private Sub AttachedDocumentsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Me.Name
            TempGridCheckMarksSelection = New Common.GridCheckBoxRowSelector(GridViewDocumentos)

            Splash = New CTRL_LoadingSplash(Me)
            Dim TempProcesInfo As CLS_LorvavexProcess_Info = GetProcess()
            DigitalizadorBAL = New CLS_Digitalizador(TempProcesInfo)
            ' The handler must be attached before LoadDocuments, or the first "LOADONGRID"
            ' callback would be lost and the grid would stay empty.
            AddHandler DigitalizadorBAL.OnCallback, New CLS_Digitalizador.Callback(AddressOf CallBack_GralCallBack)
            LoadDocuments()
        Catch ex As Exception
            MessageBox.Show(String.Format("xCFC280010_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The list is reloaded whatever the dialog returns, but Cambios is set only when the dialog
    ''' returns OK.
    ''' </summary>
    Private Sub BarButtonItemAgregar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemAgregar.ItemClick
        Try
            Dim VIEW As AddDocumentForm = New AddDocumentForm()
            VIEW.ClaveCiclo = ClaveCiclo
            VIEW.DocumentoId = DocumentoId
            If VIEW.ShowDialog() = DialogResult.OK Then
                Cambios = True
            End If
            ' Explicit disposal is needed because WinForms does not dispose a form shown with
            ' ShowDialog when it closes.
            VIEW.Dispose()
            LoadDocuments()
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemAgregar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BarButtonItemVisualizar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemVisualizar.ItemClick
        Try
            Cursor = Cursors.WaitCursor
            ' With more than one row checked, Exit Sub skips ClearSelection, so the checks stay
            ' while Finally still restores the cursor. With none checked, nothing opens and only
            ' the selection is cleared.
            If TempGridCheckMarksSelection.SelectedCount > 1 Then
                MessageBox.Show("Solo se puede visualizar un documento ala vez.", "Visualizar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            ElseIf TempGridCheckMarksSelection.SelectedCount = 1 Then
                Dim FOLIO As Int32 = CType(TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView)("FOLIO"), Int32)
                ' For ClaveCiclo "C01" this gives "iCicloDocumentosAdjuntos_C01", the same name
                ' the delete and double-click paths build.
                Dim NewBookName As String = String.Format("{0}{1}", "iCicloDocumentosAdjuntos_", ClaveCiclo)
                ViewFile(FOLIO, NewBookName)
            End If
            TempGridCheckMarksSelection.ClearSelection()
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemVisualizar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub BarButtonItemEliminar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemEliminar.ItemClick
        Try
            ' The checks run in two passes. The first pass checks that every selected row's
            ' CAPTURO matches the current login and leaves at the first mismatch, so no delete
            ' starts unless all rows pass.
            If TempGridCheckMarksSelection.SelectedCount > 0 Then
                Dim TempBAL As CLS_iCicloDocumentosAdjuntosBAL = New CLS_iCicloDocumentosAdjuntosBAL()
                If MessageBox.Show("Desea eliminar los documentos seleccionados?", "Eliminar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim NewBookName As String = String.Format("{0}{1}", "iCicloDocumentosAdjuntos_", ClaveCiclo)
                    For I As Int32 = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                        Dim FOLIO As Int32 = CType(TryCast(TempGridCheckMarksSelection.GetSelectedRow(I), DataRowView)("FOLIO"), Int32)
                        Dim OPERADOR As String = CType(TryCast(TempGridCheckMarksSelection.GetSelectedRow(I), DataRowView)("CAPTURO"), String)
                        If [GLOBAL].gUsuario.Login <> OPERADOR Then
                            MessageBox.Show(String.Format("El documento con Folio: {0}, pertenece a otro usuario {1}por lo que no se puede eliminar.", FOLIO, vbCrLf), "Eliminar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Next
                    ' The second pass deletes each selected FOLIO in turn. A failure midway throws
                    ' to the Catch, so earlier deletions stay done and the grid is not reloaded.
                    For I As Int32 = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                        Dim FOLIO As Int32 = CType(TryCast(TempGridCheckMarksSelection.GetSelectedRow(I), DataRowView)("FOLIO"), Int32)
                        TempBAL.Delete(FOLIO, NewBookName)
                    Next
                    LoadDocuments()
                    Cambios = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemEliminar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub GridControlDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles GridControlDocumentos.DoubleClick
        Try
            ' Double-click opens the focused row regardless of check marks. FOLIO goes through
            ' ToString before being converted to Int32.
            Dim TempDataRow As DataRow = GridViewDocumentos.GetFocusedDataRow()
            If TempDataRow IsNot Nothing Then
                Dim FOLIO As Int32 = CType(TempDataRow("FOLIO").ToString(), Int32)
                Dim NewBookName As String = String.Format("{0}{1}", "iCicloDocumentosAdjuntos_", ClaveCiclo)
                ViewFile(FOLIO, NewBookName)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("GridControlDocumentos_DoubleClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Routes CLS_Digitalizador progress reports by StepCustom. Any step not listed is silently
    ''' ignored.
    ''' </summary>
    Private Sub CallBack_GralCallBack(ByVal sender As Object, ByVal e As CLS_BackgroundResponseInfo)
        Try
            Select Case e.StepCustom
                Case "SHOWLOADING"
                    Splash.Show(e.MssgGral, e.MssgDet)
                Case "LOADONGRID"
                    GridControlDocumentos.DataSource = e.TableValue
                    GridControlDocumentos.RefreshDataSource()
                    GridViewDocumentos.BestFitColumns()
                ' The bar is set to 100 and repainted, then held for one second so it is seen
                ' before the message box. The splash stays visible until a separate "HIDELOADING"
                ' step arrives.
                Case "FINISHED"
                    Splash.SetProgressValue(100)
                    Splash.Refresh()
                    Threading.Thread.Sleep(1000)
                    MessageBox.Show("Proceso finalizado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "HIDELOADING"
                    Splash.Hide()
                Case "SHOWMSSG"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "SHOWERROR"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case "ERROR"
                    ' Unlike the other message steps, this one shows StrValue rather than
                    ' MssgGral.
                    MessageBox.Show(e.StrValue)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fixed process description for the CLS_Digitalizador constructor. Its ISAUTO and
    ''' FORM flags differ from what LoadDocuments sets through the setters before every Start.
    ''' </summary>
    Function GetProcess() As CLS_LorvavexProcess_Info
        Try
            Return New CLS_LorvavexProcess_Info() With {.Id = 1,
                                                    .PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1",
                                                    .MODULE = "AutorizaNET",
                                                    .NAME = "Ciclo de Autorizaciones",
                                                    .DESCRIPTION = "Documentos digitalizados",
                                                    .ISAUTO = True,
                                                    .SERVER0 = False,
                                                    .FORM = False,
                                                    .SERVER0IP = "localhost",
                                                    .SERVER0PORT = 3578}
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

    Private Sub LoadDocuments()
        Try
            ' The mode setters are reapplied on every load, so each Start runs with IsAuto off, a
            ' form, and no Server0.
            DigitalizadorBAL.SetIsAuto(False)
            DigitalizadorBAL.SetWithForm(True)
            DigitalizadorBAL.SetWithServer0(False)
            DigitalizadorBAL.Start(DocumentoId, ClaveCiclo)
        Catch ex As Exception
            ' Callers add their own prefix, so an error reads like
            ' "BarButtonItemAgregar_ItemClick: LoadDocuments: ...".
            Throw New Exception(String.Format("LoadDocuments: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the name and type, builds a dated path in a temp folder and checks it stays
    ''' directly inside that folder. It then replaces any old copy, fetches the bytes and starts the
    ''' file. When the entity or the bytes come back Nothing, nothing opens and no message is shown.
    ''' </summary>
    Private Sub ViewFile(ByVal FOLIO As Int32, ByVal NewBookName As String)
        Try
            Dim DirectoryFile As String = ""
            Dim FileName As String = ""
            Dim FileType As String = ""
            Dim PathTemp As String = ""
            Dim PSI As System.Diagnostics.ProcessStartInfo
            Dim P As New System.Diagnostics.Process
            Dim TempBAL As CLS_iCicloDocumentosAdjuntosBAL = New CLS_iCicloDocumentosAdjuntosBAL()
            Dim TempEntity As CLS_iCicloDocumentosAdjuntosInfo = TempBAL.GetEntityObject(FOLIO, NewBookName)
            If TempEntity IsNot Nothing Then
                ' The folder sits under the process's current directory. The trailing separator
                ' lets the path be built by plain concatenation below.
                DirectoryFile = IO.Path.Combine(Environment.CurrentDirectory, "MINETRAFILETEMP\")
                FileName = TempEntity.FileName
                FileType = TempEntity.FileType
                ' No dot is added, so FileType must carry its own. For example, "Contrato" and
                ' ".pdf" give "...\MINETRAFILETEMP\yyyyMMdd_Contrato.pdf".
                PathTemp = $"{DirectoryFile}{DateTime.Now.ToString("yyyyMMdd")}_{FileName}{FileType}"
                ' Both full paths are resolved, and the file's parent must equal the base folder.
                ' For example, a FileName of "sub\a" resolves into "MINETRAFILETEMP\yyyyMMdd_sub",
                ' so its directory differs from the base and it is rejected.
                Dim BaseFullPath As String = IO.Path.GetFullPath(DirectoryFile)
                Dim FileFullPath As String = IO.Path.GetFullPath(PathTemp)
                If Not FileFullPath.StartsWith(BaseFullPath, StringComparison.OrdinalIgnoreCase) OrElse
                   Not String.Equals(IO.Path.GetDirectoryName(FileFullPath).TrimEnd(IO.Path.DirectorySeparatorChar),
                                     BaseFullPath.TrimEnd(IO.Path.DirectorySeparatorChar),
                                     StringComparison.OrdinalIgnoreCase) Then
                    Throw New InvalidOperationException(String.Format("Nombre de archivo no válido: {0}{1}", FileName, FileType))
                End If
                ' From here on the resolved path is used, so the delete, write and launch all act
                ' on the validated location.
                PathTemp = FileFullPath
                ' Viewing the same file twice on one day reuses the same name, so the old copy is
                ' removed first. A copy still locked by another program makes Delete throw into
                ' the outer handler.
                If IO.File.Exists(PathTemp) Then
                    IO.File.Delete(PathTemp)
                End If
                If Not String.IsNullOrEmpty(PathTemp) Then
                    Dim App As IO.DirectoryInfo = New IO.DirectoryInfo(DirectoryFile)
                    If Not App.Exists Then
                        App.Create()
                    End If
                    ' Errors from fetching, writing or launching are shown here and not rethrown,
                    ' so the click handlers do not add their prefix to them.
                    Try
                        Dim data() As Byte = TempBAL.GetDocumentFileFromDb(FOLIO, NewBookName)
                        If data IsNot Nothing Then
                            CLS_FileAccess.WriteFile(PathTemp, data)
                            PSI = New System.Diagnostics.ProcessStartInfo(PathTemp)
                            PSI.WorkingDirectory = DirectoryFile
                            P.StartInfo = PSI
                            P.Start()
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            End If
        Catch ex As Exception
            ' Adds a "ViewFile: " prefix, which the calling handler wraps again with its own name.
            Throw New Exception(String.Format("ViewFile: {0}", ex.Message))
        End Try
    End Sub
End Class
End Namespace

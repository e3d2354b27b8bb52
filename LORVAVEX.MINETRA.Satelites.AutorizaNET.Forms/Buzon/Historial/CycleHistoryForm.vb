' Shows the history of an authorization cycle in a grid that a background process fills, filtered
' by year, month, date type, cycle, station and group. On load the form builds the background
' process object and subscribes to its callback. It then fills the cycle, station and group
' lookups, sets the current year and month, and starts a first history load. Later searches
' restart the same process with the chosen filters. The process reports back through
' CallBack_GralCallBack with step keys that show or hide the splash, bind the result table to the
' grid, or show messages. The details button opens one checked document in DocumentHistoryForm.
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.MINETRA.WinForms.Common.Classes
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports System.ComponentModel
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls
Imports System.Threading

Namespace Buzon.Historial
Public Class CycleHistoryForm

#Region "Variables privadas generales"
    ''' <summary>
    ''' Adds check-mark selection to GridViewHistorial; the details button reads the checked rows
    ''' from it, not the focused row.
    ''' </summary>
    Private TempGridCheckMarksSelection As GridCheckBoxRowSelector
    ''' <summary>
    ''' Loading overlay owned by this form, driven only by the background callback steps.
    ''' </summary>
    Private Splash As CTRL_LoadingSplash
    ''' <summary>
    ''' The instance created here is replaced in Load by one built from GetProcess, so the callback
    ''' handler is attached only to that second instance.
    ''' </summary>
    Private BuzonBAL As New CLS_Buzon
    Private CiclosBAL As New CLS_iCicloAutorizacionesBAL
    Private EstacionBAL As New CLS_iCicloConfigEstacionesBAL
    Private GrupoBAL As New CLS_iCicloConfigGruposFirmantesBAL
    ''' <summary>
    ''' Date criterion sent to each history start, set from the ComboBoxEditTipo index just before
    ''' the call.
    ''' </summary>
    Private TipoFecha As CLS_EnumInfo.TipoFecha
    Private CLaveCiclo As String = ""
#End Region

#Region "Eventos Privados generales"

    ''' <summary>
    ''' Order matters here: the lookups and the date controls must be filled before
    ''' StartCycleHistory reads SpinEditAnio, ComboBoxEditTipo and LookUpEditCiclo.
    ''' </summary>
    Private Sub CycleHistoryForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            '//Colocamos el nombre del formulario en la barra de estado
            FormNameBarStaticItem.Caption = Me.Name

            '//Creamos el objeto para la presentacion de loading
            Splash = New CTRL_LoadingSplash(Me)

            ' The descriptor from GetProcess configures the business object that runs the history
            ' load and raises OnCallback.
            Dim BackGrounProcessInfo As CLS_LorvavexProcess_Info = GetProcess()
            BuzonBAL = New CLS_Buzon(BackGrounProcessInfo)

            '//Colocamos la funcion del callBack del proceso en background
            AddHandler BuzonBAL.OnCallback, AddressOf CallBack_GralCallBack

            '//Funcionalidad de Checkbox para grid
            TempGridCheckMarksSelection = New GridCheckBoxRowSelector(GridViewHistorial)

            '//Llenamos la lista de ciclo de autorización
            LoadListCycle()
            '//CArgamos la fecha actual
            LoadActualDate()


            '//Inicia el proceso en background que carga la informacion del ciclo de autorización
            If ComboBoxEditTipo.SelectedIndex = 0 Then
                ' Index 0 of the type combo maps to Fecha_Recepcion and index 1 to Fecha_de_Envio;
                ' any other index leaves TipoFecha at its previous value.
                TipoFecha = CLS_EnumInfo.TipoFecha.Fecha_Recepcion
            ElseIf ComboBoxEditTipo.SelectedIndex = 1 Then
                TipoFecha = CLS_EnumInfo.TipoFecha.Fecha_de_Envio
            End If
            ' These setters run before every start, here and in the search button, and set the
            ' opposite values to the ISAUTO and FORM flags in GetProcess.
            BuzonBAL.SetIsAuto(False)
            BuzonBAL.SetWithForm(True)
            BuzonBAL.SetWithServer0(False)
            ' The first load always uses month 1, empty station and group keys, and Sin_Elementos,
            ' while a search passes the chosen month and Con_Elementos.
            BuzonBAL.StartCycleHistory(SpinEditAnio.EditValue, 1, TipoFecha, LookUpEditCiclo.EditValue, "", "", CLS_EnumInfo.CargarEstructura.Sin_Elementos)

        Catch ex As Exception
            ' Helper methods rethrow with their own name as a prefix, so a failure reads, for
            ' example, "xCFC240010_Load: LoadListCycle: ...", which points to the step that
            ' failed.
            MessageBox.Show(String.Format("xCFC240010_Load: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BarButtonItemExportar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItemExportar.ItemClick
        Try
            ' RowCount counts the visible rows of the view, so an empty grid or a filter that
            ' hides every row leads to the information message.
            If GridViewHistorial.RowCount > 0 Then
                'Exportar a Excel del documento actual (A Nivel DetalleS)
                CLS_Excel.ExportAndOpenExcelFile(GridControlHistorial)
            Else
                MessageBox.Show("No hay registros a exportar", "Exportar a Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemExportar_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts exactly one checked row: zero rows shows a "not selected" message and more than one
    ''' shows a "one at a time" message before anything else is read.
    ''' </summary>
    Private Sub BarButtonItemdetalles_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItemdetalles.ItemClick
        Try

            '//Validamos que halla por lo menos un registro seleccionado
            If TempGridCheckMarksSelection.SelectedCount > 0 Then

                ' The cycle key comes from the lookup at click time, so if the cycle was changed
                ' after the last search, it may not match the rows in the grid.
                Dim ClaveCiclo As String = LookUpEditCiclo.EditValue
                Dim stringListaDocumentos As String = ""

                '//Solo se permite un solo documento para poder ver el historial
                If TempGridCheckMarksSelection.SelectedCount > 1 Then
                    MessageBox.Show("Solo se permite ver el historial de un documento ala vez", "Historial", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                '//Obtenemos la clave del libro
                Dim BookId As String = CInt(TryCast(TempGridCheckMarksSelection.GetSelectedRow(0), DataRowView)("BookId"))

                '//Recorremos la lista de documentos seleccionadas para su posterior uso 
                For i As Integer = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                    ' The loop builds a ", " separated list; with documents D1 and D2 it would
                    ' give "D1, D2". The earlier check allows one row, so the list holds a single
                    ' id.
                    Dim DocumentoId As String = TryCast(TempGridCheckMarksSelection.GetSelectedRow(i), DataRowView)("DocumentoId")
                    If String.IsNullOrEmpty(stringListaDocumentos) Then
                        '//Inicializamos la cadena para poder usar la funcion especial Join
                        stringListaDocumentos = DocumentoId
                    Else
                        '//Concatenwmos el string generando con ello un String separada por , Ejemplo String.Join
                        stringListaDocumentos = String.Format("{0}, {1}", stringListaDocumentos, DocumentoId)
                    End If
                Next

                '//COntinuamos solo si la lista de documentos fue valida, es decir tiene almenos un documento
                If String.IsNullOrEmpty(stringListaDocumentos) = False Then

                    'Toca averiguar cuales fueron los documentos seleccionados
                    Dim Form As New DocumentHistoryForm With {.ClaveCiclo = ClaveCiclo, .BookId = BookId, .ListaDocumentos = stringListaDocumentos}
                    ' Modal dialog; the form is disposed once the dialog closes.
                    Form.ShowDialog()
                    Form.Dispose()
                End If

            Else
                MessageBox.Show("No se ha seleccionado un documento", "Historial", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("BarButtonItemdetalles_ItemClick: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each cycle change reloads the station and group lists for that cycle's Clave.
    ''' </summary>
    Private Sub LookUpEditCiclo_EditValueChanged(sender As Object, e As EventArgs) Handles LookUpEditCiclo.EditValueChanged
        Try
            '//SI eliguio un ciclo entonces podemos cargar las estaciones que le corresponden
            Dim RowCiclo As DataRowView = LookUpEditCiclo.GetSelectedDataRow
            LoadListStations(RowCiclo("Clave"))
        Catch ex As Exception
            MessageBox.Show(String.Format("LookUpEditCiclo_EditValueChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Groups are filtered by both the current cycle and the chosen station, so both lookups must
    ''' have a selected row.
    ''' </summary>
    Private Sub LookUpEditEstacion_EditValueChanged(sender As Object, e As EventArgs) Handles LookUpEditEstacion.EditValueChanged
        Try
            '//SI eliguio una estacion entonces podemos cargar los grupos que le corresponden
            Dim RowCiclo As DataRowView = LookUpEditCiclo.GetSelectedDataRow
            Dim RowEstacion As DataRowView = LookUpEditEstacion.GetSelectedDataRow
            LoadListGroups(RowCiclo("Clave"), RowEstacion("Clave"))
        Catch ex As Exception
            MessageBox.Show(String.Format("LookUpEditEstacion_EditValueChanged: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the first load, a search sends the selected month, station and group along with the
    ''' Con_Elementos structure option.
    ''' </summary>
    Private Sub SimpleButtonBuscar_Click(sender As Object, e As EventArgs) Handles SimpleButtonBuscar.Click
        Try

            '//Iniciamos con la busqueda....
            If ComboBoxEditTipo.SelectedIndex = 0 Then
                TipoFecha = CLS_EnumInfo.TipoFecha.Fecha_Recepcion
            ElseIf ComboBoxEditTipo.SelectedIndex = 1 Then
                TipoFecha = CLS_EnumInfo.TipoFecha.Fecha_de_Envio
            End If
            Dim Mes As String = ComboBoxEditMes.SelectedItem.ToString
            ' The month number is the item's position plus one, so the third item gives 3. If no
            ' month is selected, SelectedItem.ToString throws and the catch shows the message.
            Dim Fecha1 As Integer = ComboBoxEditMes.Properties.Items.IndexOf(Mes) + 1

            '//Tenemos que iniciar con el proceso de escaneo sobre la ruta donde se almacerna el historial de ciclo actual
            '//preguntando por su Clave de Libro
            BuzonBAL.SetIsAuto(False)
            BuzonBAL.SetWithForm(True)
            BuzonBAL.SetWithServer0(False)
            BuzonBAL.StartCycleHistory(SpinEditAnio.EditValue, Fecha1, TipoFecha, LookUpEditCiclo.EditValue, LookUpEditEstacion.EditValue, LookUpEditGrupo.EditValue, CLS_EnumInfo.CargarEstructura.Con_Elementos)

        Catch ex As Exception
            MessageBox.Show(String.Format("SimpleButtonBuscar_Click: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid view layout under a name derived from the form name.
    ''' </summary>
    Private Sub CycleHistoryForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        '//Guardamos el layout del grid 
        Dim LayoutName As String = CLS_xtraGridControl.GetLayoutName(Me.Name, Nothing)
        Dim Ct As New CLS_xtraGridControl
        Ct.SaveDevexpressLayout(LayoutName, GridViewHistorial)

    End Sub

#End Region

#Region "Eventos CallBack del proceso Background"

    ''' <summary>
    ''' Runs for each step the background process raises; StepCustom selects the interface action,
    ''' and any exception is shown but not rethrown.
    ''' </summary>
    Private Sub CallBack_GralCallBack(sender As Object, e As CLS_BackgroundResponseInfo)
        Try

            '//Opciones que puede elegir el backGroundWorker, envio desde Funciones_Inicializar_Thread_background
            Dim StepCustom As String = e.StepCustom
            Select Case StepCustom
                '//Parametros a tomar en cuenta en al interfaces
                Case "SHOWLOADING"
                    ' Shows the overlay with the general and detail messages from the process.
                    Splash.Show(e.MssgGral, e.MssgDet)
                Case "LOADONGRID"
                    ' Columns are cleared so the view generates columns from the new table's
                    ' schema and none are left over from a previous result.
                    GridViewHistorial.Columns.Clear()
                    GridControlHistorial.DataSource = e.TableValue
                    GridControlHistorial.RefreshDataSource()

                    ' Best fit runs before CreateImageColumn, so column widths are measured before
                    ' the editors, formats and hidden BOOKID column are applied.
                    GridViewHistorial.BestFitColumns()

                    CreateImageColumn()
                    ' An empty BeginSort/EndSort pair makes the view apply its sort and grouping
                    ' again to the new data before all groups are expanded.
                    GridViewHistorial.BeginSort()
                    GridViewHistorial.EndSort()
                    GridViewHistorial.ExpandAllGroups()
                Case "FINISHED"
                    ' Fills the progress bar and waits one second so the full bar stays visible
                    ' before the completion message appears.
                    Splash.SetProgressValue(100)
                    Splash.Refresh()
                    Thread.Sleep(1000)
                    MessageBox.Show("Proceso finalizado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "HIDELOADING"
                    Splash.Hide()
                Case "SHOWMSSG"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case "SHOWERROR"
                    MessageBox.Show(e.MssgGral, "Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Shows StrValue rather than MssgGral, which is where this step carries its
                ' message.
                Case "ERROR"
                    'Para que se muestre el error del server0 se le debe agregar el mensaje.
                    MessageBox.Show(e.StrValue)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


#End Region

#Region "Métodos privados"

    Private Sub CreateImageColumn()
        Try
            For Each C As GridColumn In GridViewHistorial.Columns
                If C.ColumnType Is GetType(Boolean) Then
                    ' A new CheckEdit repository item is added to the grid for each Boolean column
                    ' on each load.
                    Dim RepositoryCheck As RepositoryItemCheckEdit = GridControlHistorial.RepositoryItems.Add("CheckEdit")
                    ' Checked cells show the Apply image through the Style16 check style.
                    RepositoryCheck.ImageOptions.ImageChecked = My.Resources.Apply_16x16
                    RepositoryCheck.CheckStyle = CheckStyles.Style16

                    Dim MyColumn As GridColumn = GridViewHistorial.Columns(C.FieldName)
                    MyColumn.ColumnEdit = RepositoryCheck
                    MyColumn.Caption = C.FieldName
                End If

                ' In VB, Date and DateTime are the same type, so both checks match the same
                ' columns.
                If C.ColumnType Is GetType(DateTime) Or C.ColumnType Is GetType(Date) Then
                    ' H is the 24-hour value without a leading zero, so nine in the morning shows
                    ' as 9 and three in the afternoon as 15.
                    GridViewHistorial.Columns(C.FieldName).DisplayFormat.FormatString = "yyyy-MM-dd H:mm:ss"
                    GridViewHistorial.Columns(C.FieldName).DisplayFormat.FormatType = FormatType.Custom
                End If

                ' The field name is compared in upper case, so a BookId column with any casing is
                ' hidden.
                If C.FieldName.ToUpper = "BOOKID" Then
                    C.Visible = False
                End If

            Next
        Catch ex As Exception
            Throw New Exception(String.Format("CreateImageColumn:  {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Setting GroupIndex nests the grid by document, then station, then group, matched on
    ''' upper-cased field names.
    ''' </summary>
    Private Sub GroupDocuments()
        Try

            For Each C As GridColumn In GridViewHistorial.Columns
                If C.FieldName.ToString.ToUpper = "DOCUMENTOID" Then
                    C.GroupIndex = 0
                End If

                If C.FieldName.ToString.ToUpper = "ESTACION" Then
                    C.GroupIndex = 1
                End If

                If C.FieldName.ToString.ToUpper = "GRUPO" Then
                    C.GroupIndex = 2
                End If
            Next

        Catch ex As Exception
            Throw New Exception(String.Format("GroupDocuments: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Binds the cycle lookup and selects its first row. Setting ItemIndex changes EditValue, which
    ''' raises LookUpEditCiclo_EditValueChanged and loads the stations and groups for that cycle.
    ''' </summary>
    Private Sub LoadListCycle()

        Try

            ' If the table has no rows, index 0 selects nothing and the change handler shows its
            ' error message.
            Dim oQuery As DataTable = CiclosBAL.GetEntityObject
            With LookUpEditCiclo.Properties
                .DataSource = oQuery
                .DisplayMember = "Nombre"
                .ValueMember = "Clave"
            End With
            LookUpEditCiclo.ItemIndex = 0
            '//Se inicial con el valor de las fila actual del lookupEdit

        Catch ex As Exception
            Throw New Exception(String.Format("LoadListCycle: {0}", ex.Message))
        End Try
    End Sub

    Private Sub LoadListStations(ClaveCiclo As String)
        Try

            Dim EstacionTable As DataTable = EstacionBAL.GetStationsListTable(ClaveCiclo)

            Dim TableStations As DataTable = EstacionTable.Clone
            Dim Row As DataRow = TableStations.NewRow
            Row("Clave") = ""
            Row("Nombre") = "TODOS"
            TableStations.Rows.Add(Row)

            '//Recorremos las filas
            For Each R As DataRow In EstacionTable.Rows
                TableStations.ImportRow(R)
            Next

            ' Both sources are cleared before rebinding, so a group list from the previous cycle
            ' is not kept while the new one is built.
            LookUpEditEstacion.Properties.DataSource = Nothing
            LookUpEditGrupo.Properties.DataSource = Nothing
            '//Se agrega la fila en los datos cargados para que tome en cuanta la opcion todos
            With LookUpEditEstacion.Properties
                .DataSource = TableStations
                .DisplayMember = "Nombre"
                .ValueMember = "Clave"
            End With

            '//Una vez a ver cargado las estaciones, se demoran los grupos del comite.
            Dim GruposTable As DataTable = GrupoBAL.ListGroupsSignatoriesTable(ClaveCiclo, "")
            Row = GruposTable.NewRow
            Row("ClaveGrupo") = ""
            Row("Nombre") = "TODOS"
            GruposTable.Rows.InsertAt(Row, 0)
            ' Selecting the station lookup's first row can raise
            ' LookUpEditEstacion_EditValueChanged, which reloads the groups; the group binding
            ' below then sets them again.
            LookUpEditEstacion.ItemIndex = 0


            '//Cargamos los grupos
            LookUpEditGrupo.Properties.DataSource = Nothing
            With LookUpEditGrupo.Properties
                .DataSource = GruposTable
                .DisplayMember = "Nombre"
                .ValueMember = "ClaveGrupo"
            End With
            LookUpEditGrupo.ItemIndex = 0

        Catch ex As Exception
            Throw New Exception(String.Format("LoadListStations: {0}", ex.Message))
        End Try
    End Sub

    Private Sub LoadListGroups(ClaveCiclo As String, CLaveEstacion As String)
        Try
            '//Ya que se elijo una estacion se cargan los grupos especificos
            Dim GruposTable As DataTable = GrupoBAL.ListGroupsSignatoriesTable(ClaveCiclo, CLaveEstacion)

            Dim TableGrupos As DataTable = GruposTable.Clone
            Dim Row As DataRow = TableGrupos.NewRow
            Row("ClaveGrupo") = ""
            Row("Nombre") = "TODOS"
            TableGrupos.Rows.Add(Row)

            For Each R As DataRow In GruposTable.Rows
                TableGrupos.ImportRow(R)
            Next

            LookUpEditGrupo.Properties.DataSource = Nothing
            With LookUpEditGrupo.Properties
                .DataSource = TableGrupos
                .DisplayMember = "Nombre"
                .ValueMember = "ClaveGrupo"
            End With
            LookUpEditGrupo.ItemIndex = 0
        Catch ex As Exception
            Throw New Exception(String.Format("LoadListGroups: {0}", ex.Message))
        End Try
    End Sub

    Private Sub LoadActualDate()

        Try

            '//CArgamos los datos a la intefaces de Año Actual
            SpinEditAnio.EditValue = Date.Now.Year
            ' Month is 1 to 12 and the combo index is 0-based, so the current month minus one
            ' selects it.
            ComboBoxEditMes.SelectedIndex = (Date.Now.Month - 1)

            '//Agregamos los tipos de fecha
            Dim cadena As String() = System.Enum.GetNames(GetType(CLS_EnumInfo.TipoFecha))
            If cadena IsNot Nothing AndAlso cadena.Length > 0 Then
                For Each item As String In cadena
                    ' Underscores are shown as spaces, so Fecha_de_Envio appears as "Fecha de
                    ' Envio". Items are added on each call without clearing the combo first.
                    ComboBoxEditTipo.Properties.Items.Add(item.Replace("_", " "))
                Next
                ComboBoxEditTipo.SelectedIndex = 0
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("LoadActualDate: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Builds the process descriptor passed to CLS_Buzon in Load. On error it shows the message and
    ''' returns Nothing, which is then passed to the CLS_Buzon constructor.
    ''' </summary>
    Public Function GetProcess() As CLS_LorvavexProcess_Info
        'returns the backgroundProcess data for this form
        Try
            Dim Info As New CLS_LorvavexProcess_Info

            Info.Id = 1
            Info.PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1"
            Info.MODULE = "AutorizaNET"
            Info.NAME = "Ciclo de Autorizaciones"
            Info.DESCRIPTION = "Historial de ciclo de autorizacion"
            ' These flags describe the process, but Load and the search button change IsAuto,
            ' WithForm and WithServer0 through the setters before each start.
            Info.ISAUTO = True
            Info.SERVER0 = False
            Info.FORM = False
            Info.SERVER0IP = "localhost"
            Info.SERVER0PORT = 3578
            Return Info

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

#End Region

End Class

End Namespace

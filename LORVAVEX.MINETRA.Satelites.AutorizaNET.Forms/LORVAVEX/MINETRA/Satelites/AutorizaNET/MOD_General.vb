' Builds a DevExpress diagram of a cycle's stations and rules, exports grids to Excel, and
' installs, starts and stops the AutorizaNET Windows service. GetDiagram drives the drawing. It
' clears one module-level DiagramControl and adds a rectangle per station through
' Create_RectangleItem, which advances the shared x position. It then joins the rectangles either
' by item index, followed by an automatic tree layout, or by hand-computed coordinates. The
' position and style fields are shared by all drawing helpers, so calls must not overlap, and
' every GetDiagram call returns the same control instance. The service helpers run sc through an
' elevated cmd and check the result with a ServiceController.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms
Imports System.ServiceProcess
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports DevExpress.XtraDiagram
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraPrinting
Imports DevExpress.Diagram.Core
Imports DevExpress.Diagram.Core.Layout
Namespace Global.LORVAVEX.MINETRA.Satelites.AutorizaNET
Module MOD_General
    Dim EstacionBAL As New CLS_iCicloConfigEstacionesBAL()
    Dim ReglaBAL As New CLS_iCicloReglasBAL()
    Dim ListEstacionesInfo As List (Of CLS_iCicloConfigEstacionesInfo) = New List(Of CLS_iCicloConfigEstacionesInfo)()
    Dim ListReglasInfo As List(Of CLS_iCicloReglasInfo) = New List(Of CLS_iCicloReglasInfo)()
    ''' <summary>
    ''' One control reused by every GetDiagram call; all the drawing helpers add to its Items, and
    ''' callers receive this same instance each time.
    ''' </summary>
    Dim DiagramControl1 As New DiagramControl()
    ''' <summary>
    ''' Top-left corner for the next station rectangle; GetDiagram resets it to 50,50, and each
    ''' rectangle moves x 250 to the right, leaving a 50-unit gap between 200-wide rectangles.
    ''' </summary>
    Dim x_Location As Integer = 50
    Dim y_Location As Integer = 50
    Dim Item_Height As Integer = 100
    Dim Item_Width As Integer = 200
    Dim ArrowCount As Integer = 1
    Dim RectangleCount As Integer = 1
    ''' <summary>
    ''' Next theme style number handed out by estilo; it cycles 1 to 7 and GetDiagram does not reset
    ''' it, so colors continue from the previous diagram.
    ''' </summary>
    Dim stilo As Integer = 1
    ''' <summary>
    ''' Service name passed to sc and ServiceController; the exe name is appended to the install
    ''' folder for binpath, the zip is read from the startup folder, and the folder name is appended
    ''' to the chosen install route.
    ''' </summary>
    Public ServiceName As String = "AutorizaNETService"
    Public ServiceExe As String = "AutorizaNETService.exe"
    Public OrigiFile As String = "SetupAutorizaNETService.zip"
    Public DestinationServiceFolder As String = "AutorizaNETService"
    ''' <summary>
    ''' An empty file name is treated as a cancel, and nothing is exported or opened. Failures are
    ''' rethrown keeping only the message, prefixed with the method name.
    ''' </summary>
    Public Sub ExportAndOpenExcelDetail(ByVal GridControl As GridControl)
        Try
            Dim FullFileName As String = ""
            FullFileName = WinForms.Common.Classes.CLS_Excel.AskForExcelFileNameToSave2
            If Not String.IsNullOrEmpty(FullFileName) Then
                ExportDx2ExcelFile(GridControl, FullFileName)
                PROCNASA.BusinessLayer.CLS_Excel.OpenExcelFile(FullFileName)
            End If
        Catch ex As Exception
            Throw New Exception($"MOD_General.ExportAndOpenExcelDetail: {ex.Message}")
        End Try
    End Sub

     Public Sub ExportDx2ExcelFile(ByVal GridControl As GridControl, ByVal FileName As String)
        Try
            If GridControl Is Nothing Then Throw New Exception("No recibí una instancia de un grid para poder exportarlo.")
            If String.IsNullOrEmpty(FileName) Then Throw New Exception("No recibí el nombre del archivo al cual quiere exportar.")
            Dim LocalGridView As New GridView()
            ' The cast throws if the grid's default view is not a GridView, and that error
            ' surfaces through the catch below.
            LocalGridView = CType(GridControl.DefaultView, GridView)
            LocalGridView.OptionsPrint.PrintFooter = False
            LocalGridView.OptionsPrint.UsePrintStyles = False
            ' Expanding all details and groups makes the export include nested detail rows and
            ' collapsed group content, not just what is currently open on screen.
            LocalGridView.OptionsPrint.ExpandAllDetails = True
            LocalGridView.OptionsPrint.ExpandAllGroups = True
            LocalGridView.OptionsPrint.PrintDetails = True
            LocalGridView.OptionsPrint.AutoWidth = False
            LocalGridView.OptionsBehavior.AutoPopulateColumns = True
            LocalGridView.BorderStyle = BorderStyles.Flat
            ' Auto width is turned off so the per-column widths set below take effect; it is
            ' switched back on after the export, while the print options stay changed on the view.
            LocalGridView.OptionsView.ColumnAutoWidth = False
            For Counter As Integer = 0 To LocalGridView.Columns.Count - 1
                ' Each column gets its best-fit width plus 70; for example, a column whose content
                ' fits in 80 becomes 150 wide.
                LocalGridView.Columns(Counter).Width = LocalGridView.Columns(Counter).GetBestWidth() + 70
            Next
            Dim ExportOptions = New XlsxExportOptionsEx()
            ' WYSIWYG export with Text mode writes cells as the grid displays them, so formatted
            ' values arrive as text rather than raw values.
            ExportOptions.ExportType = DevExpress.Export.ExportType.WYSIWYG
            ExportOptions.TextExportMode = TextExportMode.Text
            GridControl.ExportToXlsx(FileName, ExportOptions)
            LocalGridView.OptionsView.ColumnAutoWidth = True

        Catch ex As Exception
            Throw New Exception($"MOD_General.ExportAndOpenExcelDetail: {ex.Message}")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the shared diagram for the cycle ClaveCiclo and returns it. Whether diagramado.txt
    ''' exists beside the executable decides between index-bound connectors with a tree layout and
    ''' manually placed straight arrows. Any failure, including a duplicate station key in the
    ''' Hashtable Add calls, is rethrown with the GetDiagram prefix.
    ''' </summary>
    Public Function GetDiagram(ClaveCiclo As String, Nombre As String) As DiagramControl

        Try

            Dim DictionaryEstacionItem As Hashtable = New Hashtable()
            ' Maps a station key to the "x,y" of the top center of its rectangle: x is the left
            ' edge plus 100 (half the 200 width), so a first station at 50,50 stores "150,50" and
            ' the second "400,50".
            Dim DictionaryEstacionLocation As Hashtable = New Hashtable()
            Dim Origen As Integer = 0
            Dim Destino As Integer = 0

            ' Clearing the items and resetting position and counters lets repeated calls start
            ' from an empty canvas at 50,50.
            DiagramControl1.ClearSelection()
            DiagramControl1.Items.Clear()
            x_Location = 50
            y_Location = 50
            ArrowCount = 1
            RectangleCount = 1

            ListEstacionesInfo = New CLS_iCicloConfigEstacionesBAL().GetStationsList(ClaveCiclo)

            If ListEstacionesInfo IsNot Nothing AndAlso ListEstacionesInfo.Count > 0 Then
                ' Rules are fetched only when at least one station was returned.
                ListReglasInfo = New CLS_iCicloReglasBAL().ListRulesStation(ListEstacionesInfo)
            End If

            'Create Estaciones "Rectangulos"
            For Each Station In ListEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion)
                DictionaryEstacionLocation.Add(Station.Clave, $"{x_Location + 100},{y_Location}")
                ' Each key maps to the index its rectangle takes in Items, for the arrows below.
                DictionaryEstacionItem.Add(Station.Clave, DiagramControl1.Items.Count)
                ' estilo returns the current style and advances stilo, so consecutive rectangles
                ' take styles 1, 2, 3 and so on.
                Create_RectangleItem(Station.Nombre, x_Location, y_Location, Item_Width, Item_Height, estilo(stilo))
            Next

            Dim Count_ItemsEstacion As Integer = ListEstacionesInfo.OrderBy(Function(x) x.OrdenEstacion).Count()
            ' One less than the number of stations flagged CambiarOrden; with 0 or 1 flagged
            ' stations this is at most 0, and Origen stays 0.
            Dim count_itemscambiarorden As Integer = ListEstacionesInfo.FindAll(Function(x) x.CambiarOrden = True).OrderBy(Function(x) x.OrdenEstacion).Count() - 1

            If count_itemscambiarorden > 0 Then
                ' Example: 5 stations with 3 flagged gives 2, so Origen starts at 5 - 2 = 3.
                Origen = Count_ItemsEstacion - count_itemscambiarorden
            End If


            ' Rectangles were added first, so Items indexes 0 to n-1 are the stations and the
            ' arrows appended later do not shift them.
            For Each ItemEstacion As CLS_iCicloConfigEstacionesInfo In ListEstacionesInfo.FindAll(Function(x) x.CambiarOrden = False).OrderBy(Function(x) x.OrdenEstacion)
                ' Origen counts Items indexes; each pass joins rectangle Origen-1 to Origen, from
                ' connection point 1 to point 3. With 4 stations and none flagged, Origen starts
                ' at 0, so the first pass draws nothing and the others draw 0→1, 1→2 and 2→3. In
                ' the 5-and-3 example above, the two passes draw 2→3 and 3→4.
                If Origen <> 0 And Origen < ListEstacionesInfo.Count Then
                    'Create Flechas "entre cada estacion"
                    If Not ItemEstacion.CambiarOrden Then
                        CrateConectorArrowNew(Origen - 1, Origen, 1, 3, 7)
                    End If

                End If
                Origen = Origen + 1
            Next

            Dim locationy As Integer = 0
            ' Only the presence of diagramado.txt in the application folder selects this branch;
            ' its content is not read.
            If IO.File.Exists(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "diagramado.txt")) Then
                For Each RegaItem As CLS_iCicloReglasInfo In ListReglasInfo
                    Dim regla As String = ""
                    ' Rule labels are cut to 40 characters with an ellipsis.
                    regla = PROCNASA.Funciones.StringLimit(RegaItem.FilterString, 40, "...")
                    ' Keys are looked up as strings; a key not in the table yields Nothing, which
                    ' converts to index 0, the first rectangle.
                    Dim OrigenRegla As Integer = DictionaryEstacionItem.Item(RegaItem.ClaveEstacion.ToString)
                    Destino = DictionaryEstacionItem.Item(RegaItem.ClaveEstacionDestino.ToString)
                    'Create Flechas "Reglas"
                    CrateConectorArrowNew(OrigenRegla, Destino, 0, 0, 6, regla)
                Next

                ' Stations flagged CambiarOrden get a connector from their rectangle to the
                ' rectangle of their SiguienteEstacion.
                For Each RegaItem As CLS_iCicloConfigEstacionesInfo In ListEstacionesInfo.FindAll(Function(x) x.CambiarOrden = True).OrderBy(Function(x) x.OrdenEstacion)
                    Dim OrigenEstacion As Integer = DictionaryEstacionItem.Item(RegaItem.Clave.ToString)
                    Destino = DictionaryEstacionItem.Item(RegaItem.SiguienteEstacion.ToString)
                    'Create Flechas "entre cada estacion"
                    CrateConectorArrowNew(OrigenEstacion, Destino, 0, 0, 7)
                Next

                ' The tip-over tree layout repositions the shapes from their connectors, so
                ' creation coordinates only serve as a start. The title is added after the layout
                ' and FitToDrawing, so the layout does not move it from -150,-100.
                DiagramControl1.ApplyTipOverTreeLayout(TipOverDirection.LeftToRight, Nothing)
                DiagramControl1.FitToDrawing()
                Create_Text(ClaveCiclo, -150, -100, 2000, 50, estilo(stilo))
                Return DiagramControl1

            Else

                ' Without the file, arrows are placed by coordinates, each rule running from the
                ' top center of its source rectangle to the top center of its destination.
                For Each RegaItem As CLS_iCicloReglasInfo In ListReglasInfo
                    Dim xx As String() = DictionaryEstacionLocation.Item(RegaItem.ClaveEstacion).ToString.Split(",")
                    Dim x1 As Integer = Convert.ToInt32(xx(0))
                    Dim y1 As Integer = Convert.ToInt32(xx(1))
                    Dim xx2 As String() = DictionaryEstacionLocation.Item(RegaItem.ClaveEstacionDestino).ToString.Split(",")
                    Dim x2 As Integer = Convert.ToInt32(xx2(0))
                    Dim y2 As Integer = Convert.ToInt32(xx2(1))
                    Dim SPoint As DevExpress.Utils.PointFloat = New DevExpress.Utils.PointFloat(x1, y1)
                    Dim EPoint As DevExpress.Utils.PointFloat = New DevExpress.Utils.PointFloat(x2, y2)

                    ' Each rule raises its bend points 20 more than the last; for stations at y
                    ' 50, the first rule bends at y 30 and the second at y 10, keeping parallel
                    ' arrows apart.
                    locationy = locationy - 20
                    Dim Points(2) As PointFloat
                    Points = {New DevExpress.Utils.PointFloat(x1, y1 + locationy), New DevExpress.Utils.PointFloat(x2, y2 + locationy)}
                    Create_ConectorArrow(PROCNASA.Funciones.StringLimit(RegaItem.FilterString, 40, "..."), SPoint, EPoint, Points, estilo(stilo))
                Next

                locationy = 0
                ' Flagged stations, in descending order, are joined along the bottom edge (y plus
                ' the 100 height) to their SiguienteEstacion.
                For Each RegaItem As CLS_iCicloConfigEstacionesInfo In ListEstacionesInfo.FindAll(Function(x) x.CambiarOrden = True).OrderByDescending(Function(x) x.OrdenEstacion)
                    Dim xx As String() = DictionaryEstacionLocation.Item(RegaItem.Clave).ToString.Split(",")
                    Dim x1 As Integer = Convert.ToInt32(xx(0))
                    Dim y1 As Integer = Convert.ToInt32(xx(1)) + 100
                    Dim xx2 As String() = DictionaryEstacionLocation.Item(RegaItem.SiguienteEstacion).ToString.Split(",")
                    Dim x2 As Integer = Convert.ToInt32(xx2(0))
                    Dim y2 As Integer = Convert.ToInt32(xx2(1)) + 100
                    Dim SPoint As DevExpress.Utils.PointFloat = New DevExpress.Utils.PointFloat(x1, y1)
                    Dim EPoint As DevExpress.Utils.PointFloat = New DevExpress.Utils.PointFloat(x2, y2)

                    ' Bends drop 20 further per arrow; for stations at y 50 that gives 170, then
                    ' 190, and so on.
                    locationy = locationy + 20
                    Dim Points(2) As PointFloat
                    Points = {New DevExpress.Utils.PointFloat(x1, y1 + locationy), New DevExpress.Utils.PointFloat(x2, y2 + locationy)}
                    ' Style 7 is passed directly, so stilo does not advance here.
                    Create_ConectorArrow("", SPoint, EPoint, Points, 7)
                Next

                ' This branch applies no automatic layout and adds no title.
                DiagramControl1.FitToDrawing()

                Return DiagramControl1

            End If

        Catch EX As Exception
            Throw New Exception($"MOD_General.GetDiagram: {EX.Message}")
        End Try

    End Function

    ''' <summary>
    ''' Joins two existing items by their Items indexes with a right-angle connector, attached at
    ''' the given connection point indexes and labelled at its start with name. An index out of
    ''' range raises an error that is shown in a message box rather than thrown, so GetDiagram goes
    ''' on drawing the remaining arrows.
    ''' </summary>
    Public Sub CrateConectorArrowNew(ByVal ItemOrg As Integer, ByVal ItemDest As Integer, BeginItemPointIndexOrg As Integer, EndItemPointIndexDest As Integer, ByVal ArrowStyle As Integer, Optional name As String = "")
        Try
            'CrateConector from Item0 to Item1
            Dim conector = New DevExpress.XtraDiagram.DiagramConnector(ConnectorType.RightAngle) With {.ThemeStyleId = GetItemStyle(ArrowStyle), .BeginItem = DiagramControl1.Items(ItemOrg), .EndItem = DiagramControl1.Items(ItemDest), .BeginItemPointIndex = BeginItemPointIndexOrg, .EndItemPointIndex = EndItemPointIndexDest, .BeginLeftLabel = name}
            ArrowCount += 1
            DiagramControl1.Items.Add(conector)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a free-standing straight connector through the given begin, bend and end points, bound
    ''' to no shape, so it stays where placed; errors are shown, not thrown.
    ''' </summary>
    Public Sub Create_ConectorArrow(ByVal name As String, ByVal BeginPoint As PointFloat, ByVal EndPoint As PointFloat, ByVal Points As PointFloat(), ByVal ThemeStyle As Integer)
        Try

            Dim conector As DiagramConnector = New DiagramConnector(ConnectorType.Straight, BeginPoint, EndPoint, Points) With {.ThemeStyleId = GetItemStyle(ThemeStyle), .Content = name}
            DiagramControl1.Items.Add(conector)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Moves the next rectangle 250 to the right: 200 of width plus a 50 gap.
    ''' </summary>
    Public Sub AutoIncrementLocation()
        Try
            x_Location = x_Location + 250
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps 1 to 7 onto the Intense1 to Intense7 shape styles; any other value matches no Case,
    ''' nothing in the Select throws, and the function returns Nothing.
    ''' </summary>
    Public Function GetItemStyle(ByVal ThemeStyle As Integer) As DiagramItemStyleId
        Try
            Select Case ThemeStyle
                Case 1
                    Return DiagramShapeStyleId.Intense1
                Case 2
                    Return DiagramShapeStyleId.Intense2
                Case 3
                    Return DiagramShapeStyleId.Intense3
                Case 4
                    Return DiagramShapeStyleId.Intense4
                Case 5
                    Return DiagramShapeStyleId.Intense5
                Case 6
                    Return DiagramShapeStyleId.Intense6
                Case 7
                    Return DiagramShapeStyleId.Intense7
            End Select

        Catch ex As Exception
            Return DiagramShapeStyleId.Intense1
        End Try
    End Function

    ''' <summary>
    ''' Adds a station rectangle at the given position and then advances x_Location; GetDiagram
    ''' passes x_Location read before the call, which is why the stored positions match the shapes.
    ''' </summary>
    Public Sub Create_RectangleItem(ByVal Name As String, ByVal XLocation As Integer, ByVal YLocation As Integer, ByVal ItemWidth As Integer, ByVal ItemHeight As Integer, ByVal ThemeStyle As Integer)

        Try
            'CrateItem0
            Dim shapex As New DiagramShape(BasicShapes.Rectangle, XLocation, YLocation, ItemWidth, ItemHeight) With {.ThemeStyleId = GetItemStyle(ThemeStyle)}
            shapex.Content = Name
            RectangleCount = RectangleCount + 1
            DiagramControl1.Items.Add(shapex)
            AutoIncrementLocation()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns num, advancing stilo for values 0 to 6 and resetting it to 1 at 7. Called as
    ''' estilo(stilo), it yields 1, 2, ... 7, 1 in turn, since num is the value read before stilo
    ''' changes. The return type is Object, converted to Integer by the callers.
    ''' </summary>
    Private Function estilo(num As Integer)
        If num >= 0 And num <= 6 Then
            stilo = stilo + 1
        End If
        If num = 7 Then
            stilo = 1
            estilo = num
        Else
            estilo = num
        End If
    End Function

    ''' <summary>
    ''' Same shape as a station rectangle, but x_Location is left alone; GetDiagram uses it for the
    ''' title.
    ''' </summary>
    Public Sub Create_Text(ByVal Name As String, ByVal XLocation As Integer, ByVal YLocation As Integer, ByVal ItemWidth As Integer, ByVal ItemHeight As Integer, ByVal ThemeStyle As Integer)
        Try
            'CrateItem0
            Dim shapex As New DiagramShape(BasicShapes.Rectangle, XLocation, YLocation, ItemWidth, ItemHeight) With {.ThemeStyleId = GetItemStyle(ThemeStyle)}
            shapex.Content = Name
            DiagramControl1.Items.Add(shapex)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Extracts the service from the zip beside the executable into
    ''' InstallationRoute\AutorizaNETService, creating the folder if needed, then registers the
    ''' service with sc. A missing zip only produces a message.
    ''' </summary>
    Public Sub InstallService(ByVal InstallationRoute As String)
        Try
            Dim ServicePath As String = $"{Application.StartupPath}\{OrigiFile}"
            Dim InstallationRouteNew = $"{InstallationRoute}\{DestinationServiceFolder}"
            Dim KeyPath As String = $"{InstallationRouteNew}\Lorvavex.sys"
            Dim ExampleApp As String = $"{Application.StartupPath}\Lorvavex.sys"
            If IO.File.Exists($"{ServicePath}") Then

                If Not IO.Directory.Exists(InstallationRouteNew) Then
                    IO.Directory.CreateDirectory(InstallationRouteNew)
                End If

                ExtractZip(ServicePath, InstallationRouteNew)

                ' Copied only when absent, so an existing Lorvavex.sys in the install folder
                ' survives a reinstall while the other files are overwritten by the extraction.
                If Not IO.File.Exists(KeyPath) Then
                    IO.File.Copy(ExampleApp, KeyPath)
                End If


                Dim info As ProcessStartInfo = New ProcessStartInfo
                ' The runas verb asks Windows for elevation; if the user declines, Process.Start
                ' throws, and the error is rethrown with the InstallService prefix.
                info.Verb = "runas"
                info.FileName = "cmd.exe"
                ' binpath is quoted so an install path with spaces stays one argument; start=auto
                ' makes the service start with Windows.
                info.Arguments = $"/C sc create {ServiceName} binpath=""{InstallationRouteNew}\{ServiceExe}"" start=auto displayname={ServiceName}"
                Dim processStart = Diagnostics.Process.Start(info)

                ' The sc process runs on its own, so the check below only finds the service if sc
                ' finished within this second.
                Threading.Thread.Sleep(1000)

                If IsServiceInstalled(ServiceName) Then
                    MessageBox.Show($"Servicio instalado correctamente.", "Instalar", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    If MessageBox.Show("Desea iniciar el servicio?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then StartService()
                Else
                    MessageBox.Show($"El servicio no se a instalado correctamente.{vbNewLine}Favor de reintentar.", "Instalar", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Else
                MessageBox.Show($"No se encontro {ServiceExe} {vbNewLine}Reinstale AutorizaNET o actualice a una version mas actual.", "Instalar", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Throw New Exception($"InstallService: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' ServiceController does not look the service up when built; reading Status does, and throws
    ''' when no such service exists, so any exception counts as not installed.
    ''' </summary>
    Public Function IsServiceInstalled(ByVal ServiceName As String) As Boolean
        Try
            Dim sc As New ServiceController(ServiceName)
            Dim asd = sc.Status
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Starts the service through an elevated sc start without waiting for it; the outcome is not
    ''' reported back.
    ''' </summary>
    Public Sub StartService()
        Try
            If Not IsServiceInstalled(ServiceName) Then
                MessageBox.Show("El servicio de AutorizaNET no esta instalado en su sistema.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim info As ProcessStartInfo = New ProcessStartInfo
            info.Verb = "runas"
            info.FileName = "cmd.exe"
            info.Arguments = $"/C sc start {ServiceName}"
            Dim processStart = Diagnostics.Process.Start(info)
        Catch ex As Exception
            Throw New Exception($"StartService: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors StartService with sc stop, also not waited on.
    ''' </summary>
    Public Sub StopService()
        Try
            If Not IsServiceInstalled(ServiceName) Then
                MessageBox.Show("El servicio de AutorizaNET no esta instalado en su sistema.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim info As ProcessStartInfo = New ProcessStartInfo
            info.Verb = "runas"
            info.FileName = "cmd.exe"
            info.Arguments = $"/C sc stop {ServiceName}"
            Dim processStart = Diagnostics.Process.Start(info)
        Catch ex As Exception
            Throw New Exception($"StopService: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the zip with DotNetZip and extracts every entry into the target, replacing existing
    ''' files without asking.
    ''' </summary>
    Public Sub ExtractZip(ByVal ServicePath As String, ByVal InstallationRouteNew As String)
        Try
            Dim objZip As New Ionic.Zip.ZipFile
            objZip = Ionic.Zip.ZipFile.Read(ServicePath)
            objZip.ExtractAll(InstallationRouteNew, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
        Catch ex As Exception
            Throw New Exception($"ExtractZip: {ex.Message}")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the book picker and, on OK with an id above 0, writes the id to Sender.Tag and the
    ''' name to Sender.Text. Sender is late bound, so it must expose Tag and Text; errors are shown,
    ''' not thrown.
    ''' </summary>
    Public Sub BookHelp(ByRef Sender As Object)
        Try
            Using GB As New SelectBookForm
                If GB.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If GB.SelectedBookId > 0 Then
                        Sender.Tag = GB.SelectedBookId
                        Sender.Text = GB.SelectedBookName
                    End If
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show($"BookHelp: {ex.Message}", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

End Module
End Namespace

' Builds and refreshes the inbox form's ribbon and navigation bar for the active authorization
' cycle. CreateButtonProcess and CreateButtonProcessGroup turn button descriptors into large
' ribbon buttons. Each icon is read from disk or downloaded into a shared image collection, and
' clicks are routed to the form's click handlers. ExecGroup and UpdateControls select or relabel
' navigation items from section and cycle data, then call ButtonProcessGeneral and
' ButtonProcessGroup for the cycle; UpdateControls also starts BuzonBAL first. Each helper
' rethrows failures as a new Exception carrying only the method name and the original message,
' without the inner exception.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects.Procesos

Namespace Buzon
Partial Public Class DocumentInboxForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm


#Region "Atributos"
#End Region



#Region "Procedimientos"


    ''' <summary>
    ''' Adds one large button per descriptor whose Id is positive and whose ProgramSectionName
    ''' equals the MODULE01_DESCRIPTION enum name; every other descriptor is skipped. The counter i
    ''' counts only added buttons, and the group is hidden when it stays zero. A null or empty list
    ''' leaves the group's visibility untouched.
    ''' </summary>
    Private Sub CreateButtonProcess(ProcessRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup, LargeImageCollection As DevExpress.Utils.ImageCollection, ProcessList As List(Of CLS_ButtonInfo))
        Try
            If ProcessList IsNot Nothing AndAlso ProcessList.Count > 0 Then
                Dim BookBAL = New CLS_Button()
                If ProcessList IsNot Nothing AndAlso ProcessList.Count > 0 Then
                    ProcessRibbonPageGroup.Visible = True
                    Dim i As Integer = 0
                    For Each ProcessItem In ProcessList
                        If ProcessItem IsNot Nothing AndAlso ProcessItem.Id > 0 Then
                            If ProcessItem.ProgramSectionName = CLS_ButtonInfo.eSectionProgramName.MODULE01_DESCRIPTION.ToString() Then
                                Dim item_button = ProcessItem
                                Dim CommandButtonItem As New DevExpress.XtraBars.BarButtonItem()
                                ' The count is taken before loading so that the check below can
                                ' tell whether this descriptor actually contributed an image; an
                                ' empty or missing download leaves the count unchanged.
                                Dim ImageCountBefore As Integer = LargeImageCollection.Images.Count
                                ' File.Exists returns False for an empty or null path as well, so
                                ' such descriptors also go to the download by Id.
                                If Not IO.File.Exists(item_button.IconPath) Then
                                    Dim ImageFileBuffer = BookBAL.DownloadIconImageFile(item_button.Id)
                                    If ImageFileBuffer IsNot Nothing AndAlso ImageFileBuffer.Length > 0 Then
                                        ' Image.FromStream needs its stream to stay open for the
                                        ' image's lifetime, which is why the MemoryStream is left
                                        ' undisposed here.
                                        LargeImageCollection.AddImage(Image.FromStream(New IO.MemoryStream(ImageFileBuffer)))
                                    End If
                                Else
                                    ' Image.FromFile keeps the file locked until the image is
                                    ' disposed.
                                    LargeImageCollection.AddImage(Image.FromFile(item_button.IconPath))
                                End If

                                With CommandButtonItem
                                    .Caption = item_button.Prompt
                                    .Description = item_button.Description
                                    ' Names restart at Button0 on each call and follow i, not the
                                    ' list position; with three descriptors where the second is
                                    ' filtered out, the buttons are Button0 and Button1.
                                    .Name = (("Button" + i.ToString()))
                                    If String.IsNullOrEmpty(item_button.IconPath) OrElse LargeImageCollection.Images.Count = ImageCountBefore Then
                                        ' An empty IconPath, or an icon that added no image, uses the fixed image at index 5, so
                                        ' the collection must already hold at least six images.
                                        .ImageIndex = 5
                                    Else
                                        ' The new icon is always the last image: a collection of 6
                                        ' grows to 7, so the button uses index 6.
                                        .ImageIndex = (LargeImageCollection.Images.Count - 1)
                                    End If
                                    .Tag = item_button
                                    ' A disabled descriptor still gets a hidden button and still
                                    ' counts toward i, so the group stays visible even if every
                                    ' button is hidden.
                                    .Visibility = (If(item_button.Enabled, DevExpress.XtraBars.BarItemVisibility.Always, DevExpress.XtraBars.BarItemVisibility.Never))
                                    .RibbonStyle = (DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large)
                                End With
                                ProcessRibbonPageGroup.ItemLinks.Add(CommandButtonItem)
                                ' Each call creates fresh BarButtonItems and appends their links;
                                ' nothing here removes links added by earlier calls.
                                AddHandler CommandButtonItem.ItemClick, AddressOf Me.ProcessGeneralButtonItem_ItemClick
                                i = i + 1
                            End If
                        End If
                    Next
                    If i = 0 Then
                        ProcessRibbonPageGroup.Visible = False
                    End If
                Else
                    ProcessRibbonPageGroup.Visible = False
                End If
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CreateButtonProcessGeneral: {0}", ex.Message))
        End Try
    End Sub


    ''' <summary>
    ''' Same construction as CreateButtonProcess, but for cycle group processes. It accepts
    ''' descriptors whose Seccion is the General or Generado enum name and reads Nombre, Descripcion
    ''' and eIconPath. Clicks go to ProcessGroupButtonItem_ItemClick.
    ''' </summary>
    Private Sub CreateButtonProcessGroup(ProcessRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup, LargeImageCollection As DevExpress.Utils.ImageCollection, ProcessList As List(Of CLS_iCicloGrupoProcesoInfo))
        Try
            If ProcessList IsNot Nothing AndAlso ProcessList.Count > 0 Then
                Dim BookBAL = New CLS_Button()
                If ProcessList IsNot Nothing AndAlso ProcessList.Count > 0 Then
                    ProcessRibbonPageGroup.Visible = True
                    Dim i As Integer = 0
                    For Each ProcessItem In ProcessList
                        If ProcessItem IsNot Nothing AndAlso ProcessItem.Id > 0 Then
                            ' Or, unlike OrElse, evaluates both string comparisons; either match
                            ' admits the descriptor.
                            If ProcessItem.Seccion = CLS_EnumInfo.SeccionProceso.General.ToString() Or ProcessItem.Seccion = CLS_EnumInfo.SeccionProceso.Generado.ToString() Then
                                Dim item_button = ProcessItem
                                Dim CommandButtonItem As New DevExpress.XtraBars.BarButtonItem()
                                Dim ImageCountBefore As Integer = LargeImageCollection.Images.Count
                                If Not IO.File.Exists(item_button.eIconPath) Then
                                    Dim ImageFileBuffer = BookBAL.DownloadIconImageFile(item_button.Id)
                                    If ImageFileBuffer IsNot Nothing AndAlso ImageFileBuffer.Length > 0 Then
                                        LargeImageCollection.AddImage(Image.FromStream(New IO.MemoryStream(ImageFileBuffer)))
                                    End If
                                Else
                                    LargeImageCollection.AddImage(Image.FromFile(item_button.eIconPath))
                                End If

                                With CommandButtonItem
                                    .Caption = item_button.Nombre
                                    .Description = item_button.Descripcion
                                    .Name = (("Button" + i.ToString()))
                                    ' Uses the same index-5 fallback as CreateButtonProcess when
                                    ' no image was added for this descriptor.
                                    If String.IsNullOrEmpty(item_button.eIconPath) OrElse LargeImageCollection.Images.Count = ImageCountBefore Then
                                        .ImageIndex = 5
                                    Else
                                        .ImageIndex = (LargeImageCollection.Images.Count - 1)
                                    End If
                                    .Tag = item_button
                                    ' Every button built here starts hidden, whatever the
                                    ' descriptor holds.
                                    .Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                                    .RibbonStyle = (DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large)
                                End With
                                ProcessRibbonPageGroup.ItemLinks.Add(CommandButtonItem)
                                AddHandler CommandButtonItem.ItemClick, AddressOf Me.ProcessGroupButtonItem_ItemClick
                                i = i + 1
                            End If
                        End If
                    Next
                    If i = 0 Then
                        ProcessRibbonPageGroup.Visible = False
                    End If
                End If
                ProcessRibbonPageGroup.Visible = False
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("CreateButtonProcessGroup: {0}", ex.Message))
        End Try
    End Sub


    ''' <summary>
    ''' Selects and clicks the navigation item for the given section inside the group named
    ''' CicloActivo, then refreshes both process button sets for ClaveCiclo. The group is chosen by
    ''' CicloActivo while the buttons use ClaveCiclo, so callers pass matching values when both must
    ''' refer to the same cycle.
    ''' </summary>
    Private Sub ExecGroup(ClaveCiclo As String, Seccion As CLS_EnumInfo.Seccion, BookId As Integer, TituloGrid As String)
        Try
            Dim Sufijo = ""
            For Each xGroup In navBar.Groups.Where(Function(x) x.Name = CicloActivo)
                ' Items belong to a group by having their Tag equal the group name; Tag is an
                ' Object, so this = is a late-bound comparison.
                For Each xItem In xGroup.NavBar.Items.Where(Function(x) x.Tag = xGroup.Name)
                    ' BookSection and DescripcionSection both map to CAPTUREONLY; a section not
                    ' listed keeps Sufijo as it was, initially empty.
                    If Seccion = CLS_EnumInfo.Seccion.BookSection Or Seccion = CLS_EnumInfo.Seccion.DescripcionSection Then
                        Sufijo = CLS_EnumInfo.SufijosResumen.CAPTUREONLY.ToString().ToUpper()
                    ElseIf Seccion = CLS_EnumInfo.Seccion.DimensionSection Then
                        Sufijo = CLS_EnumInfo.SufijosResumen.MEASUREONLY.ToString().ToUpper()
                    ElseIf Seccion = CLS_EnumInfo.Seccion.FotografiaSection Then
                        Sufijo = CLS_EnumInfo.SufijosResumen.PICTUREONLY.ToString().ToUpper()
                    ElseIf Seccion = CLS_EnumInfo.Seccion.GeneralSection Then
                        Sufijo = CLS_EnumInfo.SufijosResumen.GENERAL.ToString().ToUpper()
                    ElseIf Seccion = CLS_EnumInfo.Seccion.NomenclaturaSection Then
                        Sufijo = CLS_EnumInfo.SufijosResumen.RESUMEONLY.ToString().ToUpper()
                    End If
                    ' For DimensionSection, Sufijo is "MEASUREONLY", so only the item named
                    ' MEASUREONLY is clicked and selected.
                    If xItem.Name = Sufijo Then
                        xItem.NavBar.Select()
                        ' The click is raised before the link is marked as auto-selectable and
                        ' assigned as SelectedLink, so click handlers run while the previous link
                        ' is still selected.
                        xItem.Links(0).PerformClick()
                        xItem.NavBar.SelectLinkOnPress = True
                        xItem.Links(0).AllowAutoSelect = True
                        Me.navBar.SelectedLink = (xItem.Links(0))
                    End If
                Next
            Next
            ' Buttons are rebuilt only after navigation completes, and only when no exception
            ' occurred above.
            ButtonProcessGeneral(ClaveCiclo)
            ButtonProcessGroup(ClaveCiclo)
        Catch ex As Exception
            Throw New Exception(String.Format("ExecGroup: {0}", ex.Message))
        End Try
    End Sub


    ''' <summary>
    ''' Relabels the navigation bar from dtRes, then starts the inbox for CicloActivo. Each group
    ''' takes its caption and BookId from its TIPO 'C' row. Each item tagged with that group takes
    ''' its caption from the row whose TIPO equals the item's name. For the active cycle, the item
    ''' matching the selected section supplies the grid title.
    ''' </summary>
    Private Sub UpdateControls(navBar As DevExpress.XtraNavBar.NavBarControl, ByVal dtRes As DataTable)
        Try
            Dim cicloBAL = New CLS_iCicloAutorizacionesBAL()
            Dim cicloInfo As CLS_iCicloAutorizacionesInfo = Nothing
            Dim CicloGroup = CicloActivo, CicloItemName = "OSCURESCATALOGOS"
            Dim NavBarGI As New DevExpress.XtraNavBar.NavBarGroup()
            Dim NavBarII As New DevExpress.XtraNavBar.NavBarItem()
            Dim TituloGrid = "", Permisos = ""
            For Each i As DevExpress.XtraNavBar.NavBarGroup In navBar.Groups
                ' Rows are filtered by the group's name and type 'C' and sorted by ID; a group
                ' with no such row is left unchanged.
                For Each dr In dtRes.Select(String.Format("CLAVE_CICLO='{0}' AND TIPO = 'C'", i.Name), "ID")
                    With dr
                        If dr("TIPO").ToString().Trim() = "C" Then
                            If i.Name = dr("CLAVE_CICLO").ToString().Trim() Then
                                i.Name = dr("CLAVE_CICLO").ToString().Trim()
                                i.Caption = dr("COMPONENTE").ToString()
                                i.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
                                i.Tag = (dr("BOOKID").ToString())
                            End If

                            ' NavBar.Items spans the whole control, so the Tag filter is what
                            ' limits this loop to the current group's items.
                            For Each item As DevExpress.XtraNavBar.NavBarItem In i.NavBar.Items.Where(Function(x) x.Tag = i.Name)
                                ' Only the first row by ID is used when several rows share the
                                ' cycle and type.
                                Dim drIsSelect = dtRes.Select(String.Format("CLAVE_CICLO='{0}' AND TIPO = '{1}'", dr("CLAVE_CICLO").ToString(), item.Name), "ID")
                                If drIsSelect IsNot Nothing AndAlso drIsSelect.Count > 0 Then
                                    If item.Name = drIsSelect(0)("TIPO").ToString().Trim() Then
                                        item.Name = drIsSelect(0)("TIPO").ToString().Trim()
                                        item.Tag = (drIsSelect(0)("CLAVE_CICLO").ToString().Trim())
                                        item.Caption = drIsSelect(0)("COMPONENTE").ToString()
                                        item.AppearancePressed.BackColor = Drawing.Color.AliceBlue

                                        If drIsSelect(0)("CLAVE_CICLO").ToString().Trim() = CicloActivo Then
                                            ' Unlike ExecGroup, BookSection and
                                            ' NomenclaturaSection are not mapped here; for those,
                                            ' Permisos keeps its previous value, initially empty.
                                            If SeccionSeleccionada = CLS_EnumInfo.Seccion.DescripcionSection Then
                                                Permisos = CLS_EnumInfo.SufijosResumen.CAPTUREONLY.ToString().ToUpper()
                                            ElseIf SeccionSeleccionada = CLS_EnumInfo.Seccion.DimensionSection Then
                                                Permisos = CLS_EnumInfo.SufijosResumen.MEASUREONLY.ToString().ToUpper()
                                            ElseIf SeccionSeleccionada = CLS_EnumInfo.Seccion.FotografiaSection Then
                                                Permisos = CLS_EnumInfo.SufijosResumen.PICTUREONLY.ToString().ToUpper()
                                            ElseIf SeccionSeleccionada = CLS_EnumInfo.Seccion.GeneralSection Then
                                                Permisos = CLS_EnumInfo.SufijosResumen.GENERAL.ToString().ToUpper()
                                            End If
                                            ' With FotografiaSection and a TIPO of "pictureonly ",
                                            ' upper-casing and trimming give "PICTUREONLY", which
                                            ' matches, so that row's COMPONENTE becomes the title.
                                            If drIsSelect(0)("TIPO").ToString().ToUpper().Trim() = Permisos Then
                                                ' When several items match, the last one visited
                                                ' wins.
                                                TituloGrid = drIsSelect(0)("COMPONENTE").ToString()
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                Next
            Next
            ' If no cycle record is found, the inbox is not started and the buttons are not
            ' rebuilt.
            cicloInfo = cicloBAL.GetEntityObjectByClaveCiclo(CicloActivo)
            If cicloInfo IsNot Nothing Then

                ' The three mode flags are set before Start, so Start runs interactively with the
                ' form and without server 0.
                BuzonBAL.SetIsAuto(False)
                BuzonBAL.SetWithForm(True)
                BuzonBAL.SetWithServer0(False)
                ' The grid title has two lines: "CICLO: " plus the cycle name, then TituloGrid,
                ' which stays empty when no item matched.
                BuzonBAL.Start(CicloActivo, SeccionSeleccionada, cicloInfo.BookId, $"CICLO: {cicloInfo.Nombre}{vbCrLf}{TituloGrid}", Supervisor)
                ButtonProcessGeneral(CicloActivo)
                ButtonProcessGroup(CicloActivo)
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("UpdateControls: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Selects the rows for CLAVECICLO from tables 1 through 4 of dsSeccion, so the data set must
    ''' hold at least five tables or the lookup throws. The counts are not used, and every path that
    ''' does not throw returns the Boolean default, False.
    ''' </summary>
    Private Function ValidateRowCycle(CLAVECICLO As String) As Boolean
        Try
            If dsSeccion IsNot Nothing Then
                Dim drD = dsSeccion.Tables(1).Select(String.Format("CLAVECICLO='{0}'", CLAVECICLO))
                If drD IsNot Nothing Then Dim a = drD.Count
                Dim drDI = dsSeccion.Tables(2).Select(String.Format("CLAVECICLO='{0}'", CLAVECICLO))
                If drDI IsNot Nothing Then Dim a = drDI.Count
                Dim drR = dsSeccion.Tables(3).Select(String.Format("CLAVECICLO='{0}'", CLAVECICLO))
                If drR IsNot Nothing Then Dim a = drR.Count
                Dim drI = dsSeccion.Tables(4).Select(String.Format("CLAVECICLO='{0}'", CLAVECICLO))
                If drI IsNot Nothing Then Dim a = drD.Count
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("ValidateRowCycle: {0}", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Returns the first MDI child of the parent form with the given Name and a Tag equal to Tag,
    ''' or Nothing when none matches or there are no children. Me.ParentForm is dereferenced, so
    ''' this form must be hosted inside a parent. The Tag test is a late-bound Object comparison.
    ''' </summary>
    Private Function ExistsChild(FormName As String, Tag As Object) As Form
        Dim Resp As Form
        If Me.ParentForm.MdiChildren.Length > 0 Then
            Resp = Me.ParentForm.MdiChildren.FirstOrDefault(Function(x) x.Name = FormName AndAlso x.Tag = Tag)
        Else
            Resp = Nothing
        End If
        Return Resp
    End Function
#End Region

#Region "Funciones"
    ''' <summary>
    ''' Builds a new fixed process descriptor on every call. Its ISAUTO True and FORM False differ
    ''' from the flags UpdateControls sets on BuzonBAL before Start. Any failure is shown in a
    ''' message box, and the function then returns Nothing.
    ''' </summary>
    Public Function GetProcess() As CLS_LorvavexProcess_Info
        Try

            Return New CLS_LorvavexProcess_Info() With {.Id = 1, .PROCESSID = "f3f4b60f-d98b-4697-9b32-9579acb8d9d1", .MODULE = "AutorizaNET",
                                                    .NAME = "Ciclo de Autorizaciones", .DESCRIPTION = "Buzon de ciclo de autorizacion", .ISAUTO = True, .SERVER0 = False, .FORM = False,
                                                    .SERVER0IP = "localhost", .SERVER0PORT = 3578}
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function
#End Region

End Class
End Namespace

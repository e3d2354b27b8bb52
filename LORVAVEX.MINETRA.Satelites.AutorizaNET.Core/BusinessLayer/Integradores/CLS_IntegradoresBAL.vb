' Makes sure each finalized authorization cycle has a generic integrator configuration and its
' supporting records in the eBook internal books. GetOrCreateIntegratorGeneric derives its keys
' from the cycle key and then gets or creates, in turn, the configuration, a subset, the ARCHIVOS
' page with its NUM_DOC field relation, and a default layout. All of these records are tied
' together by the INTEGRATOR_ key. CheckIntegrator runs that method for every finalized cycle,
' using the cycle's digital document book as the origin.
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects

Namespace BusinessLayer.Integradores
    Public Class CLS_IntegradoresBAL
        Public Const CodeIntegratorGeneric As String = "INTEGRATOR_"
        Public Const PageNameDigitalizador As String = "ARCHIVOS"

        ''' <summary>
        ''' Returns the cycle's integrator configuration, either existing or newly saved, or Nothing
        ''' when none exists and BookOrigen has no id above zero; in that case no subset, page or
        ''' layout is created.
        ''' </summary>
        Public Function GetOrCreateIntegratorGeneric(ClaveCiclo As String, NombreCiclo As String, BookOrigen As String) As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorConfig_Info
            Try
                Dim lIntegratorConfigBAL As New InternalBooks.CLS_IntegratorConfig_BAL
                Dim lIntegratorConfigPageBAL As New InternalBooks.CLS_IntegratorPage_BAL
                Dim lIntegratorSubsetBAL As New InternalBooks.CLS_IntegratorSubset_BAL
                Dim lReportesBAL As New Reportes.CLS_ReportesBAL
                ' For ClaveCiclo "C01" the keys are "INTEGRATOR_C01" and "SUBSET_C01"; the first
                ' links the configuration, subset, page and layout together.
                Dim lCillloKey As String = $"{CodeIntegratorGeneric}{ClaveCiclo}"
                Dim lSubsetKey As String = $"SUBSET_{ClaveCiclo}"
                Dim fObjIntegratorConfig As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorConfig_Info = lIntegratorConfigBAL.GetIntegratorConfig(lCillloKey)
                ' The book id is looked up even when the configuration already exists, but it is
                ' only checked on the create path.
                Dim lBookId As Integer = New CLS_Book().GetId(BookOrigen)

                If fObjIntegratorConfig Is Nothing Then
                    If lBookId <= 0 Then
                        Return Nothing
                    End If

                    If fObjIntegratorConfig Is Nothing Then
                        fObjIntegratorConfig = New CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorConfig_Info
                    End If

                    fObjIntegratorConfig.Key = lCillloKey
                    fObjIntegratorConfig.Name = $"Ciclo Autorizacion {NombreCiclo} [{ClaveCiclo}]"
                    fObjIntegratorConfig.BookName = BookOrigen
                    fObjIntegratorConfig.Description = $"Integrador ciclo {NombreCiclo}"

                    ' The id returned by Save is written back into the object that the method
                    ' finally returns.
                    fObjIntegratorConfig.Id = lIntegratorConfigBAL.Save(fObjIntegratorConfig)
                End If

                ' From here on every step runs whether the configuration was found or just
                ' created.
                Dim lObjIntegratorSubset As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorSubset_Info = lIntegratorSubsetBAL.GetSubset(lCillloKey, lSubsetKey)

                If lObjIntegratorSubset Is Nothing Then
                    lObjIntegratorSubset = New CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorSubset_Info

                    lObjIntegratorSubset.ConfigurationKey = lCillloKey
                    lObjIntegratorSubset.SubsetName = $"Documentos_D ciclo {NombreCiclo} [{ClaveCiclo}]"
                    lObjIntegratorSubset.SubsetKey = lSubsetKey

                    lIntegratorSubsetBAL.Save(lObjIntegratorSubset)
                End If

                Dim lObjIntegratorPage As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorPage_Info = lIntegratorConfigPageBAL.GetPage(lCillloKey, PageNameDigitalizador)

                ' This NUM_DOC to @DOCUMENTOID relation is attached to new pages and added to
                ' existing pages that lack it.
                Dim lFieldsRelations As New InternalBooks.CLS_IntegratorPage_Info.CLS_FieldRelation_Info
                lFieldsRelations.ParentFieldName = "NUM_DOC"
                lFieldsRelations.FieldName = "@DOCUMENTOID"

                If lObjIntegratorPage Is Nothing Then
                    lObjIntegratorPage = New CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorPage_Info

                    Dim lReportKey As String = $"GetDocumentosAdjuntos_{ClaveCiclo}"

                    lObjIntegratorPage.ConfigurationKey = lCillloKey
                    lObjIntegratorPage.Name = PageNameDigitalizador
                    lObjIntegratorPage.Description = $"Documentos digitalizados ciclo {ClaveCiclo}"
                    ' For "C01" the page points at book iCicloDocumentosAdjuntos_C01 and report
                    ' GetDocumentosAdjuntos_C01, and it is shown as a multimedia control.
                    lObjIntegratorPage.BookName = $"iCicloDocumentosAdjuntos_{ClaveCiclo}"
                    lObjIntegratorPage.ViewKey = ""
                    lObjIntegratorPage.OrderIndex = 0
                    lObjIntegratorPage.PageType = CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_IntegratorPage_Info.ePageType.ePageType_MultimediaControl
                    lObjIntegratorPage.ReportKey = lReportKey

                    lObjIntegratorPage.FieldsRelations = New List(Of InternalBooks.CLS_IntegratorPage_Info.CLS_FieldRelation_Info)
                    lObjIntegratorPage.FieldsRelations.Add(lFieldsRelations)
                    lIntegratorConfigPageBAL.Save(lObjIntegratorPage)
                Else
                    With lObjIntegratorPage
                        If .FieldsRelations Is Nothing Then
                            .FieldsRelations = New List(Of InternalBooks.CLS_IntegratorPage_Info.CLS_FieldRelation_Info)
                            .FieldsRelations.Add(lFieldsRelations)
                        Else
                            ' Finds any relation whose trimmed FieldName equals @DOCUMENTOID
                            ' ignoring case; relations with a blank FieldName never match, so they
                            ' do not block the add.
                            Dim lFieldsRelationsFind As InternalBooks.CLS_IntegratorPage_Info.CLS_FieldRelation_Info = lObjIntegratorPage.FieldsRelations.Find(
                                    Function(x)
                                        Return Not String.IsNullOrWhiteSpace(lFieldsRelations.FieldName) _
                                                AndAlso Not String.IsNullOrWhiteSpace(x.FieldName) _
                                                AndAlso x.FieldName.Trim().Equals(lFieldsRelations.FieldName, StringComparison.OrdinalIgnoreCase)
                                    End Function)

                            If lFieldsRelationsFind Is Nothing Then
                                .FieldsRelations.Add(lFieldsRelations)
                            End If
                        End If

                        ' An existing page is saved again even when no relation was added.
                        lIntegratorConfigPageBAL.Save(lObjIntegratorPage)
                    End With
                End If

                Dim lLayoutBAL As New InternalBooks.CLS_eControlLayout_BAL
                ' The default layout is looked up by form name, layout name and the integrator
                ' key, so each cycle gets its own layout entry.
                Dim lNewLayoutConfig As CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_eControlLayout_Info = lLayoutBAL.GetDefaultLayout("xCFC200010", "GeneralLayoutControl", lCillloKey)

                If lNewLayoutConfig Is Nothing Then
                    lNewLayoutConfig = New CoreFoundation.eBOOK.EntityObjects.InternalBooks.CLS_eControlLayout_Info
                    lNewLayoutConfig.FormName = "xCFC200010"
                    lNewLayoutConfig.LayoutName = "GeneralLayoutControl"
                    lNewLayoutConfig.ExtraKey = lCillloKey
                    lNewLayoutConfig.IsDefault = True

                    lLayoutBAL.SaveDefaultLayout(lNewLayoutConfig)
                End If

                Return fObjIntegratorConfig
            Catch ex As Exception
                Throw New Exception($"GetOrCreateIntegratorGeneric: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Calls GetOrCreateIntegratorGeneric for each finalized cycle, passing Clave, Nombre and
        ''' DocumentoDigital; results, including Nothing, are ignored.
        ''' </summary>
        Public Sub CheckIntegrator()
            Try
                Dim lCicloAutorizacionesBAL As New BusinessLayer.CLS_iCicloAutorizacionesBAL
                Dim lCiclosAutorizacion As List(Of EntityObjects.CLS_iCicloAutorizacionesInfo) = lCicloAutorizacionesBAL.GetEntityObjectList

                If lCiclosAutorizacion IsNot Nothing Then
                    For Each lCicloItem As EntityObjects.CLS_iCicloAutorizacionesInfo In lCiclosAutorizacion
                        If lCicloItem.Finalizado Then
                            GetOrCreateIntegratorGeneric(lCicloItem.Clave, lCicloItem.Nombre, lCicloItem.DocumentoDigital)
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Errors surface with the prefix CLS_SubconjuntosBAL.CheckSubsets followed by the
                ' inner prefixed message, and the first error stops processing of later cycles.
                Throw New Exception($"CLS_SubconjuntosBAL.CheckSubsets: {ex.Message}")
            End Try
        End Sub

    End Class
End Namespace

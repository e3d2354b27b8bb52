' Ensures that named template filters exist in the eBook filter store for authorization cycles,
' returning an existing filter's id or building and saving a new one. Each GetOrCreate method
' follows the same path: it reads the template id of a fixed book and looks filters up by a
' description. If a match exists, it returns the first match's FilterId. Otherwise it fills the
' same CLS_TemplateFilters object with a selection string plus one detail row per condition and
' then calls Save. The station, group and user filters are per cycle, their description being a
' prefix constant followed by the cycle key, while the document filter is one shared filter.
' CheckFilter drives the three per-cycle methods for every finalized cycle.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataAccessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace BusinessLayer.Filtros
    ''' <summary>
    ''' Holds no instance state, since each call creates its own book and filter objects, so the
    ''' methods can be called in any order.
    ''' </summary>
    Public Class CLS_FiltrosBAL
        ''' <summary>
        ''' Description prefix for a cycle's station filter; GetOrCreateFilterStation appends the
        ''' cycle key, so cycle "C01" gets "Estaciones_C01".
        ''' </summary>
        Public Const StationsFilter As String = "Estaciones_"
        ''' <summary>
        ''' Fixed description of the one document filter shared by all cycles; unlike the other
        ''' constants, no cycle key is appended to it.
        ''' </summary>
        Public Const DigitalDocumentsFilter As String = "DocumentoId Bitacora"
        ''' <summary>
        ''' Description prefix for a cycle's group filter; for cycle "C01" the description is
        ''' "Grupos_C01".
        ''' </summary>
        Public Const GroupsFilter As String = "Grupos_"
        ''' <summary>
        ''' Description prefix for a cycle's user filter; for cycle "C01" the description is
        ''' "Usuarios_C01".
        ''' </summary>
        Public Const UsersFilter As String = "Usuarios_"

        ''' <summary>
        ''' Returns the id of the shared document filter on the iCicloBitacora book, creating and
        ''' saving it when the lookup finds nothing.
        ''' </summary>
        Public Function GetOrCreateFilterBitacora() As Integer
            Try
                Dim lBookBal As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                Dim lFilterKey As Integer
                Dim lFilterDocumentoId As New CLS_TemplateFilters_Detail
                Dim lFilterNumDoc As New CLS_TemplateFilters_Detail
                ' The book lookup runs before the search, so a failure here aborts the call even
                ' when the filter already exists, although TemplateId is only used on the create
                ' path.
                Dim lTemplateId As Integer = lBookBal.GetBook("iCicloBitacora").TemplateId
                Dim lEventsFilters As New CLS_TemplateFilters

                lEventsFilters.FilterDescription = DigitalDocumentsFilter

                ' At this point only FilterDescription has been assigned on the search object;
                ' TemplateId, selection and detail rows still hold their defaults.
                Dim lLstFilters As List(Of CLS_TemplateFilters) = CLS_TemplateFilters.FindBy(lEventsFilters)

                ' A Nothing result and an empty list both lead to creation; when several filters
                ' match, only the first one's FilterId is returned.
                If lLstFilters IsNot Nothing AndAlso lLstFilters.Count > 0 Then
                    Return lLstFilters(0).FilterId
                Else
                    ' The search object is reused as the record to save, so its description is set
                    ' again to the same value before the remaining fields are filled.
                    lEventsFilters.FilterDescription = DigitalDocumentsFilter
                    lEventsFilters.TemplateId = lTemplateId
                    ' Produces "[DocumentoId] = @ftro1 AND [NUM_DOC] > 0": the document id comes
                    ' from the @ftro1 variable, while the NUM_DOC bound is written literally into
                    ' the text.
                    lEventsFilters.FilterSelection = String.Format("[{0}] = @ftro1 AND [NUM_DOC] > 0", "DocumentoId")
                    lEventsFilters.FilterCollection = New List(Of CLS_TemplateFilters_Detail)

                    ' Only this row is flagged Ask, with a default value of "0", making it the one
                    ' input of the filter.
                    With lFilterDocumentoId
                        .VariableName = "@ftro1"
                        .Concatena = "Y"
                        .FieldName = "DocumentoId"
                        .FieldDescription = "DocumentoId"
                        .FieldBookType = "NUMERO"
                        .SectionType = "E"
                        .Operator = "="
                        .DefValue = "0"
                        .Ask = True
                    End With

                    ' Describes the NUM_DOC > 0 condition that is already fixed in
                    ' FilterSelection; unlike the DocumentoId row it is not flagged Ask.
                    With lFilterNumDoc
                        .VariableName = "@ftro1"
                        .Concatena = "Y"
                        .FieldName = "NUM_DOC"
                        .FieldDescription = "NUM_DOC"
                        .FieldBookType = "NUMERO"
                        .SectionType = "E"
                        .Operator = ">"
                        .DefValue = "0"
                        .Ask = False
                    End With

                    ' Detail rows are added in the same order as their conditions appear in the
                    ' selection string.
                    lEventsFilters.FilterCollection.Add(lFilterDocumentoId)
                    lEventsFilters.FilterCollection.Add(lFilterNumDoc)
                    ' Whatever Save returns becomes the method's result on the create path, in
                    ' place of an existing FilterId.
                    lFilterKey = lEventsFilters.Save
                End If
                Return lFilterKey
            Catch ex As Exception
                ' Rethrows with the method name prefixed to the message; only ex.Message is
                ' carried over, not the original exception object.
                Throw New Exception(String.Format("CLS_FiltrosBAL.GetOrCreateFilterBitacora: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the id of a cycle's station filter on the iCicloConfigEstaciones book, creating
        ''' it when the lookup for "Estaciones_" plus the key finds nothing.
        ''' </summary>
        Public Function GetOrCreateFilterStation(ClaveCiclo As String) As Integer
            Try
                Dim lBookBal As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                Dim lFilterKey As Integer
                Dim lFilterClaveCicloEstacion As New CLS_TemplateFilters_Detail
                Dim lFilterClave As New CLS_TemplateFilters_Detail
                Dim lFilterClaveFin As New CLS_TemplateFilters_Detail
                Dim lTemplateId As Integer = lBookBal.GetBook("iCicloConfigEstaciones").TemplateId
                Dim lEventsFilters As New CLS_TemplateFilters

                ' A Nothing key formats as an empty string, so the description becomes the bare
                ' prefix "Estaciones_".
                lEventsFilters.FilterDescription = String.Format("{0}{1}", StationsFilter, ClaveCiclo)

                Dim lLstFilters As List(Of CLS_TemplateFilters) = CLS_TemplateFilters.FindBy(lEventsFilters)

                If lLstFilters IsNot Nothing AndAlso lLstFilters.Count > 0 Then
                    Return lLstFilters(0).FilterId
                Else
                    lEventsFilters.FilterDescription = String.Format("{0}{1}", StationsFilter, ClaveCiclo)
                    lEventsFilters.TemplateId = lTemplateId
                    ' For ClaveCiclo "C01" this yields [ClaveCicloEstacion] = 'C01' AND
                    ' [Clave]<>'EST-INICIO' AND [Clave]<>'EST-FIN'; single quotes in the key are
                    ' doubled, so "A'B" is written as 'A''B', and Nothing becomes ''.
                    lEventsFilters.FilterSelection = String.Format("[{0}] = '{1}' AND [{2}]<>'{3}' AND [{4}]<>'{5}'",
                                                                   "ClaveCicloEstacion",
                                                                   If(ClaveCiclo, String.Empty).Replace("'", "''"),
                                                                   "Clave",
                                                                   "EST-INICIO".ToString.ToUpper,
                                                                   "Clave",
                                                                   "EST-FIN".ToString.ToUpper)

                    lEventsFilters.FilterCollection = New List(Of CLS_TemplateFilters_Detail)

                    With lFilterClaveCicloEstacion
                        .VariableName = "@ftro1"
                        .Concatena = "Y"
                        .FieldName = "ClaveCicloEstacion"
                        .FieldDescription = "ClaveCicloEstacion"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "="
                        ' DefValue holds the key as passed, not the quote-doubled text placed in
                        ' FilterSelection.
                        .DefValue = ClaveCiclo
                        .Ask = False
                    End With

                    ' This row and the next mirror the two <> conditions that leave out rows whose
                    ' Clave is EST-INICIO or EST-FIN, using variables @ftro2 and @ftro3.
                    With lFilterClave
                        .VariableName = "@ftro2"
                        .Concatena = "Y"
                        .FieldName = "Clave"
                        .FieldDescription = "Clave"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "<>"
                        .DefValue = "EST-INICIO".ToString.ToUpper
                        .Ask = False
                    End With

                    With lFilterClaveFin
                        .VariableName = "@ftro3"
                        .Concatena = "Y"
                        .FieldName = "Clave"
                        .FieldDescription = "Clave"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "<>"
                        .DefValue = "EST-FIN".ToString.ToUpper
                        .Ask = False
                    End With

                    ' Rows are added in selection order: cycle key first, then the two excluded
                    ' Clave values.
                    lEventsFilters.FilterCollection.Add(lFilterClaveCicloEstacion)
                    lEventsFilters.FilterCollection.Add(lFilterClave)
                    lEventsFilters.FilterCollection.Add(lFilterClaveFin)

                    lFilterKey = lEventsFilters.Save
                End If

                Return lFilterKey
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FiltrosBAL.GetOrCreateFilterStation: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Uses the same flow as GetOrCreateFilterStation, but against the
        ''' iCicloConfigUsuariosFirmantes book, keyed by "Usuarios_" plus the cycle key and matching
        ''' on ClaveCiclo instead of ClaveCicloEstacion.
        ''' </summary>
        Public Function GetOrCreateFilterUsers(ClaveCiclo As String) As Integer
            Try
                Dim lBookBal As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                Dim lFilterKey As Integer
                Dim lFilterClaveCicloEstacion As New CLS_TemplateFilters_Detail
                Dim lFilterClave As New CLS_TemplateFilters_Detail
                Dim lFilterClaveFin As New CLS_TemplateFilters_Detail
                Dim lTemplateId As Integer = lBookBal.GetBook("iCicloConfigUsuariosFirmantes").TemplateId
                Dim lEventsFilters As New CLS_TemplateFilters

                lEventsFilters.FilterDescription = String.Format("{0}{1}", UsersFilter, ClaveCiclo)

                Dim lLstFilters As List(Of CLS_TemplateFilters) = CLS_TemplateFilters.FindBy(lEventsFilters)

                If lLstFilters IsNot Nothing AndAlso lLstFilters.Count > 0 Then
                    Return lLstFilters(0).FilterId
                Else
                    lEventsFilters.FilterDescription = String.Format("{0}{1}", UsersFilter, ClaveCiclo)
                    lEventsFilters.TemplateId = lTemplateId
                    ' For "C01" this yields [ClaveCiclo] = 'C01' AND [Iniciales]<>'U000_INICIO'
                    ' AND [Iniciales]<>'U000_FIN', with quotes in the key doubled.
                    lEventsFilters.FilterSelection = String.Format("[{0}] = '{1}' AND [{2}]<>'{3}' AND [{4}]<>'{5}'",
                                                                   "ClaveCiclo",
                                                                   If(ClaveCiclo, String.Empty).Replace("'", "''"),
                                                                   "Iniciales",
                                                                   "U000_INICIO".ToUpper,
                                                                   "Iniciales",
                                                                   "U000_FIN".ToUpper)

                    lEventsFilters.FilterCollection = New List(Of CLS_TemplateFilters_Detail)

                    ' The detail variables keep the station-style names, but here they describe
                    ' ClaveCiclo and the two excluded Iniciales values.
                    With lFilterClaveCicloEstacion
                        .VariableName = "@ftro1"
                        .Concatena = "Y"
                        .FieldName = "ClaveCiclo"
                        .FieldDescription = "ClaveCiclo"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "="
                        .DefValue = ClaveCiclo
                        .Ask = False
                    End With

                    With lFilterClave
                        .VariableName = "@ftro2"
                        .Concatena = "Y"
                        .FieldName = "Iniciales"
                        .FieldDescription = "Iniciales"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "<>"
                        .DefValue = "U000_INICIO".ToUpper
                        .Ask = False
                    End With

                    With lFilterClaveFin
                        .VariableName = "@ftro3"
                        .Concatena = "Y"
                        .FieldName = "Iniciales"
                        .FieldDescription = "Iniciales"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "<>"
                        .DefValue = "U000_FIN".ToUpper
                        .Ask = False
                    End With

                    lEventsFilters.FilterCollection.Add(lFilterClaveCicloEstacion)
                    lEventsFilters.FilterCollection.Add(lFilterClave)
                    lEventsFilters.FilterCollection.Add(lFilterClaveFin)

                    lFilterKey = lEventsFilters.Save
                End If

                Return lFilterKey
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FiltrosBAL.GetOrCreateFilterUsers: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Uses the same flow as GetOrCreateFilterStation, but against the
        ''' iCicloConfigGruposFirmantes book, keyed by "Grupos_" plus the cycle key.
        ''' </summary>
        Public Function GetOrCreateFilterGroup(ClaveCiclo As String) As Integer
            Try
                Dim lBookBal As New CoreFoundation.eBOOK.BusinessLayer.CLS_Book
                Dim lFilterKey As Integer
                Dim lFilterClaveCicloEstacion As New CLS_TemplateFilters_Detail
                Dim lFilterClave As New CLS_TemplateFilters_Detail
                Dim lFilterClaveFin As New CLS_TemplateFilters_Detail
                Dim lTemplateId As Integer = lBookBal.GetBook("iCicloConfigGruposFirmantes").TemplateId
                Dim lEventsFilters As New CLS_TemplateFilters

                lEventsFilters.FilterDescription = String.Format("{0}{1}", GroupsFilter, ClaveCiclo)

                Dim lLstFilters As List(Of CLS_TemplateFilters) = CLS_TemplateFilters.FindBy(lEventsFilters)

                If lLstFilters IsNot Nothing AndAlso lLstFilters.Count > 0 Then
                    Return lLstFilters(0).FilterId
                Else
                    lEventsFilters.FilterDescription = String.Format("{0}{1}", GroupsFilter, ClaveCiclo)
                    lEventsFilters.TemplateId = lTemplateId
                    ' For "C01" this yields [ClaveCiclo] = 'C01' AND [ClaveGrupo]<>'G000_INICIO'
                    ' AND [ClaveGrupo]<>'G000_FIN'.
                    lEventsFilters.FilterSelection = String.Format("[{0}] = '{1}' AND [{2}]<>'{3}' AND [{4}]<>'{5}'",
                                                                   "ClaveCiclo",
                                                                   If(ClaveCiclo, String.Empty).Replace("'", "''"),
                                                                   "ClaveGrupo",
                                                                   "G000_INICIO".ToUpper,
                                                                   "ClaveGrupo",
                                                                   "G000_FIN".ToUpper)

                    lEventsFilters.FilterCollection = New List(Of CLS_TemplateFilters_Detail)

                    With lFilterClaveCicloEstacion
                        .VariableName = "@ftro1"
                        .Concatena = "Y"
                        .FieldName = "ClaveCiclo"
                        .FieldDescription = "ClaveCiclo"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "="
                        .DefValue = ClaveCiclo
                        .Ask = False
                    End With

                    With lFilterClave
                        .VariableName = "@ftro2"
                        .Concatena = "Y"
                        .FieldName = "ClaveGrupo"
                        .FieldDescription = "ClaveGrupo"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "<>"
                        .DefValue = "G000_INICIO".ToUpper
                        .Ask = False
                    End With

                    With lFilterClaveFin
                        .VariableName = "@ftro3"
                        .Concatena = "Y"
                        .FieldName = "ClaveGrupo"
                        .FieldDescription = "ClaveGrupo"
                        .FieldBookType = "TEXTO"
                        .SectionType = "E"
                        .Operator = "<>"
                        .DefValue = "G000_FIN".ToUpper
                        .Ask = False
                    End With

                    lEventsFilters.FilterCollection.Add(lFilterClaveCicloEstacion)
                    lEventsFilters.FilterCollection.Add(lFilterClave)
                    lEventsFilters.FilterCollection.Add(lFilterClaveFin)

                    lFilterKey = lEventsFilters.Save
                End If

                Return lFilterKey
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FiltrosBAL.GetOrCreateFilterGroup: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Ensures the three per-cycle filters exist for each finalized cycle, calling station,
        ''' group and users in that order and discarding the returned ids.
        ''' </summary>
        Public Sub CheckFilter()
            Try
                Dim lCicloAutorizacionesBAL As New BusinessLayer.CLS_iCicloAutorizacionesBAL
                Dim lCiclosAutorizacion As List(Of EntityObjects.CLS_iCicloAutorizacionesInfo) = lCicloAutorizacionesBAL.GetEntityObjectList

                ' A Nothing list is skipped without error, and cycles whose Finalizado is False
                ' get no filters.
                If lCiclosAutorizacion IsNot Nothing Then
                    For Each lCicloItem As EntityObjects.CLS_iCicloAutorizacionesInfo In lCiclosAutorizacion
                        If lCicloItem.Finalizado Then
                            ' An exception from any call ends the whole pass and leaves later
                            ' cycles unprocessed; its message arrives wrapped twice, as in
                            ' "CLS_FiltrosBAL.CheckFilter:
                            ' CLS_FiltrosBAL.GetOrCreateFilterStation: ...".
                            GetOrCreateFilterStation(lCicloItem.Clave)
                            GetOrCreateFilterGroup(lCicloItem.Clave)
                            GetOrCreateFilterUsers(lCicloItem.Clave)
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_FiltrosBAL.CheckFilter: {0}", ex.Message))
            End Try
        End Sub
    End Class
End Namespace

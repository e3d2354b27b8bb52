' Keeps a per-day working calendar and builds scheduler configurations for authorization cycles.
' The class wraps a data-layer object that reads, inserts, updates and deletes day records, and it
' fills a whole year of day rows when the current year is not yet stored. It also computes elapsed
' days net of a day count from the data layer. For each finished cycle it saves one scheduler
' configuration wired to that cycle's log book, status book and station book, then stores a
' default layout keyed by the new configuration id. It also describes the book and template that
' hold the day records, and most methods rethrow errors with the method name prefixed to the
' message.
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.DataLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.DataLayer


Namespace BusinessLayer


	Public Class CLS_CalendarioLaboralBAL

        Public Const BookName As String = "CalendarioLaboral"
        ''' <summary>
        ''' Prefix for scheduler configuration codes. A cycle's code is this prefix followed by its
        ''' Clave, and the same code is checked so that no cycle gets a second configuration.
        ''' </summary>
        Public Const CalendarName As String = "CA00_"
        Public Const TemplateVersion As String = "1.0.0.1"

#Region "Atributos"

        ''' <summary>
        ''' Created in the constructor, so every method and the ConnectionString property can use it
        ''' at once; all persistence of day records goes through it.
        ''' </summary>
        Private CalendarioLaboralDAL As CLS_CalendarioLaboralDAL

#End Region

#Region "Propiedades"

        ''' <summary>
        ''' Passes straight through to the data layer, so setting it changes where every later call
        ''' on this instance reads and writes.
        ''' </summary>
        Public Property ConnectionString As String
            Get
                Return CalendarioLaboralDAL.ConnectionString
            End Get
            Set(value As String)
                CalendarioLaboralDAL.ConnectionString = value
            End Set
        End Property

#End Region

#Region "Metodos"

#Region "Constructor"

        Public Sub New()

            CalendarioLaboralDAL = New CLS_CalendarioLaboralDAL

        End Sub

#End Region

#Region "Funciones"

        ''' <summary>
        ''' Returns whatever the data layer yields for the id. Any failure is written to the console
        ''' and rethrown as a new exception whose message starts with the method name and carries
        ''' only the original message text.
        ''' </summary>
        Public Function GetEntityObject(Id As Integer) As CLS_CalendarioLaboralInfo

            Try

                Return CalendarioLaboralDAL.GetEntityObject(Id)

            Catch exc As Exception

                Dim result As String = String.Format("CLS_CalendarioLaboralBAL.GetEntityObject : {0}", exc.Message)

                Console.WriteLine(result)

                Throw New Exception(result)

            End Try

        End Function

		''' <summary>
		''' Chooses insert or update by the Id: 0 means a new record, so the insert result is
		''' returned, while any other value updates the record and returns that same Id. A Nothing
		''' argument raises an exception that the Catch below wraps again with the method name
		''' prefixed.
		''' </summary>
		Public Function Save(ByVal CalendarioLaboralInfo As CLS_CalendarioLaboralInfo) As Integer

            Try

                Dim resultado As Integer = 0

                If CalendarioLaboralInfo IsNot Nothing Then

                    With CalendarioLaboralInfo

                        If CalendarioLaboralInfo.Id = 0 Then
                            resultado = CalendarioLaboralDAL.Insert(CalendarioLaboralInfo)
                        Else
                            CalendarioLaboralDAL.Update(CalendarioLaboralInfo)
                            resultado = .Id
                        End If

                        Return resultado

                    End With

                Else

                    Throw New Exception("No recibí el parámetro correcto para guardar los datos.")

                End If

            Catch exc As Exception

                Throw New Exception(String.Format("CLS_CalendarioLaboralBAL.Save: {0}", exc.Message))

            End Try

        End Function

		''' <summary>
		''' Returns the data layer's result unchanged; failures are rethrown with the method name
		''' prefixed.
		''' </summary>
		Public Function Delete(ByVal Id As Integer) As Integer

            Try

                Return CalendarioLaboralDAL.Delete(Id)

            Catch exc As Exception

                Throw New Exception(String.Format("CLS_CalendarioLaboralBAL.Delete: {0}", exc.Message))

            End Try

        End Function

#End Region

#Region "Procedimientos"

        ''' <summary>
        ''' Fills the current year only when the data layer reports it is not already stored, so
        ''' running it again in the same year adds nothing. Each day gets a fresh record with Id 0,
        ''' which makes Save insert it, so a leap year yields 366 inserts and any other year 365.
        ''' </summary>
        Public Sub CreateCalendar()

            Try

                Dim actualYear As Integer = Now.Year
                Dim fechaInicial As Date
                Dim fechaFinal As Date

                If Not CalendarioLaboralDAL.ValidateYear(actualYear) Then

                    fechaInicial = New Date(actualYear, 1, 1)
                    fechaFinal = New Date(actualYear, 12, 31)

                    While fechaInicial <= fechaFinal

                        Dim calendarioInfo As New CLS_CalendarioLaboralInfo

                        calendarioInfo.Fecha = fechaInicial

                        ' Weekday counts Sunday as the first day by default, so comparing with
                        ' vbSunday and vbSaturday picks out the weekend; those days are marked not
                        ' working and all others working.
                        If Weekday(fechaInicial) = vbSunday Or Weekday(fechaInicial) = vbSaturday Then
                            calendarioInfo.Laboral = False
                            ' The enum name contains an underscore, which is replaced so the
                            ' stored status reads "No Laboral".
                            calendarioInfo.Estatus = CLS_EnumInfo.EstatusDia.No_Laboral.ToString.Replace("_", " ")
                        Else
                            calendarioInfo.Laboral = True
                            calendarioInfo.Estatus = CLS_EnumInfo.EstatusDia.Laboral.ToString
                        End If

                        ' The holiday flag starts false for every day; only weekends are set apart
                        ' here.
                        calendarioInfo.Inhabil = False

                        If calendarioInfo IsNot Nothing Then
                            Save(calendarioInfo)
                        End If

                        fechaInicial = fechaInicial.AddDays(1)
                    End While

                End If

            Catch exc As Exception

                Throw New Exception(String.Format("CLS_CalendarioLaboralBAL.CreateCalendar: {0}", exc.Message))

            End Try

        End Sub

        ''' <summary>
        ''' Returns the total elapsed days from FechaEntrega to now, fraction included, minus the
        ''' whole-day count the data layer returns for the same range. Example: a delivery exactly
        ''' 10.5 days ago with the data layer returning 4 gives 10.5 − 4 = 6.5. A FechaEntrega in
        ''' the future makes the span negative.
        ''' </summary>
        Public Function CalculateEscalationDays(FechaEntrega As Date) As Double

            Try

                Dim diasFinal As Integer = 0
                ' Rebuilds the current time to whole seconds, dropping milliseconds, so the same
                ' instant goes to the data layer and into the span below.
                Dim actualDate As Date = New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)


                diasFinal = CalendarioLaboralDAL.CalculateEscalationDays(FechaEntrega, actualDate)

                Dim endSpan As TimeSpan = actualDate - FechaEntrega

                Return endSpan.TotalDays - diasFinal


            Catch exc As Exception

                Throw New Exception(String.Format("CLS_CalendarioLaboralBAL.CalculateEscalationDays: {0}", exc.Message))

            End Try

        End Function

        ''' <summary>
        ''' Creates at most one scheduler configuration per cycle: if a configuration with the
        ''' prefix plus Clave already exists, the method returns without changing anything. Unlike
        ''' the other methods it has no Try block, so errors reach the caller unchanged.
        ''' </summary>
        Public Sub CreateCalendar(ByVal CicloInfo As CLS_iCicloAutorizacionesInfo)

            Dim configBAL As New CLS_eSchedulesConfig_BAL
            Dim bookBAL As New CLS_Book
            Dim bookInfo As CLS_BookInfo
            Dim configInfo As New CLS_eSchedulesConfig_Info

            Dim filterDocInfo As New CLS_TemplateFilters
            Dim filterResInfo As New CLS_TemplateFilters
            Dim listaDocInfo As List(Of CLS_TemplateFilters)
            Dim listaResInfo As List(Of CLS_TemplateFilters)
            filterDocInfo.FilterDescription = "DocumentoId Bitacora"
            ' The station filter is looked up as "Estaciones_" followed by the cycle's Clave;
            ' below, only the first filter found for each description is used.
            filterResInfo.FilterDescription = String.Format("{0}{1}", "Estaciones_", CicloInfo.Clave)
            listaDocInfo = CLS_TemplateFilters.FindBy(filterDocInfo)
            listaResInfo = CLS_TemplateFilters.FindBy(filterResInfo)

            ' Name of the cycle's log book, "iCicloBitacora_" plus Clave; it becomes the
            ' appointment source only if a book with that name exists.
            Dim appDataSource As String = String.Format("{0}_{1}", "iCicloBitacora", CicloInfo.Clave)

            ' The filter lookups above run even when this exit is taken.
            If configBAL.GetId(String.Format("{0}{1}", CalendarName, CicloInfo.Clave)) > 0 Then Exit Sub

            '### Libro de Bitácora ###
            bookInfo = bookBAL.GetBook(appDataSource)

            With configInfo
                .Code = String.Format("{0}{1}", CalendarName, CicloInfo.Clave)
                .Name = CicloInfo.Nombre
                .Description = CicloInfo.Nombre
                .OutOfInterval = False
                .AptStartDateTimeOfDay = String.Empty
                .AptEndDateTimeOfDay = String.Empty

                If listaDocInfo IsNot Nothing AndAlso listaDocInfo.Count > 0 Then .AppointmentFilterId = listaDocInfo(0).FilterId
                If listaResInfo IsNot Nothing AndAlso listaResInfo.Count > 0 Then .ResourceFilterId = listaResInfo(0).FilterId

                .FlyoutHtmlText = My.Resources.Flyout

                With .StartDateInfo
                    .Type = CLS_eSchedulesConfig_Info.eDateType.Libre
                    .StartDate = Nothing
                    .BookName = ""
                    .FieldName = ""
                    .DocumentNumber = Nothing
                    .IntervalType = CLS_eSchedulesConfig_Info.eIntervalType.Ninguno
                    .IntervalValue = Nothing
                    .Exclude = False
                End With

                With .EndDateInfo
                    .Type = CLS_eSchedulesConfig_Info.eDateType.Libre
                    .AptEndDate = Nothing
                    .BookName = ""
                    .FieldName = ""
                    .DocumentNumber = Nothing
                    .IntervalType = CLS_eSchedulesConfig_Info.eIntervalType.Ninguno
                    .IntervalValue = Nothing
                    .Exclude = False
                End With

                ' Without the log book the configuration is still saved, just with no appointment
                ' source or mapping.
                If bookInfo IsNot Nothing AndAlso bookInfo.Id > 0 Then

                    .AppointmentDataSource = appDataSource

                    With .AppointmentMapping
                        .AppointmentId = "NUM_DOC"
                        .Subject = "Iniciales"
                        ' Start and End both read FechaAccion, so each log entry's start and end
                        ' take the same value.
                        .Start = "FechaAccion"
                        .End = "FechaAccion"
                        .Description = "InfoDocumento"
                        .AllDay = ""
                        .Label = "Estatus"
                        .Status = "Estatus"
                        .Location = ""
                        .ResourceId = "ClaveEstacion"
                    End With

                End If

                ' The same status book feeds both the status list and the label list, with
                ' identical column mappings.
                bookInfo = bookBAL.GetBook("EstatusDocumentosDigitales")

                If bookInfo IsNot Nothing AndAlso bookInfo.Id > 0 Then

                    .AppointmentStatusDataSource = "EstatusDocumentosDigitales"

                    With .AppointmentStatusMapping
                        .Id = "ID_ESTATUS"
                        .DisplayName = "ESTATUS"
                        .Color = "COLOR"
                    End With

                    .AppointmentLabelDataSource = "EstatusDocumentosDigitales"

                    With .AppointmentLabelMapping
                        .Id = "ID_ESTATUS"
                        .DisplayName = "ESTATUS"
                        .Color = "COLOR"
                    End With

                End If

                bookInfo = bookBAL.GetBook("iCicloConfigEstaciones")

                If bookInfo IsNot Nothing AndAlso bookInfo.Id <> 0 Then

                    .ResourceDataSource = "iCicloConfigEstaciones"

                    With .ResourceMapping
                        .Id = "Clave"
                        .DisplayName = "Nombre"
                    End With

                End If

            End With

            ' Save returns the stored id. The layout is written only when that id is positive, and
            ' the id text becomes the ExtraKey that ties the default layout to this configuration.
            configInfo.Id = configBAL.Save(configInfo)

            If configInfo.Id > 0 Then

                Dim layout As String = My.Resources.LayoutCalendario

                Dim layoutInfo As New CLS_eControlLayout_Info

                With layoutInfo
                    .FormName = "xEBD610010"
                    .LayoutName = "SchedulerControl"
                    .ExtraKey = configInfo.Id.ToString
                    .LayoutXml = layout
                End With

                Dim controlLayoutBAL As New CLS_eControlLayout_BAL
                controlLayoutBAL.SaveDefaultLayout(layoutInfo)

            End If

        End Sub

        ''' <summary>
        ''' Walks every cycle and creates a configuration for the finished ones. Cycles that already
        ''' have one are skipped inside CreateCalendar by its code check, so this can be run again.
        ''' An exception from any cycle stops the loop and is rethrown with a prefixed message,
        ''' leaving later cycles unprocessed.
        ''' </summary>
        Public Sub CheckCalendars()

            Try

                Dim cicloBAL As New CLS_iCicloAutorizacionesBAL
                Dim lista As List(Of CLS_iCicloAutorizacionesInfo) = cicloBAL.GetEntityObjectList

                If lista IsNot Nothing Then

                    For Each cicloInfo As CLS_iCicloAutorizacionesInfo In lista
                        If cicloInfo.Finalizado Then
                            CreateCalendar(cicloInfo)
                        End If

                    Next

                End If

            Catch ex As Exception

                Throw New Exception(String.Format("CLS_iCicloAutorizacionesBAL.CheckCycleBook: {0}", ex.Message))

            End Try

        End Sub

#End Region

#End Region

#Region "Business Model"

#Region "TemplateFields"
        ''' <summary>
        ''' Builds the template fields from comma-separated rows of 16 columns: X, Y, field name,
        ''' description, type, letter, width, length, mandatory, base field, hide, multiline,
        ''' read-only, e-mail, default value and section. Example: the first row expands to
        ''' "0,20,Fecha,Fecha,Fecha,,112,50,Si,0,No,No,No,No,,E", giving X 0, Y 20, type FECHA,
        ''' width 112, length 50, mandatory and section E. Because rows are split on commas, no
        ''' value may contain one.
        ''' </summary>
        Public Function GetTemplateFieldCollection() As CLS_Template_Field_Collection

            Const RP As String = ","

            Const WD As Integer = 112
            Const HT As Integer = 50

            Dim strList As New List(Of String)

            ' Rows step Y by 20, stacking the four fields vertically, and tab order follows list
            ' order from 0 to 3.
            strList.Add(String.Format("{0},{1},{2},Fecha,Fecha,,{3},{4},Si,0,No,No,No,No,,E", 0, 20, "Fecha", WD, HT))
            strList.Add(String.Format("{0},{1},{2},Laboral,SINO,,{3},{4},No,0,No,No,No,No,,E", 0, 40, "Laboral", WD, HT))
            strList.Add(String.Format("{0},{1},{2},Inhabil,SINO,,{3},{4},No,0,No,No,No,No,,E", 0, 60, "Inhabil", WD, HT))
            strList.Add(String.Format("{0},{1},{2},Estatus,Texto,,{3},{4},No,0,No,No,No,No,,E", 0, 80, "Estatus", WD, HT))

            Dim tFieldsCol As New CLS_Template_Field_Collection

            Dim tabIndex As Double = 0
            For Each str As String In strList

                Dim tField As New CLS_Template_Fields
                Dim data() As String = str.Split(CChar(RP))

                tField.Coord_X = CInt(data(0))
                tField.Coord_Y = CInt(data(1))
                tField.FieldName = data(2)
                tField.Description = data(3)
                tField.TabIndex = CInt(tabIndex)

                ' A type not listed leaves FieldType unset, and the letter column is read only for
                ' Numero.
                Select Case data(4)
                    Case "Texto" : tField.FieldType = "TEXTO"
                    Case "Clave" : tField.FieldType = "CLAVE"
                    Case "Numero"
                        tField.FieldType = "NUMERO"
                        tField.Letter = data(5)
                    Case "Fecha" : tField.FieldType = "FECHA"
                    Case "Archivo" : tField.FieldType = "ARCHIVO"
                    Case "SINO" : tField.FieldType = "SINO"
                End Select

                tField.Width = CInt(data(6))

                ' A "0" in the length or base-field column leaves that property unset rather than
                ' storing zero.
                If data(7) <> "0" Then tField.Length = CInt(data(7))

                tField.isMandatory = CBool(If(data(8) = "Si", True, False))

                If data(9) <> "0" Then tField.BaseField = CInt(data(9))

                tField.Hide = CBool(If(data(10) = "Si", True, False))
                tField.MultiLine = CBool(If(data(11) = "Si", True, False))
                tField.Read_Only = CBool(If(data(12) = "Si", True, False))
                tField.IsEmail = CBool(If(data(13) = "Si", True, False))

                tField.DefaultValue = data(14)

                ' Only sections E and D set SectionType and ActualizaChecka; any other value
                ' leaves both untouched.
                If data(15) = "E" Then

                    tField.SectionType = CChar("E")
                    tField.ActualizaChecka = True

                ElseIf data(15) = "D" Then

                    tField.SectionType = CChar("D")
                    tField.ActualizaChecka = True

                End If

                tFieldsCol.Add(tField)
                tabIndex += 1

            Next

            Return tFieldsCol

        End Function

#End Region

#Region "Business Model"
        ''' <summary>
        ''' Pairs a module book record and a template, both named by BookName, with the fields above
        ''' and TemplateVersion, under the given assembly name. Unlike the other methods, the
        ''' rethrown exception keeps the original as its inner exception.
        ''' </summary>
        Public Function GetBookStructure(AssemblyName As String) As CLS_BookStructure
            Dim result As CLS_BookStructure = Nothing
            Try

                Dim bookInfo As New CLS_BookInfo With {
                    .Description = BookName,
                    .Name = BookName,
                    .IsForModule = True,
                    .ModuleName = AssemblyName
                }

                Dim template As New CLS_Template(BookName) With {
                    .Description = BookName,
                    .Fields = GetTemplateFieldCollection(),
                    .Version = TemplateVersion
                }

                result = New CLS_BookStructure(AssemblyName, bookInfo, "Book para el registro de la clase CalendarioLaboral", template)
            Catch ex As Exception
                Throw New Exception(String.Format("CLS_CalendarioLaboralBAL.GetBookStructure : {0}", ex.Message), ex)
            End Try
            Return result
        End Function
#End Region

#End Region

	End Class

End Namespace

Imports System.Globalization

Partial Public Class clsWRDBImport

    ''' <summary>
    ''' The year typed at MapColumnsToFields' prompt for a Julian column.
    ''' </summary>
    Private JulianYear As Short
    ''' <summary>
    ''' Date and time of the record before; with IncrementType incrTime a record with no date of
    ''' its own comes Increment minutes after it. Import clears it.
    ''' </summary>
    Private LastRecordDate As Date

    ''' <summary>
    ''' Maps one record through arFieldMapping and writes one data line per result to RecordSet, and
    ''' new support rows to the support files. A record that a column's filter rejects is skipped.
    ''' Returns False only when the import must stop.
    ''' </summary>
    Private Function ImportRecord(ByRef Record() As String, ByVal RecordSet As IO.StreamWriter) As Boolean
        Dim Results(mvarNumCols) As ResultType, NumResults As Short
        ' Indexed like the date field list (1 Date_Time to 12 Minute); Nothing where no column maps.
        Dim DateParts(12) As String
        Dim Value As String, USGSKey As String = ""

        Array.Clear(arExportData, 0, arExportData.Length)
        For i As Integer = 0 To mvarNumCols - 1
            With arFieldMapping(i)
                If .GroupNum = enumGroups.gIgnore Then Continue For
                ' Record keeps the items of a longer record before it past this record's own.
                Value = If(i < mvarDataSource.NumItems, TestNull(Record(i), ""), "").Trim
                If Not String.IsNullOrEmpty(mvarConversionGroups(i)) Then ConvertGroup.ConvertValue(mvarConversionGroups(i), Value)
                If Not String.IsNullOrEmpty(mvarFilters(i)) AndAlso Not Value.ToUpper Like mvarFilters(i).ToUpper Then Return True
                Select Case .GroupNum
                    Case enumGroups.gNotApplicable, enumGroups.gConvertFields
                        arExportData(.TableNum, .FieldNum) = Value
                        If .TableNum = enumTables.tDataTable And .FieldNum = enumFields.dResult Then
                            AddResult(Results, NumResults, Value, "", mvarCCodes(i), mvarMultipliers(i), 0, 0, 0)
                            If mvarFormat = enumFormat.USGS Then USGSKey = mvarDataSource.FieldNames(i).Split("_"c)(0)
                        End If
                    Case enumGroups.gDateFields
                        DateParts(.ItemNum) = Value
                    Case enumGroups.gDayFields
                        AddResult(Results, NumResults, Value, "", mvarCCodes(i), mvarMultipliers(i), 0, .ItemNum, 0)
                    Case enumGroups.gHourFields
                        AddResult(Results, NumResults, Value, "", mvarCCodes(i), mvarMultipliers(i), 0, 0, .ItemNum)
                    Case enumGroups.gMonthFields
                        AddResult(Results, NumResults, Value, "", mvarCCodes(i), mvarMultipliers(i), .ItemNum, 0, 0)
                    Case enumGroups.gStoretFields
                        If .ItemNum = enumFields.oUnits_Storet Then
                            arExportData(enumTables.tPCodeTable, enumFields.pUnits) = Value
                        Else
                            arExportData(enumTables.tDataTable, Choose(.ItemNum, enumFields.dPCode, enumFields.dRCode, enumFields.dStation_ID, enumFields.dAgency)) = Value
                        End If
                    Case enumGroups.gPCodeList
                        AddResult(Results, NumResults, Value, mvarColumns(i), mvarCCodes(i), mvarMultipliers(i), 0, 0, 0)
                    Case enumGroups.gStationList
                        AddResult(Results, NumResults, Value, "", mvarCCodes(i), mvarMultipliers(i), 0, 0, 0)
                        Results(NumResults - 1).Station = mvarColumns(i)
                End Select
            End With
        Next

        FillRequiredField(enumTables.tDataTable, enumFields.dStation_ID, mvarStationID)
        FillRequiredField(enumTables.tDataTable, enumFields.dPCode, mvarPCode)
        FillRequiredField(enumTables.tDataTable, enumFields.dCCode, mvarCCode)
        FillRequiredField(enumTables.tDataTable, enumFields.dAgency, mvarAgency)
        FillRequiredField(enumTables.tDataTable, enumFields.dLEW_Pct, mvarLEW)
        FillRequiredField(enumTables.tDataTable, enumFields.dDepth_M, mvarDepth)
        MakeUpperCase(enumTables.tDataTable, enumFields.dStation_ID, enumFields.dPCode, enumFields.dCCode, enumFields.dSCode, enumFields.dLCode, enumFields.dQCode, enumFields.dAgency, enumFields.dRCode)
        For f As Integer = 1 To arFieldWidth(enumTables.tDataTable).Length
            arExportData(enumTables.tDataTable, f) = FitToWidth(f, arExportData(enumTables.tDataTable, f))
        Next

        If mvarFormat = enumFormat.USGS Then
            arExportData(enumTables.tStationTable, enumFields.sStation_Name) = mvar_StationName
            arExportData(enumTables.tStationTable, enumFields.sStation_Type) = mvar_StationType
            arExportData(enumTables.tStationTable, enumFields.sHUC) = mvar_HUC
            arExportData(enumTables.tStationTable, enumFields.sLatitude) = CStr(mvar_Latitude)
            arExportData(enumTables.tStationTable, enumFields.sLongitude) = CStr(mvar_Longitude)
            arExportData(enumTables.tStationTable, enumFields.sDr_Area) = CStr(mvar_DrArea)
            arExportData(enumTables.tStationTable, enumFields.sAgency) = mvar_Agency
        End If

        Dim y, m, d As Integer, Minutes As Double
        Dim DateFound As Boolean = RecordDate(DateParts, y, m, d, Minutes)

        Dim Station, PCode, CCode, RCode, ResultDate As String, Result As Double
        ' The record's own; each result's own columns, when it has them, go before these.
        Dim RecordStation As String = arExportData(enumTables.tDataTable, enumFields.dStation_ID), RecordPCode As String = arExportData(enumTables.tDataTable, enumFields.dPCode)
        Dim RecordCCode As String = arExportData(enumTables.tDataTable, enumFields.dCCode), RecordRCode As String = arExportData(enumTables.tDataTable, enumFields.dRCode)
        For r As Integer = 0 To NumResults - 1
            With Results(r)
                RCode = ""
                If Not CheckResult(.Result, .Mult, Result, RCode) Then Continue For
                Station = FitToWidth(enumFields.dStation_ID, If(.Station <> "", .Station, RecordStation)).ToUpper
                PCode = FitToWidth(enumFields.dPCode, If(.PCode <> "", .PCode, RecordPCode)).ToUpper
                CCode = FitToWidth(enumFields.dCCode, If(.CCode <> "", .CCode, RecordCCode)).ToUpper
                If RCode = "" Then RCode = RecordRCode

                ResultDate = ""
                If DateFound Then ResultDate = ResultDateText(y, IIf(._Month > 0, ._Month, m), IIf(._Day > 0, ._Day, d), IIf(._Hour > 0, ._Hour * 60, Minutes))
                If Station = "" Or PCode = "" Or ResultDate = "" Then
                    PrintWarning(NumWarnings, "Record {0}: no {1} for result {2}; not imported.", RecNum, IIf(Station = "", "Station_ID", IIf(PCode = "", "PCode", "valid date")), .Result)
                    Continue For
                End If

                If mvar_PCodes.ContainsKey(PCode) Then USGSKey = PCode
                If mvar_PCodes.ContainsKey(USGSKey) Then arExportData(enumTables.tPCodeTable, enumFields.pAnal_Name) = mvar_PCodes(USGSKey).Trim
                arExportData(enumTables.tDataTable, enumFields.dStation_ID) = Station
                arExportData(enumTables.tDataTable, enumFields.dPCode) = PCode
                arExportData(enumTables.tDataTable, enumFields.dCCode) = CCode
                arExportData(enumTables.tDataTable, enumFields.dRCode) = RCode
                If mvarValidateSupport Then
                    ValidateRecord()
                    Dim Limits As structMinMax
                    If dcResultMinMax.TryGetValue(PCode, Limits) AndAlso Result <> Double.MinValue AndAlso (Result < Limits.Min Or Result > Limits.Max) Then
                        PrintWarning(NumWarnings, "Record {0}: result {1} for PCode {2} is outside its limits ({3} to {4}).", RecNum, Result, PCode, Limits.Min, Limits.Max)
                    End If
                End If
                If ImportSupport Then Continue For

                RecordSet.WriteLine(String.Join(vbTab, New String() {Station, ResultDate, PCode,
                    arExportData(enumTables.tDataTable, enumFields.dLEW_Pct), arExportData(enumTables.tDataTable, enumFields.dDepth_M), CCode,
                    arExportData(enumTables.tDataTable, enumFields.dSCode), arExportData(enumTables.tDataTable, enumFields.dLCode), arExportData(enumTables.tDataTable, enumFields.dQCode),
                    arExportData(enumTables.tDataTable, enumFields.dAgency), RCode, If(Result = Double.MinValue, "", Result.ToString(CultureInfo.InvariantCulture)),
                    arExportData(enumTables.tDataTable, enumFields.dValidated), Now.ToString("MM/dd/yyyy HH:mm", CultureInfo.InvariantCulture),
                    arExportData(enumTables.tDataTable, enumFields.dTrack_ID)}))
                mvarNumRecordsImported += 1
            End With
        Next
        If ImportSupport And mvarValidateSupport Then ValidateRecord()

        ' Support-table columns, keyed by the table's first field or, where no column gives it, by
        ' the record's own value or the default group.
        For t As enumTables = enumTables.tStationTable To enumTables.tValidationTable
            Dim Key As String = arExportData(t, 1)
            If Key = "" Then
                Select Case t
                    Case enumTables.tStationTable : Key = arExportData(enumTables.tDataTable, enumFields.dStation_ID)
                    Case enumTables.tPCodeTable : Key = arExportData(enumTables.tDataTable, enumFields.dPCode)
                    Case enumTables.tCCodeTable : Key = arExportData(enumTables.tDataTable, enumFields.dCCode)
                    Case enumTables.tRCodeTable : Key = arExportData(enumTables.tDataTable, enumFields.dRCode)
                    Case enumTables.tQCodeTable : Key = arExportData(enumTables.tDataTable, enumFields.dQCode)
                    Case enumTables.tAgencyTable : Key = arExportData(enumTables.tDataTable, enumFields.dAgency)
                    Case enumTables.tStationGroupTable : Key = mvarStationGrp
                    Case enumTables.tPCodeGroupTable : Key = mvarPCodeGrp
                End Select
                If t = enumTables.tStationGroupTable Or t = enumTables.tPCodeGroupTable Then arExportData(t, 1) = Key
            End If
            For f As Integer = 1 To 30
                If arExportData(t, f) <> "" Then CheckSupportTable(t, Key) : Exit For
            Next
        Next

        Return Not ProgressForm.ImportCancelled
    End Function

    ''' <summary>
    ''' Value cut to the width of data-table field Field, as CheckSupportTable cuts the support
    ''' tables' keys, so that a data row and its support rows meet.
    ''' </summary>
    Private Function FitToWidth(ByVal Field As enumFields, ByVal Value As String) As String
        Return Trim(Left(Value, arFieldWidth(enumTables.tDataTable)(Field - 1)))
    End Function

    ''' <summary>
    ''' Warns of a Station_ID, PCode, CCode, RCode, QCode or Agency of the current record that its
    ''' valid list lacks, and adds it to its support table.
    ''' </summary>
    Private Sub ValidateRecord()
        Dim Fields() As enumFields = {enumFields.dStation_ID, enumFields.dPCode, enumFields.dCCode, enumFields.dRCode, enumFields.dQCode, enumFields.dAgency}
        Dim Tables() As enumTables = {enumTables.tStationTable, enumTables.tPCodeTable, enumTables.tCCodeTable, enumTables.tRCodeTable, enumTables.tQCodeTable, enumTables.tAgencyTable}
        For i As Integer = 0 To Fields.Length - 1
            Dim Value As String = arExportData(enumTables.tDataTable, Fields(i)).ToUpper
            If Value <> "" AndAlso Not FieldListContains(Tables(i), Value) Then
                PrintWarning(NumWarnings, "Record {0}: {1} '{2}' is not in the {3} support table.", RecNum, Split(mvarDataFieldList, ";")(Fields(i) - 1), Value, TableName(Tables(i) - 1))
                CheckSupportTable(Tables(i), Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the record's year, month, day and minutes past midnight from its date columns, else
    ''' from the date parts and the defaults, else, with IncrementType incrTime, Increment minutes
    ''' after the record before. False when no date can be read.
    ''' </summary>
    Private Function RecordDate(ByVal DateParts() As String, ByRef y As Integer, ByRef m As Integer, ByRef d As Integer, ByRef Minutes As Double) As Boolean
        Dim ThisDate As Date, DateText As String = arExportData(enumTables.tDataTable, enumFields.dDate_Time)
        ' A time column, else the default time; Nothing when neither is given.
        Dim TimeText As String = If(If(DateParts(enumFields.tTime_DST), DateParts(enumFields.tTime)), If(mvarTime = "", Nothing, mvarTime))
        If DateText = "" Then DateText = DateParts(enumFields.tDate_Time_Comb)
        If DateText = "" And DateParts(enumFields.tDate_YMD) <> "" Then DateText = DateParts(enumFields.tDate_YMD).PadRight(14, "0"c)

        If DateText <> "" Then
            If Not ReadDate(DateText, ThisDate) Then Return False
        ElseIf DateParts(enumFields.tDate) <> "" Or DateParts(enumFields.tJulian) <> "" Then
            If DateParts(enumFields.tJulian) <> "" Then
                ThisDate = DateSerial(IIf(JulianYear < 100, JulianYear + 1900, JulianYear), 1, 1).AddDays(Val(DateParts(enumFields.tJulian)) - 1)
            ElseIf Not ReadDate(DateParts(enumFields.tDate), ThisDate) Then
                Return False
            End If
            If TimeText IsNot Nothing Then
                If Not ReadTime(TimeText, Minutes) Then Return False
                ThisDate = ThisDate.Date.AddMinutes(Minutes)
            End If
        ElseIf mvarIncrementType = enumIncrement.incrTime And String.Join("", DateParts) = "" Then
            ThisDate = If(LastRecordDate = Nothing, DefaultDate(), LastRecordDate.AddMinutes(mvarIncrement))
            If ThisDate = Nothing Then Return False
        Else
            y = IIf(DateParts(enumFields.tYear) <> "", Val(DateParts(enumFields.tYear)), mvarYear)
            m = IIf(DateParts(enumFields.tMonth) <> "", Val(DateParts(enumFields.tMonth)), mvarMonth)
            If m = 0 Then m = ListItem(TestNull(DateParts(enumFields.tMonth), ""), mvarMonthList)
            d = IIf(DateParts(enumFields.tDay) <> "", Val(DateParts(enumFields.tDay)), mvarDay)
            If DateParts(enumFields.tHour) <> "" Or DateParts(enumFields.tMinute) <> "" Then
                Minutes = Val(DateParts(enumFields.tHour)) * 60 + Val(DateParts(enumFields.tMinute))
                Return True
            End If
            Return ReadTime(TimeText, Minutes)
        End If
        LastRecordDate = ThisDate
        y = ThisDate.Year : m = ThisDate.Month : d = ThisDate.Day
        Minutes = ThisDate.TimeOfDay.TotalMinutes
        Return True
    End Function

    Private Function DefaultDate() As Date
        Dim Minutes As Double
        If mvarYear < 1 Or mvarMonth < 1 Or mvarMonth > 12 Or mvarDay < 1 OrElse mvarDay > Date.DaysInMonth(mvarYear, mvarMonth) OrElse Not ReadTime(If(mvarTime = "", Nothing, mvarTime), Minutes) Then Return Nothing
        Return New Date(mvarYear, mvarMonth, mvarDay).AddMinutes(Minutes)
    End Function

    ''' <summary>
    ''' Digits only are read as yyyyMMddHHmmss when there are 12 or more, else by CheckDate; other
    ''' text by the culture.
    ''' </summary>
    Private Function ReadDate(ByVal Text As String, ByRef ThisDate As Date) As Boolean
        If Text Like "*[!0-9]*" Then
            ThisDate = ParseDate(Text)
            Return ThisDate <> Nothing
        ElseIf Text.Length >= 12 Then
            Return CheckDateTime(Text.PadRight(14, "0"c), ThisDate)
        Else
            Return CheckDate(Text, ThisDate)
        End If
    End Function

    ''' <summary>
    ''' Minutes past midnight of a time written HH:mm (or as the culture writes it) or as digits
    ''' HHmm. No time (Nothing) and a blank time count as 00:00; a blank one is said once.
    ''' </summary>
    Private Function ReadTime(ByVal Text As String, ByRef Minutes As Double) As Boolean
        Minutes = 0
        If Text Is Nothing Then Return True
        Text = Text.Trim
        If Text = "" Then
            If Not BlankTimeFound Then PrintText("Blank times found; these are taken as 00:00.")
            BlankTimeFound = True
        ElseIf Text Like "*[!0-9]*" Then
            Dim t As Date = ParseDate(Text)
            If t = Nothing Then Return False
            Minutes = t.TimeOfDay.TotalMinutes
        Else
            Minutes = Val(Text.PadLeft(4, "0"c).Substring(0, Text.PadLeft(4, "0"c).Length - 2)) * 60 + Val(Microsoft.VisualBasic.Right(Text, 2))
        End If
        Return True
    End Function

    ''' <summary>
    ''' The result's date as MM/dd/yyyy HH:mm, moved back an hour when DST is set; "" when the parts
    ''' make no date.
    ''' </summary>
    Private Function ResultDateText(ByVal y As Integer, ByVal m As Integer, ByVal d As Integer, ByVal Minutes As Double) As String
        If y < 1 Or y > 9999 Or m < 1 Or m > 12 Or d < 1 OrElse d > Date.DaysInMonth(y, m) Then Return ""
        Dim ThisDate As Date = New Date(y, m, d).AddMinutes(Minutes)
        If mvarDST Then ThisDate = ThisDate.AddHours(-1)
        Return ThisDate.ToString("MM/dd/yyyy HH:mm", CultureInfo.InvariantCulture)
    End Function
End Class

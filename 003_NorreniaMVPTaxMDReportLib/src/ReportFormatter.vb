' Applies formatting settings, stored as rows of report area, attribute name and attribute value
' in a DataTable, to a Crystal Reports ReportDocument, and writes literal text into its formula
' fields. The private getters find an area and attribute pair case-insensitively through
' selectCaseLess and convert the first match to a string, integer, boolean, alignment or font,
' using the caller's default when no row matches or reading fails. formatReport works in a fixed
' order: noformat switches, restyling of body-section fields, font substitution by face name, then
' orientation, duplex and margins. formatFormulae recurses into subreports with the same
' parameters.
Imports System
Imports System.Data
Imports System.Data.OracleClient
Imports System.Diagnostics
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing

Public Class ReportFormatter

    ''' <summary>
    ''' Each switch takes its setting from the application configuration under the name given as its
    ''' first argument; traceLevel decides which of the verbose and warning trace lines below are
    ''' written.
    ''' </summary>
    Shared exportDataSwitch As New BooleanSwitch("exportDataSwitch", "Norrenia.MVPTax.Reports.ReportLib.ReportFormatter exportData")
    Shared dumpDataSwitch As New BooleanSwitch("dumpDataSwitch", "Norrenia.MVPTax.Reports.ReportLib.ReportFormatter dumpData")
    Shared traceLevel As New TraceSwitch("traceLevel", "Norrenia.MVPTax.Reports.ReportLib.ReportFormatter traceLevel")


    ''' <summary>
    ''' Returns every row whose REPORTAREA and ATTRIBUTENAME equal the given pair once both sides
    ''' are lowered. For example, ("dateField", "HorizontalAlignment") matches a row stored as
    ''' ("DATEFIELD", "horizontalalignment"), which is why callers can pass mixed-case names such as
    ''' "commonField" or "bottomMargin".
    ''' </summary>
    Private Function selectCaseLess(ByRef dt As DataTable, _
                                    ByVal strArea As String, _
                                    ByVal strAttr As String) _
                 As DataRow()
        Dim retRow() As DataRow
        Dim Results As New ArrayList

        strArea = strArea.ToLower
        strAttr = strAttr.ToLower
        Dim dr As DataRow
        Dim dArea As String
        Dim dAttr As String
        For Each dr In dt.Rows
            ' CStr of a DBNull cell throws InvalidCastException; nothing here catches it, so it
            ' reaches the calling getter, whose Catch returns its default.
            dArea = CStr(dr.Item("REPORTAREA"))
            dArea = dArea.ToLower

            dAttr = CStr(dr.Item("ATTRIBUTENAME"))
            dAttr = dAttr.ToLower

            If dArea = strArea And dAttr = strAttr Then
                Results.Add(dr)
            End If

        Next
        ' The array element type comes from dr, which after the loop holds the last row visited.
        ' With zero rows dr is Nothing and GetType throws, so callers see an exception rather than
        ' an empty array and fall back to their defaults.
        retRow = CType(Results.ToArray(dr.GetType), DataRow())
        Return retRow
    End Function

    ''' <summary>
    ''' Same scan as the two-key overload, but it matches on ATTRIBUTENAME alone and so returns that
    ''' attribute's rows from every area; makeFontTable uses it to find all areas that define a
    ''' fontface.
    ''' </summary>
    Private Function selectCaseLess(ByRef dt As DataTable, _
                                    ByVal strAttr As String) _
                 As DataRow()
        Dim retRow() As DataRow
        Dim Results As New ArrayList

        strAttr = strAttr.ToLower
        Dim dr As DataRow
        Dim dAttr As String
        For Each dr In dt.Rows
            dAttr = CStr(dr.Item("ATTRIBUTENAME"))
            dAttr = dAttr.ToLower

            If dAttr = strAttr Then
                Results.Add(dr)
            End If

        Next
        ' As in the other overload, an empty table makes this line throw; in makeFontTable that
        ' lands in the outer Catch and leaves the font table empty.
        retRow = CType(Results.ToArray(dr.GetType), DataRow())
        Return retRow
    End Function


    ''' <summary>
    ''' Builds the lookup used for font substitution. Keys are lowered area names that have a
    ''' fontface row and are not one of the seven section areas; values are fonts built by makeFont
    ''' for that area. For example, rows (heading, fontface, Times New Roman) and (heading,
    ''' fontsize, 14) give key "heading" mapped to a 14 pt Times New Roman font.
    ''' </summary>
    Private Function makeFontTable(ByVal dt As DataTable) As Hashtable
        Dim ret As New Hashtable
        Dim fDefault As System.Drawing.Font = New Font("Arial", 9)

        Try
            Dim drSet() As DataRow = selectCaseLess(dt, "fontface")
            For Each dr As DataRow In drSet
                Dim strArea As String
                Try
                    strArea = CType(dr.Item("ReportArea"), String)
                    strArea = strArea.ToLower

                    ' The seven section area names are skipped because formatReport builds those
                    ' fonts itself from the section kind; only the remaining areas become
                    ' substitution keys.
                    Select Case strArea
                        Case "detail"
                        Case "rheader"
                        Case "gheader"
                        Case "pheader"
                        Case "rfooter"
                        Case "gfooter"
                        Case "pfooter"
                        Case Else
                            ' A second fontface row for the same area makes Hashtable.Add throw on
                            ' the duplicate key; the empty Catch swallows it, so the first row's
                            ' font stays. A DBNull area or a failing Font constructor skips the
                            ' row the same way.
                            Dim f As Font = makeFont(dt, strArea, fDefault)
                            ret.Add(strArea, f)
                            Trace.WriteLineIf(traceLevel.TraceVerbose, _
                                              "makeFontTable " & _
                                              f.FontFamily.Name & "." & f.Name & "( " & _
                                              CStr(f.SizeInPoints) & " )")
                    End Select
                Catch ex As Exception

                End Try
            Next
        Catch oops As Exception
            ' Reached only when the selectCaseLess scan itself fails, for example on an empty
            ' table or a DBNull attribute name; the table returned is then empty and substitution
            ' changes nothing.
            Trace.WriteLine(oops.ToString)
        End Try

        Return ret

    End Function


    ''' <summary>
    ''' Builds a font for one area from its fontface, fontsize and fontstyle rows, defaulting to
    ''' Arial, 9 pt, regular. Nothing is caught here, so a failure in the Font constructor goes to
    ''' the caller: makeFontTable drops that area, while formatReport's direct calls have no
    ''' handler.
    ''' </summary>
    Private Function makeFont(ByVal dt As DataTable, ByVal strArea As String, _
                              ByRef fDefault As Font) As Font
        Dim ret As Font
        Dim facename As String
        Dim fontsize As System.Int32
        Dim strStyle As String
        Dim fStyle As System.Drawing.FontStyle

        Trace.WriteLineIf(traceLevel.TraceVerbose, _
                          "ReportFormatter.makeFont( " & strArea & " )")

        facename = getString(dt, strArea, "fontface", "Arial")
        fontsize = getInt32(dt, strArea, "fontsize", 9)

        strStyle = getString(dt, strArea, "fontstyle", "").ToLower

        fStyle = FontStyle.Regular

        ' Style words are found as substrings of the lowered value, so "Bold Italic" and
        ' "bolditalic" behave alike. Tracing "Bold Italic": Regular 0 + Bold 1 + Italic 2 gives 3.
        ' Each flag is added at most once, so the sum equals a bitwise Or.
        If strStyle.Length > 0 Then
            If strStyle.IndexOf("bold") > -1 Then
                fStyle = fStyle + FontStyle.Bold
            End If

            If strStyle.IndexOf("italic") > -1 Then
                fStyle = fStyle + FontStyle.Italic
            End If

            If strStyle.IndexOf("underline") > -1 Then
                fStyle = fStyle + FontStyle.Underline
            End If
        End If

        Trace.WriteLineIf(traceLevel.TraceVerbose, _
                          "ReportFormatter.makeFont ... " & _
                          facename & " " & _
                          CStr(fontsize) & " " & _
                          strStyle)

        ' The integer point size is widened to Single for the Font constructor; the three-argument
        ' form measures in points.
        ret = New Font(facename, CType(fontsize, Single), fStyle)

        Trace.WriteLineIf(traceLevel.TraceVerbose, _
                          "               .makeFont ... " & _
                          ret.Name & " " & _
                          CStr(ret.Size) & " " & _
                          CStr(CInt(ret.Style)))

        Return ret
    End Function

    ''' <summary>
    ''' Returns AttributeValue from the first matching row in table order, so later duplicate rows
    ''' are ignored. strDefault is returned when no row matches or when the scan or the conversion
    ''' throws, for example on a DBNull value; the exception is traced first.
    ''' </summary>
    Private Function getString(ByRef dt As DataTable, _
                               ByVal strArea As String, _
                               ByVal strAttribute As String, _
                               Optional ByVal strDefault As String = "") _
                 As String
        Dim ret As String

        Try
            Dim dr() As DataRow
            dr = selectCaseLess(dt, strArea, strAttribute)
            If dr.Length > 0 Then
                ret = CStr(dr(0).Item("AttributeValue"))
            Else
                ret = strDefault
            End If
        Catch oops As Exception
            Trace.WriteLine(oops.ToString)
            ret = strDefault
        End Try

        Return ret
    End Function


    ''' <summary>
    ''' Int32.Parse accepts only plain integer text, so a value such as "12pt", "" or one beyond the
    ''' Int32 range throws, is traced, and iDefault is returned instead.
    ''' </summary>
    Private Function getInt32(ByRef dt As DataTable, _
                               ByVal strArea As String, _
                               ByVal strAttribute As String, _
                               Optional ByVal iDefault As Integer = 0) _
                 As Int32
        Dim ret As Int32
        Try
            Dim dr() As DataRow
            dr = selectCaseLess(dt, strArea, strAttribute)
            If dr.Length > 0 Then
                ret = Int32.Parse(CStr(dr(0).Item("AttributeValue")))
            Else
                ret = iDefault
            End If
        Catch oops As Exception
            Trace.WriteLine(oops.ToString)
            ret = iDefault
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Interprets the first matching AttributeValue by its characters rather than by whole words;
    ''' missing rows and failed lookups give bDefault.
    ''' </summary>
    Private Function getBoolean(ByRef dt As DataTable, _
                                ByVal strArea As String, _
                                ByVal strAttribute As String, _
                                Optional ByVal bDefault As Boolean = False) _
                As Boolean
        Dim ret As Boolean

        Try
            Dim dr() As DataRow
            dr = selectCaseLess(dt, strArea, strAttribute)
            If dr.Length > 0 Then
                Dim strTrue() As Char
                Dim strFalse() As Char
                Dim str As String = CType(dr(0).Item("AttributeValue"), String)
                Dim sFalse As String
                Dim sArr As String = "TtYy1"
                strTrue = sArr.ToCharArray
                sFalse = "FfNn0"
                strFalse = sFalse.ToCharArray

                ' Any true character anywhere wins before the false set is checked. So "Yes" and
                ' "10" give True, "No" and "0" give False, "On" gives False through its n, and
                ' "Not" gives True through its t. A value with neither set, such as "", falls
                ' through to bDefault.
                If str.IndexOfAny(strTrue) > -1 Then
                    Return True
                End If

                If str.IndexOfAny(strFalse) > -1 Then
                    Return False
                End If

                Return bDefault
            Else
                Return bDefault
            End If
        Catch oops As Exception
            Trace.WriteLine(oops.ToString)
            Return bDefault
        End Try

    End Function

    Private Function getBooleanOutputType(ByRef dt As DataTable, _
                                        ByVal strArea As String, _
                                        ByVal strAttribute As String, _
                                        ByVal aDefault As BooleanOutputType) _
        As BooleanOutputType
        ' The lookup always reads area booleanfield and attribute booleanoutputtype, whatever
        ' strArea and strAttribute hold. The lowered value must be one of the five spellings
        ' below; for example "YesOrNo" gives YesOrNo, and anything else, including no row, gives
        ' aDefault.
        Dim strValue As String = getString(dt, "booleanfield", "booleanoutputtype", "").ToLower
        Select Case strValue
            Case "oneorzero"
                Return BooleanOutputType.OneOrZero
            Case "torf"
                Return BooleanOutputType.TOrF
            Case "trueorfalse"
                Return BooleanOutputType.TrueOrFalse
            Case "yesorno"
                Return BooleanOutputType.YesOrNo
            Case "yorn"
                Return BooleanOutputType.YOrN
            Case Else
                Return aDefault
        End Select

    End Function


    Private Function getAlignment(ByRef dt As DataTable, _
                                ByVal strArea As String, _
                                ByVal strAttribute As String, _
                                ByVal aDefault As Alignment) _
            As Alignment
        ' Lowered text is mapped to an Alignment member. The decimal case expects "decimal", while
        ' the others expect the member's lowered name, such as "rightalign"; unrecognised or
        ' missing values give aDefault.
        Dim strValue As String = getString(dt, strArea, strAttribute, "").ToLower
        Select Case strValue
            Case "decimal"
                Return Alignment.DecimalAlign
            Case "defaultalign"
                Return Alignment.DefaultAlign
            Case "horizontalcenteralign"
                Return Alignment.HorizontalCenterAlign
            Case "justified"
                Return Alignment.Justified
            Case "leftalign"
                Return Alignment.LeftAlign
            Case "rightalign"
                Return Alignment.RightAlign
            Case Else
                Return aDefault
        End Select

    End Function

    Private Sub setFont(ByVal roField As ReportObject, _
                        ByVal f As Font)

        ' Any object not reported as a TextObject is cast to FieldObject, so the caller must pass
        ' one of those two kinds; any other kind throws InvalidCastException at the cast.
        If roField.Kind = ReportObjectKind.TextObject Then
            Dim txObj As TextObject = CType(roField, TextObject)
            txObj.ApplyFont(f)
        Else
            Dim fObj As FieldObject = CType(roField, FieldObject)
            fObj.ApplyFont(f)
        End If

        Trace.WriteLineIf(traceLevel.TraceVerbose, _
                          "ReportFormatter.setFont( " & _
                          roField.Name & ", " & _
                          f.Name & "-" & _
                          CType(f.Size, String) & "-" & _
                          CType(f.Style, String) & " )")


    End Sub

    Public Sub dumpTable(ByRef dt As DataTable)
        ' The counts line is written whenever tracing is active; the per-column lines appear only
        ' when traceLevel is at least Verbose.
        Trace.WriteLine("ReportFormatter.DataTable ... Columns = " & CStr(dt.Columns.Count) & _
                        "  Rows = " & CStr(dt.Rows.Count))
        Dim dc As DataColumn
        For Each dc In dt.Columns
            Trace.WriteLineIf(traceLevel.TraceVerbose, _
                              "Column [" & dc.ColumnName & "]  DataType = " & _
                              dc.DataType.ToString)
        Next
    End Sub

    ''' <summary>
    ''' Changes rep in place from the settings rows in dt. Nothing is caught at this level, so an
    ''' exception from makeFont, a conversion or a Crystal call stops the work partway, leaving
    ''' earlier objects already changed.
    ''' </summary>
    Public Sub formatReport(ByVal rep As ReportDocument, _
                            ByRef dt As DataTable)
        DataRepository.dumpDataTable("ReportFormatter.formatReport", dt)

        ' The "all" flag stops everything, "text" skips section restyling, "page" skips print
        ' options and "fontsubs" skips substitution. All default to False except fontsubs, which
        ' defaults to True, so substitution runs only when a fontsubs noformat row holds a false
        ' value such as "N".
        Dim bNoFormat As Boolean = getBoolean(dt, "all", "noformat")
        Dim tNoFormat As Boolean = getBoolean(dt, "text", "noformat")
        Dim pNoFormat As Boolean = getBoolean(dt, "page", "noformat")
        Dim fsNoFormat As Boolean = getBoolean(dt, "fontsubs", "noformat", True)

        If bNoFormat Then
            ' Framework is turning off all the formatting completely
            Return
        End If

        If tNoFormat = False Then

            Dim fDetail As Font
            Dim fDefault As Font = New Font("Arial", 9)

            ' Each section kind gets a font from its own area rows; an area with no rows gets
            ' Arial, 9 pt, regular.
            fDetail = makeFont(dt, "detail", fDefault)

            Dim fRepHead As Font = makeFont(dt, "rheader", fDefault)
            Dim fGrpHead As Font = makeFont(dt, "gheader", fDefault)
            Dim fPageHead As Font = makeFont(dt, "pheader", fDefault)
            Dim fRepFoot As Font = makeFont(dt, "rfooter", fDefault)
            Dim fGrpFoot As Font = makeFont(dt, "gfooter", fDefault)
            Dim fPageFoot As Font = makeFont(dt, "pfooter", fDefault)

            Dim boolOutputType As BooleanOutputType _
                = getBooleanOutputType(dt, "booleanField", "OutputType", BooleanOutputType.TrueOrFalse)

            Dim boolSupDup As Boolean = getBoolean(dt, "commonField", "EnableSuppressIfDuplicated", True)
            Dim boolUseSys As Boolean = getBoolean(dt, "commonField", "EnableUseSystemDefaults", False)

            ' Day, month and year styles are fixed here and are not read from the table; for date
            ' fields only the alignment is configurable.
            Dim dateDay As DayFormat = DayFormat.LeadingZeroNumericDay
            Dim dateMon As MonthFormat = MonthFormat.LeadingZeroNumericMonth
            Dim dateYear As YearFormat = YearFormat.LongYear
            Dim dateAlign As Alignment = getAlignment(dt, "dateField", "HorizontalAlignment", Alignment.LeftAlign)

            Dim dtDay As DayFormat = DayFormat.LeadingZeroNumericDay
            Dim dtMonth As MonthFormat = MonthFormat.LeadingZeroNumericMonth
            Dim dtYear As YearFormat = YearFormat.LongYear
            Dim dtAMPM As AMPMFormat = AMPMFormat.AmPmAfter
            Dim dtHour As HourFormat = HourFormat.NumericHourNoLeadingZero
            Dim dtMinute As MinuteFormat = MinuteFormat.NumericMinute
            Dim dtSecond As SecondFormat = SecondFormat.NoSecond
            ' For date-time fields the AM and PM strings and both separators come from the
            ' datetimefield area, defaulting to " AM", " PM", ":" and " "; hour, minute, second
            ' and AM/PM placement are fixed.
            Dim dtAMString As String = getString(dt, "datetimefield", "amstring", " AM")
            Dim dtPMString As String = getString(dt, "datetimefield", "pmstring", " PM")
            Dim dtHMSep As String = getString(dt, "datetimefield", "hourminuteseparator", ":")
            Dim dtMSSep As String = getString(dt, "datetimefield", "minutesecondseparator", " ")
            Dim dtAlign As Alignment = getAlignment(dt, "datetimeField", "HorizontalAlignment", Alignment.LeftAlign)

            Dim curSym As CurrencySymbolFormat = CurrencySymbolFormat.NoSymbol
            Dim curNeg As NegativeFormat = NegativeFormat.LeadingMinus
            Dim curUseLead As Boolean = getBoolean(dt, "currencyfield", "enableuseleadingzero")
            ' Currency fields default to 2 decimal places, while number fields default to 0
            ' through getInt32's own default; both leading-zero flags default to False.
            Dim curDecPlaces As Integer = getInt32(dt, "currencyfield", "decimalplaces", 2)
            Dim curAlign As Alignment = getAlignment(dt, "currencyField", "HorizontalAlignment", Alignment.RightAlign)

            Dim numSym As CurrencySymbolFormat = CurrencySymbolFormat.NoSymbol
            Dim numNeg As NegativeFormat = NegativeFormat.LeadingMinus
            Dim numUseLead As Boolean = getBoolean(dt, "numberfield", "enableuseleadingzero")
            Dim numDecPlaces As Integer = getInt32(dt, "numberfield", "decimalplaces")
            Dim numAlign As Alignment = getAlignment(dt, "numberField", "HorizontalAlignment", Alignment.RightAlign)

            Dim strAlign As Alignment = getAlignment(dt, "stringField", "HorizontalAlignment", Alignment.LeftAlign)

            ' format the Time type field
            Dim tmHour As HourFormat = HourFormat.NumericHourNoLeadingZero
            Dim tmMinute As MinuteFormat = MinuteFormat.NumericMinute
            Dim tmSecond As SecondFormat = SecondFormat.NoSecond
            Dim tmAMPM As AMPMFormat = AMPMFormat.AmPmAfter
            Dim tmAMString As String = getString(dt, "timefield", "amstring", " AM")
            Dim tmPMString As String = getString(dt, "timefield", "pmstring", " PM")
            Dim tmHMSep As String = getString(dt, "timefield", "hourminuteseparator", ":")
            Dim tmMSSep As String = getString(dt, "timefield", "minutesecondseparator", " ")
            Dim tmAlign As Alignment = getAlignment(dt, "timeField", "HorizontalAlignment", Alignment.RightAlign)

            Dim f As ReportObject
            Dim fld As FieldObject
            Dim s As Section
            Dim iSec As Integer
            Dim iObj As Integer
            ' Page header and page footer sections are skipped in this pass, so their objects keep
            ' their designed formats and fonts. In the other sections only field objects are
            ' restyled; other objects are only traced.
            For iSec = 0 To CInt(rep.ReportDefinition.Sections.Count) - 1
                s = rep.ReportDefinition.Sections(iSec)
                If Not (s.Kind = AreaSectionKind.PageFooter) And Not (s.Kind = AreaSectionKind.PageHeader) Then
                    Trace.WriteLineIf(traceLevel.TraceVerbose, _
                                      "ReportFormatter.formatReport ... Section " & _
                                      CStr(iSec) & "  Kind " & _
                                      (s.Kind.ToString))

                    For iObj = 0 To CInt(s.ReportObjects.Count) - 1
                        f = s.ReportObjects(iObj)
                        If f.Kind = ReportObjectKind.FieldObject Then
                            fld = CType(f, FieldObject)
                            Trace.WriteLineIf(traceLevel.TraceVerbose, _
                                              "ReportFormatter.formatReport            Field Object " & _
                                              CStr(iObj) & " ValueType " & _
                                              (fld.DataSource.ValueType.ToString))

                            ' The format applied depends on the field's value type; types not
                            ' listed, such as boolean fields, keep their designed formatting but
                            ' still get a section font below.
                            Select Case fld.DataSource.ValueType
                                Case FieldValueType.DateTimeField
                                    fld.FieldFormat.DateTimeFormat.DateFormat.DayFormat = dtDay
                                    fld.FieldFormat.DateTimeFormat.DateFormat.MonthFormat = dtMonth
                                    fld.FieldFormat.DateTimeFormat.DateFormat.YearFormat = dtYear
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.HourFormat = dtHour
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.HourMinuteSeparator = dtHMSep
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.MinuteFormat = dtMinute
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.MinuteSecondSeparator = dtMSSep
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.SecondFormat = dtSecond
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.AMPMFormat = dtAMPM
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.AMString = dtAMString
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.PMString = dtPMString

                                    fld.ObjectFormat.HorizontalAlignment = dtAlign
                                Case FieldValueType.DateField
                                    fld.FieldFormat.DateTimeFormat.DateFormat.DayFormat = dateDay
                                    fld.FieldFormat.DateTimeFormat.DateFormat.MonthFormat = dateMon
                                    fld.FieldFormat.DateTimeFormat.DateFormat.YearFormat = dateYear

                                    fld.ObjectFormat.HorizontalAlignment = dateAlign
                                Case FieldValueType.TimeField
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.HourFormat = tmHour
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.HourMinuteSeparator = tmHMSep
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.MinuteFormat = tmMinute
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.MinuteSecondSeparator = tmMSSep
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.SecondFormat = tmSecond
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.AMPMFormat = tmAMPM
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.AMString = tmAMString
                                    fld.FieldFormat.DateTimeFormat.TimeFormat.PMString = tmPMString

                                    fld.ObjectFormat.HorizontalAlignment = tmAlign
                                Case FieldValueType.CurrencyField
                                    fld.FieldFormat.NumericFormat.CurrencySymbolFormat = curSym
                                    fld.FieldFormat.NumericFormat.EnableUseLeadingZero = curUseLead
                                    ' CShort raises OverflowException for a decimalplaces value
                                    ' outside the Short range, and formatReport does not catch it,
                                    ' so the exception reaches the caller after earlier fields
                                    ' have already been changed.
                                    fld.FieldFormat.NumericFormat.DecimalPlaces = CShort(curDecPlaces)
                                    fld.FieldFormat.NumericFormat.NegativeFormat = curNeg

                                    fld.ObjectFormat.HorizontalAlignment = curAlign
                                Case FieldValueType.NumberField
                                    fld.FieldFormat.NumericFormat.CurrencySymbolFormat = numSym
                                    fld.FieldFormat.NumericFormat.EnableUseLeadingZero = numUseLead
                                    fld.FieldFormat.NumericFormat.DecimalPlaces = CShort(numDecPlaces)
                                    fld.FieldFormat.NumericFormat.NegativeFormat = numNeg

                                    fld.ObjectFormat.HorizontalAlignment = numAlign
                                Case FieldValueType.StringField
                                    fld.ObjectFormat.HorizontalAlignment = strAlign
                                Case Else

                            End Select

                            ' modify the font properties

                            ' reset the font to the font used in that report object's Area category
                            Select Case s.Kind
                                ' For example, a field in a group header section receives
                                ' fGrpHead, replacing its designed font whatever it was.
                                Case AreaSectionKind.Detail
                                    setFont(fld, fDetail)
                                Case AreaSectionKind.GroupHeader
                                    setFont(fld, fGrpHead)
                                Case AreaSectionKind.GroupFooter
                                    setFont(fld, fGrpFoot)
                                Case AreaSectionKind.ReportHeader
                                    setFont(fld, fRepHead)
                                Case AreaSectionKind.ReportFooter
                                    setFont(fld, fRepFoot)
                                Case AreaSectionKind.PageHeader
                                Case AreaSectionKind.PageFooter
                                Case Else
                            End Select

                        Else
                            Trace.WriteLineIf(traceLevel.TraceVerbose, _
                                              "ReportFormatter.formatReport            Other Object " & _
                                              CStr(iObj) & " Kind " & _
                                              (f.Kind.ToString))

                        End If ' ReportObjectKind.FieldObject

                    Next iObj
                End If
            Next iSec
        End If 'tNoFormat 

        ' font substitution: an object whose font face contains a substitution key
        '   gets the font built for that key

        If fsNoFormat = False Then
            Dim fHashTable As Hashtable

            ' Unlike the restyling pass, this pass visits every section, including page header and
            ' footer, and both field and text objects. Because restyling ran first, fields in body
            ' sections are matched against the face just applied, not the designed one.
            Trace.WriteLineIf(traceLevel.TraceVerbose, _
                              "ReportFormatter.formatReport ... Font Substitution")
            ' Format the fonts
            fHashTable = makeFontTable(dt)

            Dim s As Section
            Dim f As ReportObject
            Dim fld As FieldObject
            Dim txt As TextObject
            Dim iSec As Integer
            Dim iObj As Integer
            For iSec = 0 To CInt(rep.ReportDefinition.Sections.Count) - 1
                s = rep.ReportDefinition.Sections(iSec)
                For iObj = 0 To CInt(s.ReportObjects.Count) - 1
                    f = s.ReportObjects(iObj)
                    If f.Kind = ReportObjectKind.FieldObject Then
                        fld = CType(f, FieldObject)
                        ' The face name is lowered so that it matches the lowered keys from
                        ' makeFontTable. For example, with key "heading", a text object in
                        ' "Heading Bold" becomes "heading bold", contains "heading", and receives
                        ' that key's font.
                        Dim fFace As String = fld.Font.Name.ToLower
                        Dim fStr As String = fld.Font.FontFamily.Name

                        ' Objects with an empty face name are left alone.
                        If fFace.Length > 0 Then
                            ' Hashtable key order is not defined, so if two keys both occur in one
                            ' face name, such as "head" and "heading" in "heading bold", which
                            ' font is applied is not fixed. Exit For stops at the first hit.
                            For Each s1 As String In fHashTable.Keys
                                Dim fval As Font = CType(fHashTable(s1), Font)

                                If fFace.IndexOf(s1) > -1 Then
                                    fld.ApplyFont(fval)
                                    Exit For
                                End If

                            Next
                        End If
                    ElseIf f.Kind = ReportObjectKind.TextObject Then
                        txt = CType(f, TextObject)
                        Dim fFace As String = txt.Font.Name.ToLower
                        Dim fStr As String = txt.Font.FontFamily.Name

                        If fFace.Length > 0 Then
                            For Each s1 As String In fHashTable.Keys
                                Dim fval As Font = CType(fHashTable(s1), Font)

                                If fFace.IndexOf(s1) > -1 Then
                                    txt.ApplyFont(fval)
                                    Exit For
                                End If

                            Next
                        End If
                    End If
                Next iObj
            Next iSec
        End If 'fsNoFormat    

        ' A page noformat row with a true value ends the work here, after text formatting and
        ' substitution have already run.
        If pNoFormat = True Then
            Return
        End If

        ' Orientation
        Dim strOrient As String = getString(dt, "page", "orientation", rep.PrintOptions.PaperOrientation.ToString).ToLower

        Select Case strOrient
            Case "landscape"
                rep.PrintOptions.PaperOrientation = PaperOrientation.Landscape
            Case "portrait"
                rep.PrintOptions.PaperOrientation = PaperOrientation.Portrait
            Case Else
                rep.PrintOptions.PaperOrientation = PaperOrientation.DefaultPaperOrientation
        End Select

        ' Duplex
        Dim strDup As String = getString(dt, "page", "printerduplex", rep.PrintOptions.PrinterDuplex.ToString).ToLower

        ' Same pattern as orientation, but only "vertical" and "horizontal" are kept. Any other
        ' row value, and any other current setting when there is no row, becomes
        ' PrinterDuplex.Default.
        Select Case strDup
            Case "vertical"
                rep.PrintOptions.PrinterDuplex = PrinterDuplex.Vertical
            Case "horizontal"
                rep.PrintOptions.PrinterDuplex = PrinterDuplex.Horizontal
            Case Else
                rep.PrintOptions.PrinterDuplex = PrinterDuplex.Default
        End Select

        ' Margins
        Dim p As PageMargins
        ' Margins start from the document's current ones, and each side is replaced only by a
        ' positive value, so 0, a negative number, a missing row or unparsable text leaves that
        ' side unchanged. The edits reach the report through ApplyPageMargins at the end.
        p = rep.PrintOptions.PageMargins
        Dim iMargin As Integer

        iMargin = getInt32(dt, "page", "bottomMargin", 0)
        If iMargin > 0 Then
            p.bottomMargin = iMargin
        End If

        iMargin = getInt32(dt, "page", "leftMargin", 0)
        If iMargin > 0 Then
            p.leftMargin = iMargin
        End If

        iMargin = getInt32(dt, "page", "rightMargin", 0)
        If iMargin > 0 Then
            p.rightMargin = iMargin
        End If

        iMargin = getInt32(dt, "page", "topMargin", 0)
        If iMargin > 0 Then
            p.topMargin = iMargin
        End If

        rep.PrintOptions.ApplyPageMargins(p)

    End Sub

    ''' <summary>
    ''' Replaces the named formula's text with value wrapped in double quotes, which makes the
    ''' formula a string literal; for example, value ABC gives formula text "ABC". A missing formula
    ''' or any other failure is traced under the label formatNames and then ignored.
    ''' </summary>
    Public Sub SpecialField(ByVal rpt As ReportDocument, _
                             ByVal name As String, _
                             ByVal value As String)

        Try
            ' Insert the passed value into the formula field
            Dim rrFormula As FormulaFieldDefinition
            rrFormula = rpt.DataDefinition.FormulaFields(name)
            rrFormula.Text = String.Format("""{0}""", value)
        Catch ex As Exception
            Trace.WriteLine("ReportFormatter.formatNames( " & name & _
                            ", " & value & " ) ... has error " & ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Fills formula fields of rpt, then of every subreport, from the same parameter set. A failure
    ''' on one parameter is traced and skipped, so the remaining parameters are still applied.
    ''' </summary>
    Public Sub formatFormulae(ByRef rpt As ReportDocument, _
                              ByRef dParms As ReportParameters)
        Dim r As ReportObject
        Dim d As DictionaryEntry
        Dim f As FormulaFieldDefinition
        Dim sro As SubreportObject
        Dim csro As ReportDocument


        ' Update the formulae
        '   for each parameter
        '       if parameter is a formula-type string
        '       and if the .rpt defines a Formula of the same name
        '       then set the .rpt formula to contain the string wrapped in double-quotes
        '
        If rpt.DataDefinition.FormulaFields.Count > 0 Then
            Dim hdEnum As IDictionaryEnumerator = dParms.GetEnumerator
            While hdEnum.MoveNext
                d = CType(hdEnum.Current, DictionaryEntry)
                If dParms.isFormulaType(d.Key) Then
                    Try
                        ' A failed lookup here is taken to mean the report has no formula of that
                        ' name; the Catch traces it as a warning and moves on to the next
                        ' parameter.
                        f = rpt.DataDefinition.FormulaFields.Item(d.Key)

                        If Not TypeOf d.Value Is String Then
                            Trace.WriteLineIf(traceLevel.TraceWarning, _
                                              "ReportFormatter.formatFormulae( " & rpt.Name & " ) parameter [" & d.Key & "] is not a String.")
                            ' Continue While inside the Try skips this parameter, leaving the
                            ' formula's existing text in place.
                            Continue While
                        End If
                        ' A value already beginning with a double quote is written unchanged, so
                        ' the caller can supply complete formula text; otherwise it is wrapped,
                        ' for example Annual becomes "Annual".
                        If d.Value.StartsWith("""") Then
                            f.Text = CType(d.Value, String)
                        Else
                            f.Text = """" & d.Value & """"
                        End If
                    Catch ex As Exception
                        Trace.WriteLineIf(traceLevel.TraceWarning, _
                                          "ReportFormatter.formatFormulae( " & rpt.Name & " ) has no formula named [" & d.Key & "]")
                    End Try
                End If
            End While
        Else
            Trace.WriteLineIf(traceLevel.TraceVerbose, _
                              "ReportFormatter.formatFormulae( " + rpt.Name + " ) has no formulae defined")
        End If

        ' Only subreport objects found in rpt's ReportDefinition are opened. Each is passed the
        ' same dParms, and its own subreports are reached through the recursive call; a subreport
        ' with no formulae only traces that fact before its objects are searched.
        For Each r In rpt.ReportDefinition.ReportObjects
            If TypeOf r Is SubreportObject Then
                sro = CType(r, SubreportObject)
                csro = sro.OpenSubreport(sro.SubreportName)
                Trace.WriteLine("formatFormulae( " + rpt.Name + " ) Subreport " & _
                                 sro.SubreportName & " requires " + CStr(csro.Database.Tables.Count) + " tables")

                formatFormulae(csro, dParms)
            End If
        Next r

    End Sub
End Class

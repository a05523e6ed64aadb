' Builds an audit report of an import in a one-table DataSet. Callers pass in a table of imported
' rows, and each row's RowState decides whether it is logged as new, changed, unchanged or
' invalid; parse errors and skipped duplicates are recorded directly. Every report line goes
' through addRow, which stamps a running UNIQUEID so that lines sharing a row number, event type
' and name still fit the four-column primary key. Running totals live in six counter rows whose
' sums finishReport turns into summary lines. Count supplies the record total that the throughput
' lines need, so it must run before Done or the first read of the DataSet property, which is where
' the end time is stamped and the records-per-second lines are added.
Option Explicit On

Imports System
Imports System.Data


Imports Norrenia.MVPTax.MD.ReportLib.DataRepository

Public Class ImportTracker

    ''' <summary>
    ''' Public, so callers can reach the report directly. The DataSet property returns the same
    ''' object but also finishes the timing and dumps it.
    ''' </summary>
    Public dsReport As DataSet
    Private dtReport As DataTable
    ''' <summary>
    ''' Scratch row shared by every report method: each one fills a fresh NewRow here and hands it
    ''' to addRow, so it only ever holds the last line built.
    ''' </summary>
    Private drReport As DataRow

    ''' <summary>
    ''' Counter rows created with NewRow but not passed to addRow. Only their EVENTCOUNT is used, as
    ''' running totals that Evaluate, RecordError and RecordDup raise and finishReport reads.
    ''' </summary>
    Private drUnchanged As DataRow
    Private drNew As DataRow
    Private drChanged As DataRow
    Private drInvalid As DataRow
    Private drErrors As DataRow
    Private drDup As DataRow

    ''' <summary>
    ''' Next UNIQUEID value. It starts at 10001 and rises by one on every addRow call, including
    ''' calls whose insert fails.
    ''' </summary>
    Private uniqueKey As Integer

    Private bNewDetails As Boolean
    Private bChangeDetails As Boolean
    Private bUnchangedDetails As Boolean
    ''' <summary>
    ''' Total record count set by Count. While it is zero, calculateTimes adds nothing, which also
    ''' keeps it from dividing by zero.
    ''' </summary>
    Private dRecords As Double
    Private timeStart As DateTime
    ''' <summary>
    ''' MinValue means the end time has not been stamped yet; the DataSet getter tests for exactly
    ''' this value.
    ''' </summary>
    Private timeEnd As DateTime
    Private dtMapping As DataTable
    ''' <summary>
    ''' Becomes true only when Evaluate finishes its loop without an exception; Done returns it.
    ''' </summary>
    Private bEvaluated As Boolean

    ''' <summary>
    ''' The three flags choose which per-row detail lines Evaluate writes; the counts are kept
    ''' either way. The optional mapping table feeds the column-name lookup in changeReport and can
    ''' be replaced later through Mapping.
    ''' </summary>
    Public Sub New(Optional ByVal showNewDetails As Boolean = True, _
                   Optional ByVal showChangeDetails As Boolean = True, _
                   Optional ByVal showUnchangedDetails As Boolean = False, _
                   Optional ByRef a_dtMapping As DataTable = Nothing)

        Try
            Dim primarykey(4) As DataColumn, dc As DataColumn

            bEvaluated = False

            bNewDetails = showNewDetails
            bChangeDetails = showChangeDetails
            bUnchangedDetails = showUnchangedDetails

            timeStart = DateTime.Now
            timeEnd = DateTime.MinValue

            dRecords = 0
            uniqueKey = 10001

            dsReport = New DataSet("Report")
            dtReport = dsReport.Tables.Add("Results")

            ' ROWNUMBER, EVENTTYPE, EVENTNAME and UNIQUEID make up the key. Because UNIQUEID
            ' differs on each added row, two lines for the same input row and column do not
            ' collide.
            dc = dtReport.Columns.Add("ROWNUMBER", Type.GetType("System.Int64"))
            primarykey(0) = dc
            dc = dtReport.Columns.Add("EVENTTYPE", Type.GetType("System.String"))
            primarykey(1) = dc
            dc = dtReport.Columns.Add("EVENTNAME", Type.GetType("System.String"))
            primarykey(2) = dc
            dc = dtReport.Columns.Add("UNIQUEID", Type.GetType("System.Int32"))
            primarykey(3) = dc

            'Create Columns
            dc = dtReport.Columns.Add("EVENTNUM", Type.GetType("System.Int32"))
            ' EVENTNUM may not be null, so every report method sets it, always to the digit that
            ' leads its EVENTTYPE text.
            dc.AllowDBNull = False
            dc = dtReport.Columns.Add("PROPERTYID", Type.GetType("System.Int64"))
            dc.AllowDBNull = True
            dc = dtReport.Columns.Add("BLOCK", Type.GetType("System.String"))
            dc.AllowDBNull = True
            dc = dtReport.Columns.Add("LOT", Type.GetType("System.String"))
            dc.AllowDBNull = True
            dc = dtReport.Columns.Add("ROWSTATUS", Type.GetType("System.Int32"))
            dc.AllowDBNull = True
            dc = dtReport.Columns.Add("COLUMNNAME", Type.GetType("System.String"))
            dc.AllowDBNull = True
            dc = dtReport.Columns.Add("OLDVALUE", Type.GetType("System.String"))
            dc.AllowDBNull = True
            dc = dtReport.Columns.Add("NEWVALUE", Type.GetType("System.String"))
            dc.AllowDBNull = True
            dc = dtReport.Columns.Add("EVENTCOUNT", Type.GetType("System.Int32"))
            dc.AllowDBNull = True
            dc = dtReport.Columns.Add("EVENTMESSAGE", Type.GetType("System.String"))
            dc.AllowDBNull = True
            dtReport.PrimaryKey = primarykey

            ' Each counter starts at zero, and only its EVENTCOUNT changes after construction.
            drUnchanged = dtReport.NewRow
            drUnchanged("EVENTTYPE") = "9< Counts >"
            drUnchanged("EVENTNUM") = 9
            drUnchanged("ROWNUMBER") = 9999992
            drUnchanged("EVENTCOUNT") = 0
            drUnchanged("EVENTNAME") = "Total Unchanged"

            drNew = dtReport.NewRow
            drNew("EVENTTYPE") = "9< Counts >"
            drNew("EVENTNUM") = 9
            drNew("ROWNUMBER") = 9999991
            drNew("EVENTCOUNT") = 0
            drNew("EVENTNAME") = "Total New"

            drChanged = dtReport.NewRow
            drChanged("EVENTTYPE") = "9< Counts >"
            drChanged("EVENTNUM") = 9
            drChanged("ROWNUMBER") = 9999993
            drChanged("EVENTCOUNT") = 0
            drChanged("EVENTNAME") = "Total Changed"

            drInvalid = dtReport.NewRow
            drInvalid("EVENTTYPE") = "9< Counts >"
            drInvalid("EVENTNUM") = 9
            drInvalid("ROWNUMBER") = 9999995
            drInvalid("EVENTCOUNT") = 0
            drInvalid("EVENTNAME") = "Total Invalid Data"

            drErrors = dtReport.NewRow
            drErrors("EVENTTYPE") = "9< Counts >"
            drErrors("EVENTNUM") = 9
            drErrors("ROWNUMBER") = 9999996
            drErrors("EVENTCOUNT") = 0
            drErrors("EVENTNAME") = "Total Errors"

            drDup = dtReport.NewRow
            drDup("EVENTTYPE") = "9< Counts >"
            drDup("EVENTNUM") = 9
            drDup("ROWNUMBER") = 9999997
            drDup("EVENTCOUNT") = 0
            drDup("EVENTNAME") = "Total Duplicates Found"

            dtMapping = a_dtMapping

        Catch ex As Exception
            Trace.WriteLine("ImportTracker.New" & ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Adds two performance lines based on the whole seconds between timeStart and timeEnd. For
    ''' example, 600 records over 120 seconds gives "5.00 recs/sec" with EVENTCOUNT 5, and "0.20
    ''' secs/rec" with EVENTCOUNT 0 because CInt rounds 0.2 to 0.
    ''' </summary>
    Private Sub calculateTimes()

        If dRecords > 0 Then
            Dim iDifferenceinSeconds As Integer
            ' DateDiff counts whole seconds, so a run shorter than one second gives 0 and the next
            ' test skips both lines.
            iDifferenceinSeconds = CInt(DateDiff(DateInterval.Second, timeStart, timeEnd))
            If iDifferenceinSeconds > 0 Then
                Dim dSeconds As Double = CDbl(iDifferenceinSeconds)
                Dim dbsecondsrec As Double = dRecords / dSeconds
                Dim dbrecsfsec As Double = dSeconds / dRecords
                Dim strReturn As String

                drReport = dtReport.NewRow
                drReport("EVENTTYPE") = "9< Performance >"
                drReport("EVENTCOUNT") = CInt(dbsecondsrec)

                drReport("EVENTNAME") = "Records per Second"
                strReturn = dbsecondsrec.ToString("F")
                drReport("EVENTNUM") = 9
                drReport("EVENTMESSAGE") = strReturn & " recs/sec"
                ' Both performance lines share ROWNUMBER and EVENTTYPE; their different EVENTNAME
                ' and UNIQUEID values keep the key distinct.
                drReport("ROWNUMBER") = 99999999
                addRow(drReport)


                drReport = dtReport.NewRow
                drReport("EVENTTYPE") = "9< Performance >"
                drReport("EVENTCOUNT") = CInt(dbrecsfsec)
                drReport("EVENTNAME") = "Seconds per Record"
                strReturn = dbrecsfsec.ToString("F")
                drReport("EVENTNUM") = 9
                drReport("EVENTMESSAGE") = strReturn & " secs/rec"
                drReport("ROWNUMBER") = 99999999
                addRow(drReport)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Every report line passes through here. UNIQUEID is assigned before the Try, so the counter
    ''' advances even when Rows.Add throws, for example on a constraint error, and that failure is
    ''' only traced.
    ''' </summary>
    Private Sub addRow(ByRef dr As DataRow)
        dr("UNIQUEID") = uniqueKey
        uniqueKey = uniqueKey + 1
        Try
            Trace.WriteLine(String.Format("ImportTracker..addRow( {0}, {1}, {2}, {3} )", dr("ROWNUMBER"), dr("EVENTTYPE"), dr("EVENTNAME"), dr("UNIQUEID")))
            dtReport.Rows.Add(dr)
        Catch ex As Exception
            Trace.WriteLine("ImportTracker.addRow" & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Always stamps a new end time and adds performance lines, so a second call adds another pair.
    ''' Returns whether Evaluate completed.
    ''' </summary>
    Public Function Done() As Boolean
        timeEnd = DateTime.Now
        calculateTimes()
        Return bEvaluated
    End Function

    ''' <summary>
    ''' Walks the imported table, classifies each row by its RowState, writes the detail lines the
    ''' constructor flags allow, and raises the counter rows. The input needs MROWNUMBER and
    ''' MPROPERTYID. Block and lot come from MBLOCKANDLOT, or from MBLOCK with an optional MLOT. An
    ''' exception stops the loop, is traced, and leaves bEvaluated false.
    ''' </summary>
    Public Sub Evaluate(ByRef dt As DataTable)


        Dim bBlockandLot As Boolean, bHasBlock As Boolean, bHasLot As Boolean

        Dim blockandlot As String
        Dim lot As String
        Dim col As Integer
        Dim colsInError() As DataColumn
        Dim dc As DataColumn
        Dim dr As DataRow
        Dim bHasChanged As Boolean, bColChanged As Boolean
        Dim strNew As String
        Dim dt1 As DateTime
        Dim value, valueOld As Object

        ' lot is reassigned only in the MBLOCK branch and the fallback branch, so when
        ' MBLOCKANDLOT is present lot stays empty for every row.
        lot = ""

        ' Column presence is checked once, and the same branch then applies to every row.
        bBlockandLot = dt.Columns.Contains("MBLOCKANDLOT")
        bHasBlock = dt.Columns.Contains("MBLOCK")
        bHasLot = dt.Columns.Contains("MLOT")

        Dim rowStart As Integer = 0
        ' Reading a deleted row's current values throws, so Dump prints <XXXX> for those cells.
        Dump(dt)
        Trace.WriteLine(String.Format("ImportTracker.Evaluate Total Rows = {0}  Current Rows = {1}", dRecords, dt.Rows.Count))

        dumpDataTable("ImportTracker.Evaluate Begin", dtReport)

        Try
            For Each dr In dt.Rows

                ' Extract Block and Lot from the datarow; a deleted row keeps only its original
                ' values, and its branch below reports nothing.
                If dr.RowState = DataRowState.Deleted Then
                    blockandlot = ""
                ElseIf bBlockandLot Then
                    blockandlot = ColumnValue(dr, "MBLOCKANDLOT")
                ElseIf bHasBlock Then
                    blockandlot = ColumnValue(dr, "MBLOCK")
                    If bHasLot Then
                        lot = ColumnValue(dr, "MLOT")
                    Else
                        lot = ""
                    End If
                Else
                    blockandlot = ""
                    lot = ""
                End If

                ' A deleted row only exposes its Original version; asking for the Default version
                ' would throw.
                Trace.WriteLine("Row " & rowStart & " = " & dr("MROWNUMBER", If(dr.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Default)))
                rowStart = rowStart + 1

                'Capture and test for
                If dr.HasErrors Then colsInError = dr.GetColumnsInError()
                Select Case dr.RowState
                    ' An added row with column errors counts as invalid rather than new, but its
                    ' new-record detail line is still written when that flag is on.
                    Case DataRowState.Added
                        If bNewDetails Then
                            newReport(CInt(dr("MROWNUMBER")), CLng(dr("MPROPERTYID")), blockandlot, lot)
                        End If
                        If dr.HasErrors Then
                            For Each dc In colsInError
                                ' An added row has no original value, so the old value is a
                                ' placeholder and the new-value slot gets the column object's text
                                ' rather than the cell.
                                invalidReport(CInt(dr("MROWNUMBER")), CLng(dr("MPROPERTYID")), blockandlot, lot, "< new record >", dc.ToString, dc.ColumnName, dr.GetColumnError(dc.ColumnName))
                            Next
                            drInvalid("EVENTCOUNT") += 1
                        Else
                            drNew("EVENTCOUNT") += 1
                        End If
                    ' Deleted rows produce no line and no count.
                    Case DataRowState.Deleted
                    ' The row counts as changed if any compared column differs.
                    ' MINTERFACECONTROLID is never compared.
                    Case DataRowState.Modified
                        bHasChanged = False
                        dumpDataRowChanges("ImportTracker.Evaluate:Modified", dr)
                        For col = 0 To dr.Table.Columns.Count - 1
                            If dr.Table.Columns(col).ColumnName = "MINTERFACECONTROLID" Then
                                Continue For
                            End If

                            ' Equals compares the boxed current and original values, so DBNull
                            ' against DBNull is equal, while DBNull against an empty string is
                            ' not.
                            If Not dr(col).Equals(dr(col, DataRowVersion.Original)) Then
                                bColChanged = True

                                ' With details off, the normalising tests below are skipped and
                                ' any raw difference counts as a change. With details on, a text
                                ' difference that disappears after Trim is dropped, such as "12 "
                                ' against "12", or DBNull against "".
                                If bChangeDetails Then

                                    value = dr(col, DataRowVersion.Original)
                                    ' Dates are shown as short date strings. The Trim comparison
                                    ' applies only to non-date values, so two dates that differ
                                    ' only in time of day still count as changed.
                                    If TypeOf value Is DateTime Or TypeOf value Is DateTime Then
                                        dt1 = CDate(value)
                                        valueOld = dt1.ToShortDateString()
                                    Else
                                        valueOld = value.ToString()
                                    End If
                                    value = dr(col)
                                    If TypeOf value Is DateTime Or TypeOf value Is DateTime Then
                                        dt1 = CDate(value)
                                        value = dt1.ToShortDateString()
                                        strNew = CStr(value)
                                    Else
                                        strNew = value.ToString
                                        If Trim(strNew) = Trim(CStr(valueOld)) Then
                                            bColChanged = False

                                        End If
                                    End If
                                    ' Differences in MRECORDENDINDICATOR are never reported and,
                                    ' with details on, never mark the row as changed.
                                    If dr.Table.Columns(col).ColumnName = "MRECORDENDINDICATOR" Then
                                        bColChanged = False
                                    End If
                                    If bColChanged Then
                                        changeReport(CInt(dr("MROWNUMBER")), CLng(dr("MPROPERTYID")), blockandlot, lot, CStr(valueOld), strNew, dr.Table.Columns(col).ColumnName)
                                    End If
                                End If
                                If bColChanged Then bHasChanged = True
                            End If
                        Next

                        'maintain counts
                        If bHasChanged Then
                            drChanged("EVENTCOUNT") += 1
                        Else
                            drUnchanged("EVENTCOUNT") += 1
                            If bUnchangedDetails Then
                                unchangedReport(CInt(dr("MROWNUMBER")), CLng(dr("MPROPERTYID")), blockandlot, lot)
                            End If
                        End If

                        ' Errors on a modified row add one invalid count on top of the changed or
                        ' unchanged count above, so the row appears in both tallies. Old and new
                        ' values are formatted the same way as for change lines.
                        If dr.HasErrors Then
                            For Each dc In colsInError
                                value = dr(dc, DataRowVersion.Original)
                                If TypeOf value Is DateTime Or TypeOf value Is DateTime Then
                                    dt1 = CDate(value)
                                    valueOld = dt1.ToShortDateString()
                                Else
                                    valueOld = value.ToString()
                                End If
                                value = dr(dc)
                                If TypeOf value Is DateTime Or TypeOf value Is DateTime Then
                                    dt1 = CDate(value)
                                    value = dt1.ToShortDateString()
                                    strNew = CStr(value)
                                Else
                                    strNew = value.ToString
                                End If
                                invalidReport(CInt(dr("MROWNUMBER")), CLng(dr("MPROPERTYID")), blockandlot, lot, CStr(valueOld), strNew, dc.ColumnName, dr.GetColumnError(dc.ColumnName))
                            Next
                            drInvalid("EVENTCOUNT") += 1
                        End If

                    Case DataRowState.Unchanged
                        drUnchanged("EVENTCOUNT") += 1
                        If bUnchangedDetails Then
                            unchangedReport(CInt(dr("MROWNUMBER")), CLng(dr("MPROPERTYID")), blockandlot, lot)
                        End If
                    ' Detached is the only other state; such a row is traced but not counted.
                    Case Else
                        Trace.WriteLine("Hole here ... DataRowState = " & CInt(dr.RowState))
                End Select
            Next
            bEvaluated = True
        Catch ex As Exception
            Trace.WriteLine("ImportTracker.Evaluate" & vbCrLf & ex.ToString)
        End Try
        Trace.WriteLine(String.Format("ImportTracker.Evaluate Total Rows = {0}  Current Rows = {1} Processed Rows {2}", dRecords, dt.Rows.Count, rowStart))

        dumpDataTable("ImportTracker.Evaluate End", dtReport)

    End Sub

    ''' <summary>
    ''' Records an input line that failed to parse, outside Evaluate. BLOCK is characters 1 to 5 of
    ''' the raw text and LOT is characters 5 to 8, so "ABCDEFGHIJ" gives ABCDE and EFGH; shorter
    ''' text gives shorter or empty parts. Each call adds one to the errors counter.
    ''' </summary>
    Public Sub RecordError(ByVal row As Integer, ByVal pid As Long, ByVal pname As String, ByVal errnumber As Integer, ByVal errmessage As String, ByVal iotext As String)
        drReport = dtReport.NewRow
        drReport("EVENTTYPE") = "5< Records with errors >"
        drReport("EVENTNUM") = 5
        drReport("EVENTCOUNT") = 1
        drReport("EVENTNAME") = ""
        drReport("ROWSTATUS") = errnumber
        drReport("NEWVALUE") = iotext
        drReport("ROWNUMBER") = row
        drReport("BLOCK") = Left(iotext, 5)
        drReport("LOT") = Mid(iotext, 5, 4)
        drReport("EVENTMESSAGE") = errmessage
        addRow(drReport)
        drErrors("EVENTCOUNT") += 1
    End Sub

    ''' <summary>
    ''' Logs a skipped duplicate input line, with block and lot supplied by the caller, and adds one
    ''' to the duplicates counter.
    ''' </summary>
    Public Sub RecordDup(ByVal row As Integer, ByVal pid As Long, ByVal block As String, ByVal lot As String, ByVal iotext As String)

        drReport = dtReport.NewRow
        drReport("EVENTTYPE") = "6< Duplicate-Records Ignored >"
        drReport("EVENTNUM") = 6
        drReport("EVENTCOUNT") = 1
        drReport("EVENTNAME") = ""
        drReport("NEWVALUE") = iotext
        drReport("ROWNUMBER") = row
        drReport("BLOCK") = block
        drReport("LOT") = lot
        addRow(drReport)
        drDup("EVENTCOUNT") += 1

    End Sub
    ''' <summary>
    ''' Written for each added row only when the new-details flag is on; the new count itself is
    ''' kept in Evaluate.
    ''' </summary>
    Private Sub newReport(ByVal row As Integer, ByVal pid As Long, ByVal block As String, ByVal lot As String)

        drReport = dtReport.NewRow
        drReport("EVENTTYPE") = "1< New >"
        drReport("EVENTNUM") = 1
        drReport("EVENTCOUNT") = 1
        drReport("EVENTNAME") = "< New Record >"
        drReport("ROWNUMBER") = row
        drReport("PROPERTYID") = pid
        drReport("BLOCK") = block
        drReport("LOT") = lot
        addRow(drReport)

    End Sub
    ''' <summary>
    ''' EVENTNAME repeats the row number as text, so lines for different rows differ in name as well
    ''' as in row number.
    ''' </summary>
    Private Sub unchangedReport(ByVal row As Integer, ByVal pid As Long, ByVal block As String, ByVal lot As String)

        drReport = dtReport.NewRow
        drReport("EVENTTYPE") = "4< Unchanged Records >"
        drReport("EVENTNUM") = 4
        drReport("EVENTCOUNT") = 1
        drReport("EVENTNAME") = CStr(row)
        drReport("ROWNUMBER") = row
        drReport("PROPERTYID") = pid
        drReport("BLOCK") = block
        drReport("LOT") = lot

        addRow(drReport)
    End Sub
    ''' <summary>
    ''' Writes one line per changed column. With a mapping table, EVENTNAME shows the ORIGNAME of
    ''' the first row whose CORRECTED_NAME matches the column, or "&lt; Unknown Column &gt;" if none
    ''' matches; COLUMNNAME always keeps the table's own column name.
    ''' </summary>
    Private Sub changeReport(ByVal row As Integer, ByVal pid As Long, ByVal block As String, ByVal lot As String, ByVal oldvalue As String, ByVal newvalue As String, ByVal columnname As String)


        Trace.WriteLine( _
           String.Format("ImportTracker.changeReport( {0}, {1}, {2}, {3}, old [{4}], new [{5}], {6} )", row, pid, block, lot, oldvalue, newvalue, columnname))


        drReport = dtReport.NewRow
        drReport("EVENTTYPE") = "2< Changed Records >"
        drReport("EVENTNUM") = 2
        drReport("EVENTCOUNT") = 1
        If dtMapping Is Nothing Then
            drReport("EVENTNAME") = columnname
        Else
            Dim a_rows() As DataRow
            ' Single quotes are doubled so that a name containing a quote stays a valid literal in
            ' the Select filter.
            a_rows = dtMapping.Select("CORRECTED_NAME = '" & Replace(columnname, "'", "''") & "'")
            If a_rows.Length > 0 Then
                drReport("EVENTNAME") = a_rows(0)("ORIGNAME")
            Else
                drReport("EVENTNAME") = "< Unknown Column >"
            End If
        End If

        drReport("ROWNUMBER") = row
        drReport("PROPERTYID") = pid
        drReport("BLOCK") = block
        drReport("LOT") = lot

        drReport("COLUMNNAME") = columnname
        drReport("OLDVALUE") = oldvalue
        drReport("NEWVALUE") = newvalue

        addRow(drReport)


    End Sub
    ''' <summary>
    ''' Writes one line per column in error, carrying the column's error text in EVENTMESSAGE.
    ''' Counting is left to the caller, once per row rather than once per column.
    ''' </summary>
    Private Sub invalidReport(ByVal row As Integer, ByVal pid As Long, ByVal block As String, ByVal lot As String, ByVal oldvalue As String, ByVal newvalue As String, ByVal columnname As String, ByVal strError As String)

        drReport = dtReport.NewRow
        drReport("EVENTTYPE") = "3< Invalid Records >"
        drReport("EVENTNUM") = 3
        drReport("EVENTNAME") = columnname
        drReport("EVENTCOUNT") = 1
        drReport("ROWNUMBER") = row
        drReport("PROPERTYID") = pid
        drReport("BLOCK") = block
        drReport("LOT") = lot

        drReport("COLUMNNAME") = columnname
        drReport("OLDVALUE") = oldvalue
        drReport("NEWVALUE") = newvalue
        drReport("EVENTMESSAGE") = strError

        addRow(drReport)

    End Sub
    ''' <summary>
    ''' Must run before Done or the first DataSet read for the performance lines to appear. The
    ''' value is also written as a Grand Total line at ROWNUMBER 9999999.
    ''' </summary>
    Public Sub Count(ByVal value As Integer)
        countReport("Grand Total Records", value, 9999999)
        dRecords = CDbl(value)
    End Sub
    Private Sub countReport(ByVal name As String, ByVal count As Long, ByVal row As Integer)

        drReport = dtReport.NewRow
        drReport("EVENTTYPE") = "9< Counts >"
        drReport("EVENTNUM") = 9
        drReport("EVENTCOUNT") = count
        drReport("EVENTNAME") = name
        drReport("ROWNUMBER") = row
        addRow(drReport)

    End Sub
    ''' <summary>
    ''' Valid is new + unchanged + changed, for example 10 + 5 + 3 = 18; invalid is invalid rows
    ''' plus parse errors. The counters are read at call time, so call this after Evaluate and the
    ''' Record methods.
    ''' </summary>
    Public Sub finishReport()

        'How many total Valid records were found??
        countReport("Total Valid Records", drNew("EVENTCOUNT") + drUnchanged("EVENTCOUNT") + drChanged("EVENTCOUNT"), 9999994)

        'How many total Invalid records were found??
        countReport("Total Invalid Records", drInvalid("EVENTCOUNT") + drErrors("EVENTCOUNT"), 9999995)

        'How many duplicates were found
        countReport("Total Duplicate Records Ignored", drDup("EVENTCOUNT"), 9999997)


    End Sub
    ''' <summary>
    ''' The setter ignores its value. Each read dumps and exports the report, while the end time is
    ''' stamped only on a read that happens before Done.
    ''' </summary>
    Public Property DataSet() As DataSet
        Get
            If timeEnd = DateTime.MinValue Then
                '  let's assume, the 'dataset' property was called, the report has finished.
                timeEnd = DateTime.Now
                calculateTimes()
            End If
            Dump()
            Return dsReport
        End Get
        Set(ByVal value As DataSet)

        End Set
    End Property
    ''' <summary>
    ''' Gives exportDataSet a name containing the current time as _yyyyMMdd_HHmmss, so reads in
    ''' different seconds get different names, and then traces the table.
    ''' </summary>
    Public Sub Dump()
        Dim dt As DataTable = dsReport.Tables(0)
        exportDataSet("ImportTracker" & DateTime.Now.ToString("_yyyyMMdd_HHmmss") & ".xml", dsReport)
        Dump(dt)
    End Sub

    ''' <summary>
    ''' Writes a header of tab-separated column names, then one line per row, with DBNull shown as
    ''' &lt;NULL&gt;. Any failure outside a cell read ends the dump with a traced exception.
    ''' </summary>
    Private Sub Dump(ByVal dt As DataTable)
        Dim r As DataRow
        Dim c As Integer
        Dim s As String
        Dim ex As Exception
        Try
            Trace.WriteLine("- By Enumerator -----------------------------------------------------------------------------------------------")
            s = ""
            For c = 0 To dt.Columns.Count - 1
                s = s & dt.Columns.Item(c).ColumnName & ControlChars.Tab
            Next
            Trace.WriteLine(s)

            For Each r In dt.Rows
                s = ""
                For c = 0 To dt.Columns.Count - 1
                    Try
                        If TypeOf r(c) Is DBNull Then
                            s = s & ControlChars.Tab & "<NULL>"
                        Else
                            s = s & ControlChars.Tab & r(c).ToString()
                        End If
                    Catch
                        s = s & ControlChars.Tab & "<XXXX>"
                    End Try
                Next
                Trace.WriteLine(s)

            Next
            Trace.WriteLine("------------------------------------------------------------------------------------------------------")
        Catch ex
            Trace.WriteLine("ImportTracker.Dump" & vbCrLf & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' changeReport reads this on every changed column, so a table set here affects only lines
    ''' written afterwards.
    ''' </summary>
    Public Property Mapping() As DataTable
        Get
            Return dtMapping
        End Get
        Set(ByVal value As DataTable)
            dtMapping = value
        End Set
    End Property

End Class

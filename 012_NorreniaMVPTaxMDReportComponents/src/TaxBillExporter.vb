' Exports a batch of tax bill rows from Oracle into pipe-delimited UTF-8 .dat files and reports
' progress on a Windows Forms label. The constructor stores the connection, batch id, queue type
' and target file name. It maps the bill type to a master type through GetMasterBillType, loads
' export parameters into the slot arrays aIndex/aValue, and prepares a FetchCursor command.
' Execute_Old streams that prepared cursor through the slot arrays and starts a new file every
' iBatchSize lines. Execute ignores the slots: it loads the whole batch table through
' GetExportTable, adds fixed parameter text and writes a header plus one line per row, starting a
' new file at MaxLinesPerFile. The shared GetParameters fills a ReportParameters object from the
' same bill type mapping.
Option Explicit On 

#Const Debug = True

Imports System
Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Diagnostics
Imports System.Data.OracleClient
Imports System.Collections
Imports System.Reflection
Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportLib


Public Class TaxBillExporter

    ''' <summary>
    ''' Replaced in the constructor, first by the parameter query and then by the FetchCursor
    ''' command, which only Execute_Old runs.
    ''' </summary>
    Private oCmd As OracleCommand
    Private oCon As OracleConnection
    Private oDr As OracleDataReader
    Private oDa As OracleDataAdapter
    Private ds As DataSet
    Private dsParms As DataSet
    ''' <summary>
    ''' Slots 1 to 180 hold reader column ordinals (COLUMN_ID minus 1). Slot 0 is never read or
    ''' written by any loop.
    ''' </summary>
    Private aIndex() As Integer
    ''' <summary>
    ''' Holds per-slot text: mField001 for slot 1, DATA_TYPE for other loaded slots, or "&lt;n&gt;"
    ''' for gaps. Export stops at the slot holding "MANA".
    ''' </summary>
    Private aValue() As String
    ''' <summary>
    ''' Filled with reader column names on the first row of Execute_Old, or "*" where the slot
    ''' ordinal is negative.
    ''' </summary>
    Private aName() As String
    ''' <summary>
    ''' When True, Execute_Old puts each field on its own line, tagged with its slot number and
    ''' name, instead of one pipe-delimited line per record.
    ''' </summary>
    Private bFieldCheck As Boolean

    Private sFileName As String
    Private fs As FileStream
    Private coder As System.Text.UTF8Encoding

    ''' <summary>
    ''' Lines per file in Execute_Old. It is the divisor of iLineCt Mod iBatchSize, so it must be
    ''' set to a nonzero value before Execute_Old runs.
    ''' </summary>
    Public iBatchSize As Integer

    ''' <summary>
    ''' batchId, queueType and dbConnection are kept for Execute, which builds its own commands
    ''' through GetExportTable.
    ''' </summary>
    Private batchId As Integer = -1
    Private queueType As Char = String.Empty
    Private dbConnection As OracleConnection = Nothing


    'Default Value.
    Private _MaxLinesPerFile As Integer = Int32.MaxValue

    ''' <summary>
    ''' Shared by all instances and read from configuration under the name "traceLevel". It gates
    ''' the WriteLineIf calls, but not the plain Trace.WriteLine calls on the "ALT" category.
    ''' </summary>
    Private Shared traceLevel As New TraceSwitch("traceLevel", "Norrenia.MVPTax.Reports.ReportComponents.TaxBillExporter traceLevel")

    ''' <summary>
    ''' oCon runs both setup commands here and is also kept as dbConnection. If an exception occurs
    ''' while throwExceptionsSwitch is disabled, the error is only traced and the object is left
    ''' with whatever state was set before the failure.
    ''' </summary>
    Public Sub New(ByRef oCon As OracleConnection, ByVal filename As String, ByVal pBillType As Integer, _
     ByVal pBatchId As Int64, ByVal pQueueType As Char, Optional ByVal a_bFieldCheck As Boolean = False)

        'Class Variables
        Trace.WriteLineIf(traceLevel.TraceVerbose, "Entered TaxBillExporter.New()", "Tracing")

        'Use the Passed in Connection
        dbConnection = oCon
        batchId = pBatchId
        queueType = pQueueType

        bFieldCheck = a_bFieldCheck

        'Store the Filename.
        sFileName = filename

        Dim prm As OracleParameter
        Dim pMasterBillType As Integer = 0
        Dim mField001 As String = "", mField003 As String = ""

        ' No flags are passed, so both delinquent and special-benefit are False, and the mField003
        ' result is not used. For example, pBillType 15601 gives master type 15600 and mField001
        ' "REAL PROPERTY PART YEAR".
        Call Me.GetMasterBillType(pBillType, pMasterBillType, mField001, mField003)

        Try

            'OracleCommand
            oCmd = New OracleCommand
            oCmd.Connection = oCon
            ' The procedure returns its rows through the output ref cursor parameter pCursor. The
            ' adapter's Fill reads that cursor into dsParms.Tables(0).
            oCmd.CommandText = "PK_ReportTaxBill.GetExportParameters"
            oCmd.CommandType = CommandType.StoredProcedure
            prm = New OracleParameter("pBillType", OracleType.Int32)
            oCmd.Parameters.Add(prm).Value = pMasterBillType
            prm = New OracleParameter("pCursor", OracleType.Cursor)
            oCmd.Parameters.Add(prm).Value = DBNull.Value
            prm.Direction = ParameterDirection.Output

            Dim ora_da As New OracleDataAdapter(oCmd)

            'Create New Dataset and Fill
            dsParms = New DataSet
            ora_da.Fill(dsParms)

            'Setup Table and Table Count
            Dim dt As DataTable = dsParms.Tables(0)
            Dim iTotalRecords As Integer = dt.Rows.Count

            ' ReDim with 180 gives 181 elements (0 to 180), so aIndex.Length - 1 is 180 in every
            ' slot loop.
            ReDim aIndex(180)
            ReDim aValue(180)
            ReDim aName(180)

            'Okay, now what I want to do is fill this array with the 
            'proper column IDs and values where I can

            Dim iIndex As Integer
            Dim dr As DataRow
            For Each dr In dt.Rows

                ' Rows with a null MINDEX are skipped before the CType below, which would
                ' otherwise fail on DBNull.
                If TypeOf (dr("Mindex")) Is DBNull Then
                    Continue For
                End If

                iIndex = CType(dr("MINDEX"), Integer)

                ' Only slots 1 to 180 are used. A MINDEX of 0, a negative value or anything above
                ' 180 is dropped without a trace.
                If iIndex > 0 And iIndex < aIndex.Length Then

                    ' The first row seen for a slot wins. Later rows with the same MINDEX leave
                    ' the slot unchanged.
                    If aValue(iIndex) Is Nothing Then
                        ' COLUMN_ID is treated as 1-based. For example, COLUMN_ID 5 becomes reader
                        ' ordinal 4. A COLUMN_ID of 0 or less gives a negative ordinal, which
                        ' Execute_Old treats as a constant-text slot.
                        aIndex(iIndex) = CType(dr("COLUMN_ID") - 1, Integer)
                        ' Slot 1 always carries the bill type description from GetMasterBillType
                        ' instead of the row's DATA_TYPE.
                        If iIndex = 1 Then
                            aValue(iIndex) = mField001
                        Else
                            aValue(iIndex) = CType(dr("DATA_TYPE"), String)
                        End If
                    End If

                End If

            Next

            Dim bMana As Boolean = False
            ' Walks slots in order up to the first "MANA" slot and fills every empty one before
            ' it. Example: slots 1 to 3 are loaded, 4 is empty and 5 holds "MANA". Slot 4 gets
            ' ordinal 0 and "<4>", and the loop stops at 5. Because the ordinal is 0 and not
            ' negative, Execute_Old writes reader column 0 in that slot.
            For iIndex = 1 To aIndex.Length - 1

                If aValue(iIndex) Is Nothing Then
                    aIndex(iIndex) = 0
                    aValue(iIndex) = String.Format("<{0}>", iIndex)
                    bMana = True
                ElseIf aValue(iIndex) = "MANA" Then
                    Exit For
                End If

            Next

            ' The gap filling above does not stop construction. It only produces this warning
            ' banner.
            If bMana Then
                Trace.WriteLineIf(traceLevel.TraceWarning, "- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -", "APPLICATION DEBUG")
                Trace.WriteLineIf(traceLevel.TraceWarning, " MISSING VALUES ... MISSING VALUES ... MISSING VALUES ... MISSING VALUES", "APPLICATION DEBUG")
                Trace.WriteLineIf(traceLevel.TraceWarning, "- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -", "APPLICATION DEBUG")
            End If

            'OracleCommand
            oCmd = New OracleCommand
            oCmd.Connection = oCon
            oCmd.CommandText = "PK_ReportTaxBill.FetchCursor"
            oCmd.CommandType = CommandType.StoredProcedure
            prm = New OracleParameter("pBatchId", OracleType.Number)
            oCmd.Parameters.Add(prm).Value = pBatchId
            prm = New OracleParameter("pQueueType", OracleType.Char)
            oCmd.Parameters.Add(prm).Value = pQueueType
            prm = New OracleParameter("pCursor", OracleType.Cursor)
            oCmd.Parameters.Add(prm).Value = DBNull.Value
            prm.Direction = ParameterDirection.Output

            Trace.WriteLineIf(traceLevel.TraceInfo, String.Format("TaxBillExporter ... Creating Filename [{0}]", filename), "APPLICATION DEBUG")

            ' The encoder is created without a byte order mark. GetBytes returns only the encoded
            ' text, so the files start directly with data.
            coder = New System.Text.UTF8Encoding(False)

        Catch se As Exception

            Trace.WriteLineIf(traceLevel.TraceError, se.ToString, "Exceptions")
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw se
            End If

        End Try

        Trace.WriteLineIf(traceLevel.TraceVerbose, "Entered TaxBillExporter.New()", "Tracing")

    End Sub

    ''' <summary>
    ''' Depends on the constructor having prepared oCmd and on iBatchSize being set. It writes files
    ''' named from tally 0 upward and refreshes the label as it goes.
    ''' </summary>
    Public Sub Execute_Old(ByRef a_status As Label, ByVal iRecordTotal As Integer)

        Trace.WriteLineIf(traceLevel.TraceVerbose, "Entered TaxBillExporter.Execute()", "Tracing")

        Try
            Dim iIndex As Integer
            Dim iFieldCount As Integer

            'Create Oracle Data Reader.
            oDr = oCmd.ExecuteReader

            'Counters, bIsOpen, tally ... Status Update Counter
            Dim iLineCt As Integer = 0
            Dim iStatusCt As Integer = 50
            Dim bFile As Boolean = True
            Dim bIsOpen As Boolean = False
            Dim tally As Integer = 0

            'New String Builder
            Dim strBuilder As StringBuilder

            'Loop Through Rows while Reading ...
            Do While oDr.Read

                ' Column names are looked up only on the first row, on the assumption that every
                ' row from the cursor shares the same field layout.
                If iLineCt = 0 Then

                    iFieldCount = oDr.FieldCount

                    Trace.WriteLineIf(traceLevel.TraceVerbose, String.Format("OracleDataReader Current Record has {0} Fields", iFieldCount), "APPLICATION DEBUG")

                    For iIndex = 1 To aIndex.Length - 1
                        If aIndex(iIndex) < 0 Then
                            aName(iIndex) = "*"
                        Else
                            aName(iIndex) = oDr.GetName(aIndex(iIndex))
                        End If
                    Next

                End If

                iStatusCt -= 1
                strBuilder = New StringBuilder(2048)

                ' These traces run for every slot of every row, whatever the traceLevel setting,
                ' because Trace.WriteLine is not gated.
                For iIndex = 1 To aIndex.Length - 1
                    Trace.WriteLine(String.Format("Name<{0}> Index<{1}>", aName(iIndex), aIndex(iIndex)), "ALT")
                Next

                For iIndex = 1 To aIndex.Length - 1

                    ' A negative ordinal means there is no reader column for the slot, so the
                    ' constant text in aValue is written instead of row data.
                    If aIndex(iIndex) < 0 Then

                        If bFieldCheck Then
                            strBuilder.AppendFormat("{3}|P{1:000}/{2}:{0}", aValue(iIndex), iIndex, aName(iIndex), ControlChars.NewLine)
                        Else
                            strBuilder.AppendFormat("|{0}", aValue(iIndex))
                        End If
                        Trace.WriteLine(String.Format("Exporting Field<{0}> Value<{1}>", aName(iIndex), aValue(iIndex)), "ALT")

                    Else

                        If bFieldCheck Then
                            strBuilder.AppendFormat("{3}|D{1:000}/{2}:{0}", oDr(aIndex(iIndex)), iIndex, aName(iIndex), ControlChars.NewLine)
                        Else
                            strBuilder.AppendFormat("|{0}", oDr(aIndex(iIndex)))
                        End If
                        Trace.WriteLine(String.Format("Exporting Field<{0}> Value<{1}>", aName(iIndex), oDr(aIndex(iIndex))), "ALT")

                    End If

                    ' The "MANA" slot is written before the loop ends, so it is the last field of
                    ' each record and later slots never appear.
                    If aValue(iIndex) = "MANA" Then
                        Exit For
                    End If

                Next

                '++ Append Extra Dilimiter to Serve As Empty Field, Then Terminate the Line
                strBuilder.Append("|")
                ' With fields a, b and c a record ends up as "|a|b|c|" plus CrLf. The leading
                ' pipes come from each field and the trailing one from the line above.
                strBuilder.Append(ControlChars.CrLf)

                Trace.WriteLineIf(traceLevel.TraceVerbose, String.Format("Export Record Complete ... Length = {0}", strBuilder.Length), "APPLICATION DEBUG")

                Dim arrRecord As Byte() = coder.GetBytes(strBuilder.ToString)

                If iLineCt Mod iBatchSize = 0 Then

                    'This makes the File Stream, first check to make sure it arleady exists.
                    If bIsOpen Then
                        fs.Close()
                    End If

                    'Create New Output File Stream.
                    fs = File.Create(String.Format("{0}_{1}.dat", sFileName.Substring(0, sFileName.LastIndexOf(".")), tally))

                    tally += 1
                    bIsOpen = True

                End If

                fs.Write(arrRecord, 0, arrRecord.Length)

                'Update the line counter.
                iLineCt += 1

                ' The label is refreshed every 50 rows. DoEvents lets the form repaint during the
                ' long loop on the UI thread.
                If iStatusCt <= 0 Then
                    iStatusCt = 50

                    a_status.Text = String.Format("TaxBill Exporter - Exported {0} of {1} Bills{2}To {3}", iLineCt, iRecordTotal, ControlChars.NewLine, sFileName)
                    Application.DoEvents()

                    Trace.WriteLineIf(traceLevel.TraceInfo, a_status.Text, "Status")

                End If

            Loop

            oDr.Close()     'Close Reader.
            If Not fs Is Nothing Then
                fs.Close()      'Close Output File.
            End If

            ' The final count is iLineCt, the number of rows actually read, which can differ from
            ' the caller's iRecordTotal.
            a_status.Text = String.Format("TaxBill Exporter - Exported {0} of {1} Bills{2}To {3}", iLineCt, iRecordTotal, ControlChars.NewLine, sFileName)
            Application.DoEvents()

            Trace.WriteLineIf(traceLevel.TraceInfo, a_status.Text, "Status")

        Catch se As Exception

            Trace.WriteLineIf(traceLevel.TraceError, se.ToString, "Exceptions")
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw se
            End If

        Finally

            'Kill the Reader ... if not null.
            If Not oDr Is Nothing Then
                oDr.Close()
            End If

            If Not fs Is Nothing Then
                fs.Close()
            End If

        End Try

        Trace.WriteLineIf(traceLevel.TraceVerbose, "Exiting TaxBillExporter.Execute()", "Tracing")

    End Sub

    ''' <summary>
    ''' Shared, so it needs no constructed exporter. Each row of the GetOnDemandParameters cursor
    ''' becomes a string item in rp. For example, pBillType 15600 with IsDelinquent True and
    ''' IsSpecBen False sets mField001 to "REAL PROPERTY TAX LEVY" and mField003 to "MULTI-YEAR".
    ''' </summary>
    Public Shared Sub GetParameters(ByRef oCon As OracleConnection, ByRef rp As ReportParameters, ByVal pBillType As Integer, Optional ByVal IsDelinquent As Boolean = False, Optional ByVal IsSpecBen As Boolean = False)

        Trace.WriteLineIf(traceLevel.TraceVerbose, "Entered TaxBillExporter.GetParameters()", "Tracing")

        Dim prm As OracleParameter
        Dim pMasterBillType As Integer = 0
        Dim mField001 As String = "", mField003 As String = ""

        Call GetMasterBillType(pBillType, pMasterBillType, mField001, mField003, IsDelinquent, IsSpecBen)

        Try

            'OracleCommand
            Dim oCmd As New OracleCommand
            oCmd.Connection = oCon
            oCmd.CommandText = "PK_ReportTaxBill.GetOnDemandParameters"
            oCmd.CommandType = CommandType.StoredProcedure
            prm = New OracleParameter("pBillType", OracleType.Int32)
            oCmd.Parameters.Add(prm).Value = pMasterBillType
            prm = New OracleParameter("pCursor", OracleType.Cursor)
            oCmd.Parameters.Add(prm).Value = DBNull.Value
            prm.Direction = ParameterDirection.Output

            Dim ora_da As New OracleDataAdapter(oCmd)

            'Create New Dataset and Fill
            Dim ds As New DataSet
            ora_da.Fill(ds)

            'Setup Table and Table Count
            Dim dt As DataTable = ds.Tables(0)
            Dim iTotalRecords As Integer = dt.Rows.Count

            Dim dr As DataRow
            For Each dr In dt.Rows
                ' CType on a null FIELDNAME throws, while Convert.ToString turns a null TEXTVALUE
                ' into an empty string.
                Dim pParamName As String = CType(dr("FIELDNAME"), String)
                Dim pParamTextValue As String = Convert.ToString(dr("TEXTVALUE"))

                ' The mField001 and mField003 names take the text computed from the bill type and
                ' flags, ignoring the stored TEXTVALUE. Every other name keeps its stored text.
                If pParamName = "mField001" Then
                    rp.Item(pParamName, ReportParameters.Types.String_Type) = mField001

                ElseIf pParamName = "mField003" Then
                    rp.Item(pParamName, ReportParameters.Types.String_Type) = mField003

                Else
                    rp.Item(pParamName, ReportParameters.Types.String_Type) = pParamTextValue

                End If

            Next

        Catch se As Exception

            Trace.WriteLineIf(traceLevel.TraceError, se.ToString, "Exceptions")
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw se
            End If

        End Try

        Trace.WriteLineIf(traceLevel.TraceVerbose, "Exiting TaxBillExporter.GetParameters()", "Tracing")

    End Sub

    ''' <summary>
    ''' All outputs are reset first, so the values a caller passes in never come back. Several bill
    ''' types share master type 15600 and differ only in their descriptive text.
    ''' </summary>
    Private Shared Sub GetMasterBillType(ByVal pBillType As Integer, ByRef pMasterBillType As Integer, ByRef mField001 As String, Optional ByRef mField003 As String = "", Optional ByVal IsDelinquent As Boolean = False, Optional ByVal IsSpecBen As Boolean = False)

        Trace.WriteLineIf(traceLevel.TraceVerbose, "Entered TaxBillExporter.GetMasterBillType()", "Tracing")

        pMasterBillType = 0
        mField001 = ""
        mField003 = ""

        Select Case pBillType

            Case 15600      'Real Property Tax Levy
                pMasterBillType = 15600
                mField001 = "REAL PROPERTY TAX LEVY"
                ' The flags only matter for 15600 and 99999. Every other case ignores IsDelinquent
                ' and IsSpecBen.
                If IsDelinquent And IsSpecBen Then
                    mField001 = "SPECIAL BENEFIT DISTRICT SURCHARGE"
                    mField003 = "MULTI-TYPE/YEAR"
                ElseIf IsDelinquent Then
                    mField003 = "MULTI-YEAR"
                ElseIf IsSpecBen Then
                    mField001 = "SPECIAL BENEFIT DISTRICT SURCHARGE"
                    mField003 = "MULTI-TYPE"
                Else
                    mField003 = "blank"
                End If

            Case 15601      'Real Property Part Year Adjusted
                pMasterBillType = 15600
                mField001 = "REAL PROPERTY PART YEAR"
                mField003 = "date"

            Case 15602      'Utility Property Tax Levy
                pMasterBillType = 15602
                mField001 = "UTILITY PROPERTY"
                mField003 = "blank"

            Case 15603      ' Personal Property Tax Levy
                pMasterBillType = 15603
                mField001 = "PERSONAL PROPERTY TAX LEVY"
                mField003 = "date"

            ' 15604 uses the 15600 parameters with the special benefit surcharge title and "date"
            ' for mField003.
            Case 15604
                pMasterBillType = 15600
                mField001 = "SPECIAL BENEFIT DISTRICT SURCHARGE"
                mField003 = "date"

            Case 15605      'Part Year Adjusted Bill with Special Benefit District 
                pMasterBillType = 15600
                mField001 = "REAL PROPERTY/SPECIAL BENEFIT PART YEAR"
                mField003 = "blank"

            Case 15607      'Real Property Advance Payment
                pMasterBillType = 15600
                mField001 = "REAL PROPERTY ADVANCE PAYMENT"
                mField003 = "blank"

            Case 99999      'Consolidated Tax Bill Bill Tax Levy
                pMasterBillType = 15600
                mField001 = "REAL PROPERTY CONSOLIDATED BILL"
                If IsDelinquent And IsSpecBen Then
                    mField003 = "MULTI-TYPE/YEAR"
                ElseIf IsDelinquent Then
                    mField003 = "MULTI-YEAR"
                ElseIf IsSpecBen Then
                    mField003 = "MULTI-TYPE"
                Else
                    ' With no flags, 99999 gives an empty mField003, while 15600 gives the text
                    ' "blank".
                    mField003 = String.Empty
                End If

            ' Unknown bill types map to master type 0, so the parameter procedures are queried
            ' with bill type 0 and the default levy title is used.
            Case Else
                pMasterBillType = 0
                mField001 = "REAL PROPERTY TAX LEVY"
                mField003 = "blank"

        End Select

        Trace.WriteLineIf(traceLevel.TraceVerbose, "Exiting TaxBillExporter.GetMasterBillType()", "Tracing")

    End Sub

    ''' <summary>
    ''' Loads the whole batch into memory and ignores the prepared cursor and the slot arrays. Every
    ''' exported line is the table's columns in table order followed by nine trailing fields.
    ''' </summary>
    Public Sub Execute(ByRef a_status As Label, ByVal iRecordTotal As Integer)

        Dim table As DataTable = Nothing
        Dim columnames As ArrayList = Nothing
        Dim byteArray As Byte()
        Dim delimitedString As StringBuilder = Nothing
        Dim headerString As StringBuilder = Nothing
        Dim uTf8Encoding As New System.Text.UTF8Encoding(False)
        Dim batchCounter As Integer = 1
        Dim recordsPerFile As Integer = 0
        Dim dataColumnCounter As Integer = 0

        Try
            table = Me.GetExportTable(Me.batchId, Me.queueType)

            '// Short Circuit ...
            If table.Rows.Count <= 0 Then
                Return
            End If

            Dim cmd As OracleCommand
            Dim dataset As DataSet
            Dim adapter As OracleDataAdapter

            '// Create new OracleDataAdapter.
            Dim sql As String = "SELECT FieldName, TextValue " & _
                                "FROM T_ReportTaxBillParameters " & _
                                "WHERE mBillType = 15600"

            '// OracleCommand
            cmd = New OracleCommand
            cmd.Connection = Me.dbConnection
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            adapter = New OracleDataAdapter(cmd)
            dataset = New DataSet
            adapter.Fill(dataset)

            Dim mField14A As String = String.Empty
            Dim mField13A As String = String.Empty
            Dim mField011 As String = String.Empty
            Dim mField013 As String = String.Empty
            Dim mField014 As String = String.Empty
            Dim mField005 As String = String.Empty
            Dim mField015A As String = String.Empty
            Dim mField006 As String = String.Empty

            '// Get Legal Statement ... Make sure we always export it in the same place.
            If dataset.Tables.Count > 0 Then

                Dim dt As DataTable = dataset.Tables(0)
                Dim dr As DataRow()
                dr = Nothing

                dr = dt.Select("FieldName = 'mField14A'")
                If dr.Length > 0 Then
                    mField14A = NVLString(dr(0)("TextValue"))
                End If

                dr = dt.Select("FieldName = 'mField13A'")
                If dr.Length > 0 Then
                    mField13A = NVLString(dr(0)("TextValue"))
                End If

                dr = dt.Select("FieldName = 'mField011'")
                If dr.Length > 0 Then
                    mField011 = NVLString(dr(0)("TextValue"))
                End If

                dr = dt.Select("FieldName = 'mField013'")
                If dr.Length > 0 Then
                    mField013 = NVLString(dr(0)("TextValue"))
                End If

                dr = dt.Select("FieldName = 'mField014'")
                If dr.Length > 0 Then
                    mField014 = NVLString(dr(0)("TextValue"))
                End If

                dr = dt.Select("FieldName = 'mField005'")
                If dr.Length > 0 Then
                    mField005 = NVLString(dr(0)("TextValue"))
                End If

                dr = dt.Select("FieldName = 'mField015A'")
                If dr.Length > 0 Then
                    mField015A = NVLString(dr(0)("TextValue"))
                End If

                dr = dt.Select("FieldName = 'mField006'")
                If dr.Length > 0 Then
                    mField006 = NVLString(dr(0)("TextValue"))
                End If

            End If

            ' File numbering starts at 1 here. For "bills.txt" the first file is bills_1.dat,
            ' whereas Execute_Old starts at bills_0.dat.
            fs = File.Create(String.Format("{0}_{1}.dat", sFileName.Substring(0, sFileName.LastIndexOf(".")), batchCounter))

            columnames = New ArrayList(table.Columns.Count)

            Dim tblColumn As DataColumn
            For Each tblColumn In table.Columns
                columnames.Add(tblColumn.ColumnName)
            Next

            '// Build Header Row ...
            headerString = New StringBuilder(2048)
            Dim columnName As String

            ' Entries are numbered from 1 in column order. Two columns A and B give "|A(#1)|B(#2)"
            ' followed by the nine labels numbered #3 to #11. The data lines also add nine
            ' trailing fields, so header and data have the same field count.
            For Each columnName In columnames
                dataColumnCounter += 1
                headerString.Append(String.Format("|{0}(#{1})", columnName, dataColumnCounter))
            Next

            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "TELEPHONE_INQUIRY_LABEL_3", dataColumnCounter))
            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "TELEPHONE_INQUIRY_1", dataColumnCounter))
            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "TELEPHONE_INQUIRY_2", dataColumnCounter))
            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "TELEPHONE_INQUIRY_3", dataColumnCounter))

            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "PROPERTY_LABEL", dataColumnCounter))
            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "PROPERTY_ID_LABEL", dataColumnCounter))
            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "PROPERTY_STATUS_LABEL", dataColumnCounter))
            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "LOT_DIMENSION_LABEL", dataColumnCounter))
            dataColumnCounter += 1
            headerString.Append(String.Format("|{0}(#{1})", "SERVICE_FEE_LABEL", dataColumnCounter))

            headerString.Append(ControlChars.CrLf)
            byteArray = uTf8Encoding.GetBytes(headerString.ToString)
            fs.Write(byteArray, 0, byteArray.Length)

            Dim dataRow As DataRow

            For Each dataRow In table.Rows

                '// Start Over ...
                delimitedString = New StringBuilder(2048)
                For Each columnName In columnames
                    ' String.Format renders a DBNull cell as empty text, so null columns show as
                    ' adjacent pipes.
                    delimitedString.Append(String.Format("|{0}", dataRow(columnName)))
                Next

                delimitedString.Append(String.Format("|{0}", mField13A))
                delimitedString.Append(String.Format("|{0}", mField011))
                delimitedString.Append(String.Format("|{0}", mField013))
                delimitedString.Append(String.Format("|{0}", mField014))
                delimitedString.Append(String.Format("|{0}", mField14A))
                delimitedString.Append(String.Format("|{0}", mField005))
                delimitedString.Append(String.Format("|{0}", mField015A))
                delimitedString.Append(String.Format("|{0}", mField006))

                ' The batch table must contain an F992_SERVICEFEE column, or this lookup throws.
                ' Any non-null value is replaced by the fixed label text, not exported as the fee
                ' itself.
                If (dataRow("F992_SERVICEFEE") IsNot DBNull.Value) Then
                    delimitedString.Append(String.Format("|{0}", "SERVICE FEE RATE"))
                Else
                    delimitedString.Append(String.Format("|{0}", String.Empty))
                End If

                ' Unlike Execute_Old, no extra trailing pipe is added before the line ends.
                delimitedString.Append(ControlChars.CrLf)

                byteArray = uTf8Encoding.GetBytes(delimitedString.ToString)
                fs.Write(byteArray, 0, byteArray.Length)

                recordsPerFile += 1

                ' The check runs after the row is written. With MaxLinesPerFile 2 and 5 rows,
                ' files _1 and _2 get two rows each and _3 gets one. With exactly 4 rows, _3 is
                ' still created and holds only the repeated header.
                If (recordsPerFile >= Me._MaxLinesPerFile) Then

                    batchCounter = (batchCounter + 1)
                    recordsPerFile = 0
                    fs.Close()
                    fs = File.Create(String.Format("{0}_{1}.dat", sFileName.Substring(0, sFileName.LastIndexOf(".")), batchCounter))

                    byteArray = uTf8Encoding.GetBytes(headerString.ToString)
                    fs.Write(byteArray, 0, byteArray.Length)

                End If

                ' Refreshes the label every 50 rows of a file with the rows written so far, the
                ' full files before this one included. There is no DoEvents here, unlike Execute_Old.
                If ((recordsPerFile Mod 50) = 0) Then
                    ' Rows from earlier full files are counted as batchCounter - 1 times
                    ' MaxLinesPerFile. For example, with 1000 per file, batchCounter 3 and
                    ' recordsPerFile 50, the label shows 2050. recordsPerFile is 0 right after a
                    ' new file opens, so the label also refreshes at each file change.
                    a_status.Text = String.Format("TaxBill Exporter - Exported {0} of {1} Bills {2}To {3}", (batchCounter - 1) * Me._MaxLinesPerFile + recordsPerFile, iRecordTotal, ControlChars.NewLine, sFileName)
                    Trace.WriteLine(String.Format("Status: {0}", a_status.Text), "ALT")
                End If

            Next dataRow

            ' The final status reports the row count of the loaded table, not the caller's
            ' iRecordTotal.
            a_status.Text = String.Format("TaxBill Exporter - Exported {0} of {1} Bills {2}To {3}", table.Rows.Count, iRecordTotal, ControlChars.NewLine, sFileName)
            Trace.WriteLine(String.Format("Status: {0}", a_status.Text), "ALT")

        Catch ex As Exception

            Trace.WriteLineIf(traceLevel.TraceError, ex.ToString, "Exceptions")
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw ex
            End If

        Finally

            ' Closes whichever file is open at the end, including a file still open after an
            ' exception the catch swallowed.
            If (Not (Me.fs) Is Nothing) Then
                Me.fs.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' The batch id is formatted straight into the SQL text. The queue type, compared without
    ''' regard to case, picks the order: "Q" by mPrintStatusId, "N" by mPrintOrder, anything else by
    ''' mZipCode. If the fill produces no table, an empty DataTable is returned, so callers can
    ''' always read Rows.Count.
    ''' </summary>
    Public Function GetExportTable(ByVal iBatchId As Integer, ByVal sQueueType As String) As DataTable

        Dim adapter As OracleDataAdapter = Nothing
        Dim dataset As New DataSet()
        Dim dt As DataTable = Nothing

        Dim sql As String = String.Empty
        Dim cmd As New OracleCommand()

        sql = String.Format("Select * " & _
                            "from T_REPORTTAXBILLBATCHDATA " & _
                            "where mTaxBillBatchId = {0}", iBatchId, sQueueType)

        Select Case sQueueType.ToUpper

            Case Is = "Q"
                sql = String.Format("{0} order by mPrintStatusId", sql)

            Case Is = "N"
                sql = String.Format("{0} order by mPrintOrder", sql)

            Case Else
                sql = String.Format("{0} order by mZipCode", sql)

        End Select

        cmd.Connection = Me.dbConnection
        cmd.CommandText = sql
        cmd.CommandType = CommandType.Text

        adapter = New OracleDataAdapter(cmd)
        adapter.Fill(dataset)

        If (dataset.Tables.Count > 0) Then
            dt = dataset.Tables.Item(0)
        Else
            dt = New DataTable
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Maps DBNull to an empty string and otherwise returns the value's ToString text.
    ''' </summary>
    Private Function NVLString(ByRef value As Object) As String

        If (value Is DBNull.Value) Then
            Return String.Empty
        End If

        Return value.ToString

    End Function

    ''' <summary>
    ''' Only Execute reads this value. The default, Int32.MaxValue, keeps a batch in one file.
    ''' Nothing checks the value, so 0 or 1 starts a new file after every row.
    ''' </summary>
    Public Property MaxLinesPerFile() As Integer
        Get
            Return Me._MaxLinesPerFile
        End Get
        Set(ByVal value As Integer)
            Me._MaxLinesPerFile = value
        End Set
    End Property

End Class

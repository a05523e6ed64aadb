' Runs report queries against an Oracle connection opened once in the constructor and returns the
' results as DataSets. For a report name, getReportDataset reads the catalog row and parameter
' rows from ReportConfiguration, builds an OracleCommand with typed, directed parameters, and
' fills a DataSet through the single shared adapter. It then exports that DataSet to XML and Excel
' files when ReportParameters supplies export paths. The command and parameter table of the last
' report are kept in fields, so asking for the same report again only refreshes parameter values.
' getDataset runs ad hoc SQL through the same fields and clears that cache, and the shared dump
' helpers write rows and tables to Trace when their switch is on.
Option Strict Off

Imports System.Data.OracleClient
Imports System.IO
Imports System.Windows.Forms

Public Class DataRepository
    Inherits SortedList

    '[Fields]
    Private mConfig As ReportConfiguration
    ''' <summary>
    ''' Opened in the constructor and used by every command this class builds; it stays open for the
    ''' object's lifetime.
    ''' </summary>
    Private ocon As OracleConnection
    ''' <summary>
    ''' Command for the most recent query, whether from getReportDataset or getDataset; the reuse
    ''' branch of getReportDataset updates its parameter values in place.
    ''' </summary>
    Private ocmd As OracleCommand
    ''' <summary>
    ''' One adapter whose SelectCommand is re-pointed at each new command, so Fill always runs the
    ''' most recently built query.
    ''' </summary>
    Private oda As OracleDataAdapter
    ''' <summary>
    ''' Parameter rows of the last non-pass-thru report; the reuse branch walks these to refresh
    ''' values on the cached command.
    ''' </summary>
    Private dtParm As DataTable
    ''' <summary>
    ''' Name of the report whose command is cached; an empty string forces the next getReportDataset
    ''' call to rebuild.
    ''' </summary>
    Private mLastReport As String
    ''' <summary>
    ''' True when the cached report is pass-thru, in which case no query is run and getReportDataset
    ''' returns Nothing.
    ''' </summary>
    Private mLastReportPassThru As Boolean

    '[Switches]
    Private Shared exportDataSwitch As New BooleanSwitch("exportDataSwitch", "Norrenia.MVPTax.Reports.ReportLib.DataRepository exportData")
    ''' <summary>
    ''' Gates every dump helper below; when off they return at once without touching their
    ''' arguments.
    ''' </summary>
    Public Shared dumpDataSwitch As New BooleanSwitch("dumpDataSwitch", "Norrenia.MVPTax.Reports.ReportLib.DataRepository dumpData")
    ''' <summary>
    ''' TraceInfo gates progress lines, TraceVerbose gates command dumps, and TraceError gates
    ''' export failure messages.
    ''' </summary>
    Private Shared traceLevel As New TraceSwitch("traceLevel", "Norrenia.MVPTax.Reports.ReportLib.DataRepository traceLevel")

    '[Properties]
    Public Property ConnectionString() As String
        Get
            Return String.Copy(ocon.ConnectionString)
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property Connection() As OracleConnection
        Get
            Return ocon
        End Get
        Set(ByVal value As OracleConnection)
        End Set
    End Property

    '[Methods]
    Public Shared Function ColumnValue(ByRef dr As DataRow, ByVal strKey As String) As String
        ' A DBNull cell becomes the literal text "NULL" rather than Nothing, so callers can always
        ' treat the result as a string; any other value is converted with CType, which Option
        ' Strict Off allows.
        If TypeOf (dr.Item(strKey)) Is DBNull Then
            ColumnValue = "NULL"
        Else
            ColumnValue = CType(dr.Item(strKey), String)
        End If
    End Function

    ''' <summary>
    ''' Opens the connection immediately, so a bad connection string or an unreachable server fails
    ''' here instead of at the first query.
    ''' </summary>
    Public Sub New(ByVal strDataConnect As String, ByRef argConfig As ReportConfiguration)
        mConfig = argConfig
        ocon = New OracleConnection(strDataConnect)
        ocon.Open()
        oda = New OracleDataAdapter
        mLastReport = ""
    End Sub

    Public Overloads Function getReportDataset(ByRef drCat As DataRow, ByRef dsParms As ReportParameters) As DataSet
        ' Takes the report name from the catalog row and hands off to the name-based overload, so
        ' both entry points share the caching.
        Dim strRptName As String = DataRepository.ColumnValue(drCat, "REPORTNAME")
        getReportDataset = getReportDataset(strRptName, dsParms)
    End Function

    ''' <summary>
    ''' Turns the catalog's PARAMETERDEFAULT text into a value matching the parameter's OracleType.
    ''' A null default, a Cursor or unlisted type, or text that fails conversion (for example "abc"
    ''' for Int32) all leave DBNull.Value.
    ''' </summary>
    Private Function GetDefault(ByVal p As OracleParameter, ByVal r As DataRow) As Object
        Dim oReturn As Object = DBNull.Value

        If TypeOf (r.Item("PARAMETERDEFAULT")) Is DBNull Then
            Trace.WriteLineIf(traceLevel.TraceInfo, "DataRepository.getReportDataset ... Parameter Value [ <Nothing> ]  PARAMETERDEFAULT [ <DBNull> ] -> [ <DBNull> ]")
            oReturn = DBNull.Value
        Else
            Dim pValue As String = CStr(r.Item("PARAMETERDEFAULT"))
            Try
                ' String-like types keep the text as is; numeric and date types go through
                ' Convert.ChangeType, so "42" for Int32 yields the integer 42 and Number becomes a
                ' Double.
                Select Case p.OracleType
                    Case OracleType.Byte
                        oReturn = Convert.ChangeType(pValue, TypeCode.Byte)
                    Case OracleType.Char
                        oReturn = Convert.ChangeType(pValue, TypeCode.Char)
                    Case OracleType.Cursor
                    Case OracleType.DateTime
                        oReturn = Convert.ChangeType(pValue, TypeCode.DateTime)
                    Case OracleType.Double
                        oReturn = Convert.ChangeType(pValue, TypeCode.Double)
                    Case OracleType.Float
                        oReturn = Convert.ChangeType(pValue, TypeCode.Single)
                    Case OracleType.Int16
                        oReturn = Convert.ChangeType(pValue, TypeCode.Int16)
                    Case OracleType.Int32
                        oReturn = Convert.ChangeType(pValue, TypeCode.Int32)
                    Case OracleType.LongVarChar
                        oReturn = pValue
                    Case OracleType.NChar
                        oReturn = pValue
                    Case OracleType.Number
                        oReturn = Convert.ChangeType(pValue, TypeCode.Double)
                    Case OracleType.NVarChar
                        oReturn = pValue
                    Case OracleType.Timestamp
                        oReturn = Convert.ChangeType(pValue, TypeCode.DateTime)
                    Case OracleType.UInt16
                        oReturn = Convert.ChangeType(pValue, TypeCode.UInt16)
                    Case OracleType.UInt32
                        oReturn = Convert.ChangeType(pValue, TypeCode.UInt32)
                    Case OracleType.VarChar
                        oReturn = pValue
                    Case Else

                End Select
            Catch
                'nop
            End Try
            Trace.WriteLineIf(traceLevel.TraceInfo, "DataRepository.GetDefault ... Parameter Value [ <Nothing> ]  PARAMETERDEFAULT [" + pValue + "] -> [ " + oReturn.ToString + " ] of Type " + oReturn.GetType.Name)
        End If
        GetDefault = oReturn
    End Function

    ''' <summary>
    ''' Builds or reuses the command for strReportName, binds parameter values from dsParms, falling
    ''' back to catalog defaults, fills a new DataSet and runs the exports. The wait cursor is shown
    ''' during the work and the earlier cursor is restored before returning.
    ''' </summary>
    Public Overloads Function getReportDataset(ByVal strReportName As String, ByRef dsParms As ReportParameters) As DataSet
        Dim curCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' A different name than last time means a full rebuild; the same name skips straight to
        ' refreshing parameter values on the cached command.
        If 0 <> mLastReport.CompareTo(strReportName) Then
            Dim drCat As DataRow = mConfig.getReportCatalog(strReportName)
            If drCat Is Nothing Then
                Throw New ReportException("DataRepository.getReportDataset( " + strReportName + " ) ... Not in Catalog")
            End If
            Dim cSqlCommandType As Char = CType(drCat.Item("SQLCOMMANDTYPE"), Char)
            ' SQLCOMMANDTYPE 'X' (either case) marks a pass-thru report: no command or parameters
            ' are built, and the dataset returned below is Nothing.
            If 0 = Char.ToUpper(cSqlCommandType).CompareTo("X"c) Then  'Pass Thru report
                mLastReportPassThru = True
            Else
                mLastReportPassThru = False
                dtParm = mConfig.getReportParameters(strReportName)

                ocmd = New OracleCommand
                ocmd.Connection = ocon
                Dim sqlCommandText As String = DataRepository.ColumnValue(drCat, "SQLCOMMANDTEXT")
                ocmd.CommandText = sqlCommandText

                ' The code letter picks the command type: B or T run SQLCOMMANDTEXT as text, P or
                ' S call it as a stored procedure, D is rejected as unsupported, and any other
                ' letter is rejected as invalid. For example 'p' is upper-cased to 'P' and gives
                ' StoredProcedure.
                Select Case Char.ToUpper(cSqlCommandType)
                    Case "B"c
                        ocmd.CommandType = CommandType.Text
                    Case "T"c
                        ocmd.CommandType = CommandType.Text
                    Case "P"c
                        ocmd.CommandType = CommandType.StoredProcedure
                    Case "D"c
                        Throw New ReportException("DataRepository.getReportDataset ... Unsupported SqlCommandType '" & cSqlCommandType & "'")
                    Case "S"c
                        ocmd.CommandType = CommandType.StoredProcedure
                    Case Else
                        Throw New ReportException("DataRepository.getReportDataset ... Invalid SqlCommandType '" & cSqlCommandType & "'")
                End Select

                Dim drParm As DataRow
                Dim oraParm As OracleParameter
                ' Adds one OracleParameter per catalog parameter row, in the order the rows come
                ' back from getReportParameters.
                For Each drParm In dtParm.Rows
                    oraParm = New OracleParameter
                    ' The name is trimmed here and again in the reuse branch, so both lookups in
                    ' dsParms and the command use the same key.
                    Dim pName As String = Trim(CStr(drParm.Item("PARAMETERNAME")))
                    oraParm.ParameterName = pName
                    Dim sType As String = CStr(drParm.Item("PARAMETERDATATYPE"))
                    ' Catalog type names are matched without regard to case. Only number, char,
                    ' nvarchar, varchar, varchar2, longvarchar and nchar read PARAMETERDATASIZE,
                    ' and int64 is bound as Number. An unknown name throws, and the partly built
                    ' command is left in ocmd.
                    Select Case sType.ToLower
                        Case "number"
                            oraParm.OracleType = OracleType.Number
                            oraParm.Size = CInt(drParm.Item("PARAMETERDATASIZE"))
                        Case "char"
                            oraParm.OracleType = OracleType.Char
                            oraParm.Size = CInt(drParm.Item("PARAMETERDATASIZE"))
                        Case "datetime", "date"
                            oraParm.OracleType = OracleType.DateTime
                        Case "double"
                            oraParm.OracleType = OracleType.Double
                        Case "int16"
                            oraParm.OracleType = OracleType.Int16
                        Case "int32"
                            oraParm.OracleType = OracleType.Int32
                        Case "int64"
                            oraParm.OracleType = OracleType.Number
                        Case "nvarchar"
                            oraParm.OracleType = OracleType.NVarChar
                            oraParm.Size = CInt(drParm.Item("PARAMETERDATASIZE"))
                        Case "rowid"
                            oraParm.OracleType = OracleType.RowId

                        Case "timestamp"
                            oraParm.OracleType = OracleType.Timestamp
                        Case "varchar"
                            oraParm.OracleType = OracleType.VarChar
                            oraParm.Size = CInt(drParm.Item("PARAMETERDATASIZE"))
                        Case "varchar2"
                            oraParm.OracleType = OracleType.VarChar
                            oraParm.Size = CInt(drParm.Item("PARAMETERDATASIZE"))
                        Case "cursor"
                            oraParm.OracleType = OracleType.Cursor
                        Case "float"
                            oraParm.OracleType = OracleType.Float
                        Case "longvarchar"
                            oraParm.OracleType = OracleType.LongVarChar
                            oraParm.Size = CInt(drParm.Item("PARAMETERDATASIZE"))
                        Case "nchar"
                            oraParm.OracleType = OracleType.NChar
                            oraParm.Size = CInt(drParm.Item("PARAMETERDATASIZE"))
                        Case "uint16"
                            oraParm.OracleType = OracleType.UInt16
                        Case "uint32"
                            oraParm.OracleType = OracleType.UInt32
                        Case Else
                            Throw New ReportException("DataRepository.getReportDataset ... Unsupported ParameterDataType '" + sType + "'")
                    End Select

                    Dim pOption As Char
                    ' A null PARAMETEROPTIONAL means Input. Otherwise I, O, B and R map to Input,
                    ' Output, InputOutput and ReturnValue, and any other letter leaves the
                    ' parameter's default direction.
                    If (TypeOf (drParm.Item("PARAMETEROPTIONAL")) Is DBNull) Then
                        oraParm.Direction = ParameterDirection.Input
                    Else
                        pOption = CType(drParm.Item("PARAMETEROPTIONAL"), Char)
                        If ("I"c = Char.ToUpper(pOption)) Then
                            oraParm.Direction = ParameterDirection.Input
                        ElseIf ("O"c = Char.ToUpper(pOption)) Then
                            oraParm.Direction = ParameterDirection.Output
                        ElseIf ("B"c = Char.ToUpper(pOption)) Then
                            oraParm.Direction = ParameterDirection.InputOutput
                        ElseIf ("R"c = Char.ToUpper(pOption)) Then
                            oraParm.Direction = ParameterDirection.ReturnValue
                        End If
                    End If
                    ' A value supplied by the caller wins; when dsParms has none, the catalog
                    ' default from GetDefault is used.
                    Dim oParm As Object = dsParms.Item(pName)
                    If oParm Is Nothing Then
                        oraParm.Value = GetDefault(oraParm, drParm)
                    Else
                        oraParm.Value = oParm
                    End If
                    ocmd.Parameters.Add(oraParm)
                Next
                ' The adapter now runs this command on every Fill until another command is built.
                oda.SelectCommand = ocmd
                If traceLevel.TraceVerbose Then ReportConfiguration.dumpCommand(ocmd)
            End If
            ' Recorded for pass-thru and normal reports alike, so the next call with this name
            ' takes the reuse branch.
            mLastReport = strReportName
        Else
            Trace.WriteLineIf(traceLevel.TraceInfo, "DataRepository.getReportDataset( " + strReportName + " ) ... Reusing Last Command")

            Dim pName As String
            ' Only values change here; types, sizes and directions stay as built for this report,
            ' and rows whose name is not on the command are skipped.
            For Each drParm As DataRow In dtParm.Rows
                pName = Trim(CStr(drParm("PARAMETERNAME")))
                Dim oraParm As OracleParameter = ocmd.Parameters.Item(pName)
                If oraParm Is Nothing Then
                    Continue For
                End If
                Dim oParm As Object = dsParms.Item(pName)
                If oParm Is Nothing Then
                    oraParm.Value = GetDefault(oraParm, drParm)
                Else
                    oraParm.Value = oParm
                End If
            Next
            If traceLevel.TraceVerbose Then ReportConfiguration.dumpCommand(ocmd)
        End If

        Dim dsrpt As DataSet = Nothing
        ' Pass-thru reports return Nothing without touching the database.
        If mLastReportPassThru Then
            'nop
        Else
            dsrpt = New DataSet
            Try
                ' Any exception reaching the catch comes from Fill, because ExportDatasetToXML
                ' catches its own errors; it is logged in full and rethrown as a ReportException
                ' with the original as inner exception.
                oda.Fill(dsrpt)
                ExportDatasetToXML(strReportName, dsrpt, dsParms)
            Catch e As Exception
                Trace.WriteLine("DataRepository.getReportDataset( " + strReportName + " ) ... Error Filling Dataset" + ControlChars.NewLine + e.ToString)
                Throw New ReportException("DataRepository.getReportDataset( " + strReportName + " ) ... Error Filling Dataset" + e.Message, e)
            End Try
        End If

        Cursor.Current = curCursor
        getReportDataset = dsrpt

    End Function

    ''' <summary>
    ''' Runs arbitrary SQL text through the shared command and adapter and returns the filled
    ''' DataSet.
    ''' </summary>
    Public Function getDataset(ByVal sql As String) As DataSet

        ocmd = New OracleCommand
        ocmd.Connection = ocon
        ocmd.CommandType = CommandType.Text
        ocmd.CommandText = sql
        oda.SelectCommand = ocmd
        ' Unlike getReportDataset, this dumps the command whatever the trace level is set to.
        ReportConfiguration.dumpCommand(ocmd)
        ' ocmd and the adapter now hold this ad hoc query, so the cached report name is cleared to
        ' make the next getReportDataset rebuild its command.
        mLastReport = ""

        Dim ds As DataSet = Nothing
        ds = New DataSet
        Try
            oda.Fill(ds)
        Catch e As Exception
            Trace.WriteLine("DataRepository.getDataset( " + sql + " ) ... Error Filling Dataset" + ControlChars.NewLine + e.ToString)
            Throw New ReportException("DataRepository.getDataset( " + sql + " ) ... Error Filling Dataset" + ControlChars.NewLine, e)
        End Try

        ' These row and column counts are written whether or not any switch is on.
        Trace.WriteLine("DataRepository.getDataset ... DataSet Tables = " & ds.Tables.Count)
        If ds.Tables.Count > 0 Then
            Trace.WriteLine("DataRepository.getDataset ... DataSet Table(0) Columns = " & ds.Tables(0).Columns.Count & " Rows = " & ds.Tables(0).Rows.Count)
        End If

        Return ds
    End Function

    ''' <summary>
    ''' Writes the reader's schema table, then its column names and current row values as
    ''' tab-separated lines; any error stops the dump silently.
    ''' </summary>
    Public Shared Sub dumpDataRow(ByVal Source As String, ByVal dr As OracleDataReader)
        If dumpDataSwitch.Enabled Then
            Try
                Dim i As Integer
                Dim drSchema As DataTable = dr.GetSchemaTable()
                dumpDataTable("dumpDataRow -- SchemaTable", drSchema)
                Trace.WriteLine("dumpDataRow( " + Source + " )  Columns = " & dr.FieldCount)
                For i = 0 To dr.FieldCount - 1
                    Trace.Write(dr.GetName(i) + ControlChars.Tab)
                Next
                Trace.WriteLine(" ")
                For i = 0 To dr.FieldCount - 1
                    Trace.Write(dr(i) & ControlChars.Tab)
                Next
                Trace.WriteLine(" ")
            Catch
                'nop
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the column names of the row's table and then this row's values; the Rows figure in
    ''' the header counts the whole table, not this one row.
    ''' </summary>
    Public Shared Sub dumpDataRow(ByVal Source As String, ByVal dr As DataRow)
        If dumpDataSwitch.Enabled Then
            Try
                Dim i As Integer
                Dim dt As DataTable = dr.Table
                Trace.WriteLine("dumpDataRow( " + Source + " ) " + dt.TableName + "  Columns = " & dt.Columns.Count & "  Rows = " & dt.Rows.Count)
                For i = 0 To dt.Columns.Count - 1
                    Trace.Write(dt.Columns(i).ColumnName + ControlChars.Tab)
                Next
                Trace.WriteLine(" ")
                For i = 0 To dt.Columns.Count - 1
                    Trace.Write(dr(i) & ControlChars.Tab)
                Next
                Trace.WriteLine(" ")
            Catch
                'nop
            End Try
        End If
    End Sub

    ''' <summary>
    ''' An unchanged row falls back to dumpDataRow. Otherwise three value lines are written,
    ''' Original, Current and Proposed; if a version does not exist, such as Original on an added
    ''' row, the indexer throws and the catch ends the dump silently.
    ''' </summary>
    Public Shared Sub dumpDataRowChanges(ByVal Source As String, ByVal dr As DataRow)
        If dumpDataSwitch.Enabled Then
            Try
                Dim i As Integer
                Dim dt As DataTable = dr.Table
                If dr.RowState = DataRowState.Unchanged Then
                    dumpDataRow(Source + " - Unchanged", dr)
                    Exit Sub
                End If
                Trace.WriteLine("dumpDataRow( " + Source + " ) " + dt.TableName + "  Columns = " & dt.Columns.Count & "  Rows = " & dt.Rows.Count)
                For i = 0 To dt.Columns.Count - 1
                    Trace.Write(dt.Columns(i).ColumnName + ControlChars.Tab)
                Next
                Trace.WriteLine(" ")
                For i = 0 To dt.Columns.Count - 1
                    Trace.Write(dr(i, DataRowVersion.Original) & ControlChars.Tab)
                Next
                Trace.WriteLine(" < ORIGINAL > ")
                For i = 0 To dt.Columns.Count - 1
                    Trace.Write(dr(i, DataRowVersion.Current) & ControlChars.Tab)
                Next
                Trace.WriteLine(" < CURRENT > ")
                For i = 0 To dt.Columns.Count - 1
                    Trace.Write(dr(i, DataRowVersion.Proposed) & ControlChars.Tab)
                Next
                Trace.WriteLine(" < PROPOSED > ")
            Catch
                'nop
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the table's column names, then one tab-separated line per row.
    ''' </summary>
    Public Shared Sub dumpDataTable(ByVal Source As String, ByVal dt As DataTable)
        If dumpDataSwitch.Enabled Then
            Try
                Dim i As Integer
                Trace.WriteLine("dumpDataTable( " + Source + " ) " + dt.TableName + "  Columns = " + dt.Columns.Count.ToString + "  Rows = " + dt.Rows.Count.ToString)
                For i = 0 To dt.Columns.Count - 1
                    Trace.Write(dt.Columns(i).ColumnName + ControlChars.Tab)
                Next
                Trace.WriteLine(" ")
                For Each dr As DataRow In dt.Rows
                    For i = 0 To dt.Columns.Count - 1
                        Trace.Write(dr(i) & ControlChars.Tab)
                    Next
                    Trace.WriteLine(" ")
                Next
            Catch
                'nop
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The columns come from the first row's table; an empty array keeps the blank DataTable
    ''' created above, so only a header with zero columns is written. The Rows count in the header
    ''' is that table's, not the array length.
    ''' </summary>
    Public Shared Sub dumpDataTable(ByVal Source As String, ByVal adr() As DataRow)
        Dim dt As New DataTable
        If dumpDataSwitch.Enabled Then
            Try
                Dim i As Integer
                If (adr.Length > 0) Then
                    dt = adr(0).Table
                End If
                Trace.WriteLine("dumpDataTable( " + Source + " ) " + dt.TableName + "  Columns = " & dt.Columns.Count & "  Rows = " & dt.Rows.Count)
                For i = 0 To dt.Columns.Count - 1
                    Trace.Write(dt.Columns(i).ColumnName + ControlChars.Tab)
                Next
                Trace.WriteLine(" ")
                For Each dr As DataRow In adr
                    For i = 0 To dt.Columns.Count - 1
                        Trace.Write(dr(i) & ControlChars.Tab)
                    Next
                    Trace.WriteLine(" ")
                Next
            Catch
                'nop
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes one header line for the DataSet, then dumps each of its tables in order.
    ''' </summary>
    Public Shared Sub dumpDataSet(ByVal Source As String, ByVal ds As DataSet)
        If dumpDataSwitch.Enabled Then
            Try
                Trace.WriteLine("dumpDataSet( " + Source + " ) " + ds.DataSetName + "  Tables = " & ds.Tables.Count)
                For Each dt As DataTable In ds.Tables
                    dumpDataTable(Source, dt)
                Next
            Catch
                'nop
            End Try
        End If
    End Sub

    ''' <summary>
    ''' When exportDataSwitch is on, writes the DataSet with its schema to sFileName; a write
    ''' failure is logged at error level and not rethrown.
    ''' </summary>
    Public Shared Sub exportDataSet(ByVal sFileName As String, ByRef ds As DataSet)
        If exportDataSwitch.Enabled Then
            Try
                ds.WriteXml(sFileName, XmlWriteMode.WriteSchema)
            Catch e As Exception
                Trace.WriteLineIf(traceLevel.TraceError, String.Format("exportDataSet( {0} )  {1}", sFileName, e.ToString))
            End Try
        End If
    End Sub


    'export XML into updated Directory
    Public Sub ExportDatasetToXML(ByVal sfilename As String, ByRef ds As DataSet, ByRef dsParms As ReportParameters)
        Try
            Dim fpath As String
            fpath = CStr(dsParms.Item("XMLExportPath"))
            Dim xmlfilepath As String

            ' A missing XMLExportPath skips the XML file. An empty one writes it under the bare
            ' report name in the current directory. Folder "exports" and report "Sales" give
            ' "exports\Sales_yyyyMMdd_HHmmss.xml" with the stamp filled in.
            If Not fpath Is Nothing Then

                If Not fpath Is Nothing AndAlso fpath.Length > 0 Then
                    xmlfilepath = Path.Combine(fpath, sfilename) & DateTime.Now.ToString("_yyyyMMdd_HHmmss") & ".xml"
                Else
                    xmlfilepath = sfilename & DateTime.Now.ToString("_yyyyMMdd_HHmmss") & ".xml"
                End If
                ' The chosen XML path is stored in dsParms as a Formula-type FilePath entry, so
                ' the caller can read where the file went after getReportDataset returns.
                dsParms.Item("FilePath", ReportParameters.Types.Formula) = xmlfilepath
                ds.WriteXml(xmlfilepath)
            End If

            Try
                ' The Excel export follows the same path rule using XLSExportPath and an .xls
                ' extension. It runs after the XML file is written, so any changes the Excel
                ' builders make to ds are not in the XML file.
                fpath = CStr(dsParms.Item("XLSExportPath"))
                Dim sExcelFile As String

                If Not fpath Is Nothing Then
                    If Not fpath Is Nothing AndAlso fpath.Length > 0 Then
                        sExcelFile = Path.Combine(fpath, sfilename) & DateTime.Now.ToString("_yyyyMMdd_HHmmss") & ".xls"
                    Else
                        sExcelFile = sfilename & DateTime.Now.ToString("_yyyyMMdd_HHmmss") & ".xls"
                    End If
                    Dim oExcel As Object
                    Dim iVersion As Int32
                    oExcel = CreateObject("Excel.Application")
                    Try
                        ' Excel's Version text is read as an integer; above 10 the XML import
                        ' route is used, otherwise cells are filled through the object model.
                        iVersion = CInt(oExcel.Version)
                        oExcel.DisplayAlerts = False

                        If iVersion > 10 Then
                            BuildExcelSpreadVer11(sExcelFile, ds, oExcel) 'For Excel 11 and later versions
                        Else
                            BuildExcelSpreadB4Ver11(sExcelFile, ds, oExcel) 'For Excel 10 and below versions
                        End If

                        ' Both builders leave the new workbook active, and this saves it over
                        ' sExcelFile.
                        oExcel.ActiveWorkbook.SaveAs(sExcelFile, -4143, , , , , , , True)
                    Finally
                        ' Quitting Excel and releasing the COM object runs even if building or
                        ' saving fails, so no Excel process is left open; errors then reach the
                        ' catch below and are only traced.
                        oExcel.Quit()
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
                        oExcel = Nothing
                        GC.Collect()
                    End Try
                End If

            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
                'catch and log error
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes ds as XML to the .xls path and has Excel open it as a workbook; the caller's SaveAs
    ''' then rewrites that file through Excel.
    ''' </summary>
    Public Sub BuildExcelSpreadVer11(ByVal pFile As String, ByRef ds As DataSet, ByRef pExcel As Object)

        ' When the first table has exactly one row, an empty row is appended. This changes the
        ' DataSet that getReportDataset returns, so the caller sees two rows.
        If ds.Tables(0).Rows.Count = 1 Then
            ds.Tables(0).Rows.Add(ds.Tables(0).NewRow())
        End If

        ds.WriteXml(pFile)

        pExcel.Workbooks().OpenXml(pFile, , 2)


    End Sub

    ''' <summary>
    ''' Creates a new workbook, writes column names across row 1, and copies the first table's
    ''' values into one array that is written from A2 in a single range assignment, then auto-fits
    ''' the header columns.
    ''' </summary>
    Public Sub BuildExcelSpreadB4Ver11(ByVal pFile As String, ByRef ds As DataSet, ByRef pExcel As Object)

        Dim oWB As Object = pExcel.Workbooks.Add
        Dim oSht As Object = oWB.Worksheets(1)
        Dim col As Integer
        Dim row As Integer
        Dim nCol As Integer
        Dim nRow As Integer
        Dim dc As DataColumn
        ' Two characters per column: index col gives Substring(col * 2, 2), trimmed. col 0 gives
        ' "A " and header cell "A1"; col 27 gives "AB" and "AB1". The table must have at most 52
        ' columns, or Substring runs past the end.
        Dim cColumns As String = "A B C D E F G H I J K L M N O P Q R S T U V W X Y Z AAABACADAEAFAGAHAIAJAKALAMANAOAPAQARASATAUAVAWAXAYAZ"
        Dim sHeadStart As String = ""
        Dim sHeadEnd As String = ""

        For Each dc In ds.Tables(0).Columns
            sHeadEnd = (cColumns.Substring(col * 2, 2) & "").Trim & "1"
            oSht.Range(sHeadEnd).Value = dc.ColumnName()
            If String.IsNullOrEmpty(sHeadStart) Then
                sHeadStart = sHeadEnd
            End If
            col = col + 1
        Next dc
        ' sHeadStart is the first header cell and pRange the last, so the auto-fit below covers
        ' every written column.
        Dim pRange As String = sHeadEnd
        col = 0
        nCol = ds.Tables(0).Columns.Count
        nRow = ds.Tables(0).Rows.Count
        ' VB array bounds are upper limits, so this gives nRow by nCol cells, matching the Resize
        ' below.
        Dim aData(nRow - 1, nCol - 1) As Object
        Dim vValue As Object
        Dim dt As DateTime
        For Each dr As DataRow In ds.Tables(0).Rows
            For Each dc In ds.Tables(0).Columns
                ' The conversion is picked by the column's declared type, not by each cell's
                ' value. Dates become short date strings, integer types become Int32, Decimal and
                ' Double keep their type, and everything else becomes text.
                Select Case Type.GetTypeCode(dc.DataType)
                    Case TypeCode.DateTime
                        dt = CDate(dr(dc))
                        vValue = dt.ToShortDateString
                    Case TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.UInt16, _
                        TypeCode.UInt32, TypeCode.UInt64
                        vValue = CInt(dr(dc))
                    Case TypeCode.Decimal
                        vValue = CDec(dr(dc))
                    Case TypeCode.Double
                        vValue = CDbl(dr(dc))
                    Case TypeCode.DBNull, TypeCode.Empty
                        vValue = String.Empty
                    Case Else
                        vValue = dr(dc).ToString
                End Select
                aData(row, col) = vValue
                col = col + 1
            Next dc
            row = row + 1
            ' col is reset so each row fills the array from its first column.
            col = 0
        Next dr

        ' Writing the whole array in one call fills rows 2 through nRow + 1; for 3 rows and 4
        ' columns that is A2:D4.
        oSht.Range("A2").Resize(nRow, nCol).Value() = aData
        Dim oRange As Object = oSht.Range(sHeadStart, pRange)
        oRange.EntireColumn.AutoFit()
        ' The range, sheet and workbook objects are released here, while the caller still quits
        ' and releases the Excel application itself.
        System.Runtime.InteropServices.Marshal.ReleaseComObject(oRange)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(oSht)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(oWB)

    End Sub

End Class

' Loads report configuration from Oracle views through four data adapters built in the constructor
' on one connection: a report's catalog row, its parameters, its attributes, and the whole
' catalog. The parameter and catalog lookups keep the last filled DataSet in a field, named after
' the report plus a suffix. They fill a new one when the field is empty or its name differs from
' the requested report, and Clear empties those fields. Catalog lookups raise ReportException when
' nothing matches, and the single-column getters build on that lookup. Two dump helpers write
' tables and commands to Trace when DataRepository.dumpDataSwitch is on.
Option Explicit On 

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.OracleClient

Public Class ReportConfiguration

#Region "Private Variables"
    Private ocon As OracleConnection
    Private odaAttributes As OracleDataAdapter
    Private odaCatalog As OracleDataAdapter
    Private odaParameters As OracleDataAdapter
    Private odaCatalogAll As OracleDataAdapter
    Private dsAttributes As DataSet
    Private dsCatalog As DataSet
    Private dsParameters As DataSet
#End Region

#Region "Public Variables"
    ''' <summary>
    ''' Configured by this name in the application's diagnostics settings; nothing in this class
    ''' reads it.
    ''' </summary>
    Public Shared throwExceptionsSwitch As New BooleanSwitch("throwExceptionsSwitch", "Norrenia.MVPTax.Reports.ReportLib.DataRepository throwExceptions")
#End Region

#Region "Public Methods"
    Private Sub makeParameters(ByVal strReportName As String)
        ' A fresh DataSet each time, so rows of a previously requested report are never mixed into
        ' the new result.
        dsParameters = New DataSet(strReportName & "_Parameters")
        ' Binds the report name to :pName in the query built by the constructor.
        odaParameters.SelectCommand.Parameters("pName").Value = strReportName
        odaParameters.Fill(dsParameters)
    End Sub


    Private Sub makeCatalog(ByVal strReportname As String)
        dsCatalog = New DataSet(strReportname & "_Catalog")
        odaCatalog.SelectCommand.Parameters("pName").Value = strReportname
        odaCatalog.Fill(dsCatalog)
    End Sub
    Public Function getReportParameters(ByRef dr As DataRow) As DataTable
        Dim strReportName As String = DataRepository.ColumnValue(dr, "REPORTNAME")
        Return getReportParameters(strReportName)
    End Function

    Public Function getReportParameters(ByVal strReportName As String) As DataTable
        ' The set is refilled when nothing is cached yet or when the cached set's name differs
        ' from strReportName; on a match the cached table is returned and only a trace line is
        ' written.
        If dsParameters Is Nothing Then
            makeParameters(strReportName)
        ElseIf dsParameters.DataSetName.CompareTo(strReportName) = 0 Then
            Trace.WriteLine("ReportConfiguration.getReportParameters( " & strReportName & " ) ... reusing Parameters")
        Else
            makeParameters(strReportName)
        End If

        ' First table of the fill, with rows ordered by PARAMETERNAME as the query requests.
        Dim dt As DataTable = dsParameters.Tables(0)
        Return dt
    End Function

    Public Sub dumpTable(ByVal dt As DataTable)
        Dim icol As Integer

        ' Writes nothing unless the shared dump switch is on; with rows present only the first
        ' row's values are shown, one line per column, otherwise just the column names.
        If DataRepository.dumpDataSwitch.Enabled Then
            Trace.WriteLine("ReportConfiguration.dumpTable " & dt.TableName & "  Columns = " & dt.Columns.Count & "  Rows = " & dt.Rows.Count)
            For icol = 0 To dt.Columns.Count - 1
                If dt.Rows.Count > 0 Then
                    Trace.WriteLine("        " & dt.Columns(icol).ColumnName & " = " & dt.Rows(0).Item(icol))
                Else
                    Trace.WriteLine("        " & dt.Columns(icol).ColumnName)
                End If
            Next
        End If

    End Sub
    Public Shared Sub dumpCommand(ByRef ocmd As OracleCommand)
        Dim para As OracleParameter
        If DataRepository.dumpDataSwitch.Enabled Then
            Trace.WriteLine("ReportConfiguration.dumpCommand CommandText = [" & ocmd.CommandText & "]")
            Trace.WriteLine("                                CommandType = [" & ocmd.CommandType.ToString & "]")
            For Each para In ocmd.Parameters
                ' DBNull and Nothing get their own branches because the last branch calls
                ' para.Value.GetType, which would throw on Nothing.
                If TypeOf para.Value Is System.DBNull Then
                    Trace.WriteLine("                                Parameter = [" & para.ParameterName & "] Value = [ <DBNull> ] " & _
                                    para.OracleType.ToString & "(" & para.Size & ")  Direction = " & para.Direction.ToString)
                ElseIf para.Value Is Nothing Then
                    Trace.WriteLine("                                Parameter = [" & para.ParameterName & "] Value = [ <nothing> ] " & _
                                    para.OracleType.ToString & "(" & para.Size & ")  Direction = " & para.Direction.ToString)
                Else
                    Trace.WriteLine("                                Parameter = [" & para.ParameterName & "] Value = [" & para.Value & "] " & _
                                    para.OracleType.ToString & "(" & para.Size & ")  value type = " & para.Value.GetType.Name & _
                                            "  Direction = " & para.Direction.ToString)
                End If
            Next
        End If
    End Sub

    Public Function getReportCatalog(ByVal strReportName As String) As DataRow
        If dsCatalog Is Nothing Then
            makeCatalog(strReportName)
        ElseIf dsCatalog.DataSetName.CompareTo(strReportName) = 0 Then
            Trace.WriteLine("ReportConfiguration.getReportCatalog( " & strReportName & " ) ... reusing Catalog")
        Else
            makeCatalog(strReportName)
        End If

        ' A missing set, table or row each means the name is unknown and raises the same
        ' ReportException; getReportFileName, getReportDescription and getReportSqlCommandType let
        ' it propagate to their callers.
        If dsCatalog Is Nothing Then
            Throw New ReportException("ReportConfiguration.getReportCatalog( " & strReportName & " ) ... No report with that name in the catalog.")
        End If
        If dsCatalog.Tables.Count = 0 Then
            Throw New ReportException("ReportConfiguration.getReportCatalog( " & strReportName & " ) ... No report with that name in the catalog.")
        End If
        If dsCatalog.Tables(0).Rows.Count = 0 Then
            Throw New ReportException("ReportConfiguration.getReportCatalog( " & strReportName & " ) ... No report with that name in the catalog.")
        End If
        ' Only the first matching row is returned, since the query filters on reportname alone.
        Return dsCatalog.Tables(0).Rows(0)
    End Function

    ''' <summary>
    ''' Not cached: each call runs the full query into a new table, listing reports with REPORTID
    ''' above 0 sorted by name.
    ''' </summary>
    Public Function getReportCatalog() As DataTable
        Dim dt As New DataTable()
        odaCatalogAll.Fill(dt)
        Return dt

    End Function

    Public Function getReportFileName(ByVal strReportName As String) As String
        Dim dr As DataRow
        ' Throws ReportException through getReportCatalog when the name is not in the catalog.
        dr = getReportCatalog(strReportName)
        Return dr("RPTFILENAME")
    End Function
    Public Function getReportDescription(ByVal strReportName As String) As String
        Dim dr As DataRow
        dr = getReportCatalog(strReportName)
        Return dr("REPORTDESCRIPTION")
    End Function
    Public Function getReportSqlCommandType(ByVal strReportName As String) As Char
        Dim dr As DataRow

        dr = getReportCatalog(strReportName)
        ' The column value is converted implicitly to the Char return type.
        Return dr("SQLCOMMANDTYPE")

    End Function
    Public Function getReportAttributeTable(ByVal strReportName As String) As DataTable
        ' Unlike parameters and catalog, attributes are queried again on every call; the set only
        ' stays in the field until the next call or Clear.
        dsAttributes = New DataSet(strReportName & "_Attributes")
        odaAttributes.SelectCommand.Parameters("pName").Value = strReportName
        odaAttributes.Fill(dsAttributes)
        Return dsAttributes.Tables(0)
    End Function

    ''' <summary>
    ''' Opens one connection that all four commands share, then closes it. Because it is closed, Fill
    ''' opens it and closes it again around each query.
    ''' </summary>
    Public Sub New(ByVal strConfigurationConnect As String)
        Dim ocmd As OracleCommand
        Dim oconConfig As OracleConnection = New OracleConnection(strConfigurationConnect)
        oconConfig.Open()

        odaAttributes = New OracleDataAdapter()
        ocmd = New OracleCommand()
        ocmd.Connection = oconConfig
        ' Rows for the report and for the 'default' report both come back; within one area and
        ' attribute name they are ordered highest REPORTID first.
        ocmd.CommandText = "select * from V_REPORTATTRIBUTESBYREPORTNAME where reportname = :pName or reportname = 'default' order by reportarea, attributename, reportid desc"
        ocmd.CommandType = CommandType.Text
        ocmd.Parameters.Add(New OracleParameter("pName", OracleType.VarChar, 256))
        odaAttributes.SelectCommand = ocmd

        odaCatalog = New OracleDataAdapter()
        ocmd = New OracleCommand()
        ocmd.Connection = oconConfig
        ocmd.CommandText = "select * from V_REPORTCATALOG where reportname = :pName"
        ocmd.CommandType = CommandType.Text
        ocmd.Parameters.Add(New OracleParameter("pName", OracleType.VarChar, 256))
        odaCatalog.SelectCommand = ocmd

        odaParameters = New OracleDataAdapter()
        ocmd = New OracleCommand()
        ocmd.Connection = oconConfig
        ocmd.CommandText = "select * from V_REPORTPARAMETERSBYREPORTNAME where reportname = :pName order by parametername"
        ocmd.CommandType = CommandType.Text
        ocmd.Parameters.Add(New OracleParameter("pName", OracleType.VarChar, 256))
        odaParameters.SelectCommand = ocmd

        odaCatalogAll = New OracleDataAdapter()
        ocmd = New OracleCommand()
        ocmd.Connection = oconConfig
        ' No :pName parameter here, so this adapter needs no value set before Fill.
        ocmd.CommandText = "select * from V_REPORTCATALOG where REPORTID > 0 order by REPORTNAME"
        ocmd.CommandType = CommandType.Text
        odaCatalogAll.SelectCommand = ocmd
        oconConfig.Close()

    End Sub
    Public Sub Clear()
        ' Dropping the cached sets forces the next parameter and catalog lookups to query the
        ' database again.
        dsAttributes = Nothing
        dsCatalog = Nothing
        dsParameters = Nothing
    End Sub
#End Region
End Class

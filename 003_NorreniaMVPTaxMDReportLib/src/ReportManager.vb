Option Explicit On

Imports System.Drawing.Printing

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data
Imports System.Data.Sql


''' <summary>
''' Access to Report Catalog, ownership of Report Configuration, Repository and Data Access
''' </summary>
''' <remarks></remarks>
Public Class ReportManager

    Protected mReportConfiguration As ReportConfiguration
    Protected mReportRepository As ReportRepository
    Protected mDataRepository As DataRepository
    Protected mUserName As String

    ''' <summary>Expose the DataRepository's connection string for caller use</summary>
    ''' <remarks>Used by VEUpdate to add Veh_Lock records</remarks>
    Public Function DataConnectionString() As String
        Return mDataRepository.ConnectionString
    End Function

    ''' <summary>Expose the DataRepository's connection for caller use</summary>
    ''' <remarks>Used by 04-0430 to access exisitng connectoin</remarks>
    Public Function DataConnection() As OracleClient.OracleConnection
        Return mDataRepository.Connection
    End Function

    ''' <summary>
    ''' Constructor calls ReportConfiguration to open Oracle connection for reading the Report Catalog
    ''' </summary>
    ''' <param name="strConfigurationConnect">Data Source Name connection string for reading report catalog</param>
    ''' <param name="strReportDirectory">Initial Directory for opening report format files</param>
    ''' <param name="strDataConnect">Data Source Name connection string for running report query sql</param>
    ''' <param name="strUser">User Name</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strConfigurationConnect As String, ByVal strReportDirectory As String, ByVal strDataConnect As String, Optional ByVal strUser As String = "NoUser(rm)")

        Try
            ' The configuration is created first because both repositories are built from it.
            mReportConfiguration = New ReportConfiguration(strConfigurationConnect)
            mReportRepository = New ReportRepository(strReportDirectory, mReportConfiguration)
            mDataRepository = New DataRepository(strDataConnect, mReportConfiguration)
            ' When no user is passed, "NoUser(rm)" becomes the UserName formula for every
            ' report this manager opens.
            mUserName = strUser

        Catch ex As ReportException
            ' A ReportException from construction passes through unwrapped; any other failure
            ' is traced and wrapped in a new ReportException.
            Throw ex          ' assume the actual message is good enough as is

        Catch ex As Exception
            Trace.WriteLine("ReportManager.New( " & strConfigurationConnect & ", " & strReportDirectory & ", " & strDataConnect & " ) ... unable to connect " & vbNewLine & ex.ToString)
            Throw New ReportException("Report Manager Failed", ex)

        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Get A Report
    ''' </summary>
    ''' <param name="dr">The entry from the Report Catalog</param>
    ''' <param name="dParms">Report Parmeters for running query and filtering</param>
    ''' <returns>Returns the built Report, including its query data</returns>
    ''' <remarks>                              
    ''' </remarks>
    Public Function getReport(ByRef dr As DataRow, ByRef dParms As ReportParameters) As ReportDocument

        ' returns an empty report document for the specified report name

        Dim report As ReportDocument = Me.getReportFormat(dr, dParms)

        ' now get a dataset and install the dataset in the report (set the datasource)

        Dim data As DataSet = Me.getReportDataset(dr, dParms)
        ' getReportFormat ran first, so dParms already held UserName, or had been created if
        ' Nothing, when the query above read it.
        If data IsNot Nothing Then

            Me.installDataset(report, data)

            report.Refresh()

            ' The schema is written only when dParms has XMLExportSchema set to true, and any
            ' failure in writing it is swallowed.
            exportReportSchema(DataRepository.ColumnValue(dr, "REPORTNAME"), dParms, data)

        End If

        Return report

    End Function

    ''' <summary>
    ''' Get A Report
    ''' </summary>
    ''' <param name="strReportName">Report Name</param>
    ''' <param name="dParms">Report Parameters</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getReport(ByVal strReportName As String, ByRef dParms As ReportParameters) As ReportDocument

        ' returns an empty report document for the specified report name

        Dim report As ReportDocument = Me.getReportFormat(strReportName, dParms)

        ' now get a dataset and install the dataset in the report (set the datasource)

        Dim data As DataSet = Me.getReportDataset(strReportName, dParms)
        If data IsNot Nothing Then

            Me.installDataset(report, data)

            report.Refresh()

            exportReportSchema(strReportName, dParms, data)

        End If

        Return report

    End Function

    ''' <summary>
    ''' Overload Get Report, test version 
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="dParms"></param>
    ''' <param name="sql"></param>
    ''' <returns></returns>
    ''' <remarks>No Format File Usage</remarks>
    Public Function getReport(ByRef dr As DataRow, ByRef dParms As ReportParameters, ByRef sql As String) As ReportDocument

        Dim dData As DataSet
        Dim report As ReportDocument

        ' A Nothing DataSet becomes a ReportException naming the report and the SQL, so the
        ' overloads below never receive Nothing.
        dData = mDataRepository.getDataset(sql)
        If (dData Is Nothing) Then
            Throw New ReportException("Report " & DataRepository.ColumnValue(dr, "REPORTNAME") & " failed to create dataset from sql [" & sql & "]")

        Else
            report = Me.getReport(dr, dParms, dData)
            exportReportSchema(DataRepository.ColumnValue(dr, "REPORTNAME"), dParms, dData)
            Return report
        End If

    End Function

    ''' <summary>
    ''' Overload Get Report, test version 
    ''' </summary>
    ''' <param name="strReportName"></param>
    ''' <param name="dParms"></param>
    ''' <param name="sql"></param>
    ''' <returns></returns>
    ''' <remarks>No Format and Data Source Files are Used</remarks>
    Public Function getReport(ByVal strReportName As String, ByRef dParms As ReportParameters, ByRef sql As String) As ReportDocument

        Dim dData As DataSet
        Dim report As ReportDocument

        dData = mDataRepository.getDataset(sql)
        If (dData Is Nothing) Then
            Throw New ReportException("Report " & strReportName & " failed to create dataset from sql [" & sql & "]")

        Else
            ' This overload exports no schema itself; the overload it calls does, when the
            ' DataSet is not Nothing.
            report = Me.getReport(strReportName, dParms, dData)
            Return report
        End If

    End Function
    ''' <summary>
    ''' Report and Report Data
    ''' </summary>
    ''' <param name="dr">ReportCatalog entry</param>
    ''' <param name="dData">Report Data</param>
    ''' <returns></returns>
    ''' <remarks>No Format File Usage</remarks>
    Public Function getReport(ByRef dr As DataRow, ByRef dData As DataSet) As ReportDocument

        ' returns the report document for the specified report name, installs data
        Dim report As ReportDocument = Me.getReportFormat(dr)

        ' now get a dataset and install the dataset in the report (set the datasource)

        Dim data As DataSet = dData
        If data IsNot Nothing Then

            Me.installDataset(report, data)

            report.Refresh()

        End If

        Return report

    End Function

    ''' <summary>
    ''' Report and Data
    ''' </summary>
    ''' <param name="dr">Report Catalog entry</param>
    ''' <param name="dParms">Report Parameters for sub and/or formula use</param>
    ''' <param name="dData">Report Data of existing caller DataSet</param>
    ''' <returns></returns>
    ''' <remarks>No Format File Usage</remarks>
    Public Function getReport(ByRef dr As DataRow, ByRef dParms As ReportParameters, ByRef dData As DataSet) As ReportDocument

        ' returns the report document for the specified report name, installs data
        Dim report As ReportDocument = Me.getReportFormat(dr, dParms)

        ' now get a dataset and install the dataset in the report (set the datasource)

        Dim data As DataSet = dData
        If data IsNot Nothing Then

            Me.installDataset(report, data)

            report.Refresh()

            exportReportSchema(DataRepository.ColumnValue(dr, "REPORTNAME"), dParms, data)

        End If

        Return report

    End Function

    ''' <summary>
    ''' Report and Data
    ''' </summary>
    ''' <param name="strReportName">Report Name</param>
    ''' <param name="dData">Report Data</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' No Data Source File and No Format File Usage</remarks>
    ''' For reports that do not need parameters
    Public Function getReport(ByVal strReportName As String, ByRef dData As DataSet) As ReportDocument

        ' returns the report document for the specified report name, installs data

        Dim report As ReportDocument = Me.getReportFormat(strReportName)

        ' now get a dataset and install the dataset in the report (set the datasource)

        Dim data As DataSet = dData
        If data IsNot Nothing Then

            Me.installDataset(report, data)
            report.Refresh()

        End If

        Return report

    End Function

    ''' <summary>
    ''' Report and Data
    ''' </summary>
    ''' <param name="strReportName">Report Name</param>
    ''' <param name="dParms">Report Parameters for sub and/or formula use</param>
    ''' <param name="dData">Report Data</param>
    ''' <returns></returns>
    ''' <remarks>No Data Source File and No Format File Usage</remarks>
    Public Function getReport(ByVal strReportName As String, ByRef dParms As ReportParameters, ByRef dData As DataSet) As ReportDocument

        ' returns the report document for the specified report name, installs data

        Dim report As ReportDocument = Me.getReportFormat(strReportName, dParms)

        ' now get a dataset and install the dataset in the report (set the datasource)

        Dim data As DataSet = dData
        If data IsNot Nothing Then

            Me.installDataset(report, data)
            report.Refresh()

            exportReportSchema(strReportName, dParms, data)

        End If

        Return report

    End Function

    ''' <summary>
    ''' Overload Get Report, test version 
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="sql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getReport(ByRef dr As DataRow, ByVal sql As String) As ReportDocument

        Dim dData As DataSet
        Dim report As ReportDocument

        dData = mDataRepository.getDataset(sql)
        If (dData Is Nothing) Then
            Throw New ReportException("Report " & DataRepository.ColumnValue(dr, "REPORTNAME") & " failed to create dataset from sql [" & sql & "]")

        Else
            report = Me.getReport(dr, dData)
            Return report
        End If

    End Function

    ''' <summary>
    ''' Overload Get Report, test version 
    ''' </summary>
    ''' <param name="strReportName"></param>
    ''' <param name="sql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' No Data Source and No Format File Usage
    Public Function getReport(ByVal strReportName As String, ByVal sql As String) As ReportDocument

        Dim dData As DataSet
        Dim report As ReportDocument

        dData = mDataRepository.getDataset(sql)
        If (dData Is Nothing) Then
            Throw New ReportException("Report " & strReportName & " failed to create dataset from sql [" & sql & "]")

        Else
            report = Me.getReport(strReportName, dData)
            Return report
        End If

    End Function


    Public Sub exportReportSchema(ByVal strReportName As String, ByRef dParms As ReportParameters, ByRef ds As DataSet)

        ' yes it is ok to catch and ingore all exceptions, this is not a critical error

        Try

            If ds IsNot Nothing Then

                Dim bExportSchema As Boolean = False
                ' CBool(Nothing) is False, so a missing XMLExportSchema means no export. A
                ' value CBool cannot convert throws and is swallowed by the catch below.
                bExportSchema = CBool(dParms("XMLExportSchema"))

                If bExportSchema = True Then
                    ' The path is relative, so the schema is written to the process's current
                    ' directory, e.g. TaxBill.XML for report TaxBill, replacing any earlier
                    ' file.
                    ds.WriteXmlSchema(strReportName & ".XML")
                End If

            End If

        Catch ex As Exception
            ' quietly ignore errors writing an xml report schema
        End Try

    End Sub

    Public Sub exportReportDataset(ByVal strReportName As String, ByRef dParms As ReportParameters, ByVal strFileName As String)

        Dim data As DataSet = Me.getReportDataset(strReportName, dParms)
        If data Is Nothing Then Throw New ReportException("ReportManager.exportReportDataset failed to create DataSet")

        ' append an XML extension when the file name has none
        Dim n As Integer = strFileName.LastIndexOf(".")
        ' Only a dot after the last folder separator counts. "bills" and "C:\rpt.out\bills"
        ' both get ".XML" appended.
        If n <= strFileName.LastIndexOfAny(New Char() {"\"c, "/"c}) Then
            strFileName = strFileName & ".XML"
        End If

        data.WriteXml(strFileName)
        ' that should create the file if it did not exist or overwrite what was there if it did

    End Sub

    ''' <summary>
    ''' Get Report Dataset
    ''' </summary>
    ''' <param name="dr">Report Catalog entry</param>
    ''' <param name="dParms">Report Parameters for sql parsaing and query</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getReportDataset(ByRef dr As DataRow, ByRef dParms As ReportParameters) As DataSet

        Dim data As DataSet = mDataRepository.getReportDataset(dr, dParms)
        If data Is Nothing Then Throw New ReportException("ReportManager.getReportDataset failed to create DataSet")

        Return data

    End Function

    ''' <summary>
    ''' Get Report Dataset
    ''' </summary>
    ''' <param name="strReportName">Report Name</param>
    ''' <param name="dParms">Report Parameters for sql parsaing and query</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getReportDataset(ByVal strReportName As String, ByRef dParms As ReportParameters) As DataSet

        Dim data As DataSet = mDataRepository.getReportDataset(strReportName, dParms)
        If data Is Nothing Then Throw New ReportException("ReportManager.getReportDataset failed to create DataSet")

        Return data

    End Function

    Public Sub exportReportFormat(ByVal strReportName As String, ByVal strFileName As String)

        Dim report As ReportDocument = mReportRepository.getReportFormat(strReportName)
        ' Saves the layout only; no data query is run and no DataSet is bound.
        report.SaveAs(strFileName, ReportFileFormat.RptFile)

    End Sub

    Public Function getReportFormat(ByRef dr As DataRow) As ReportDocument
        Dim report As ReportDocument = mReportRepository.getReportFormat(dr)
        If report Is Nothing Then Throw New ReportException("ReportManager.getReportFormat failed to create ReportDocument")
        Return report
    End Function

    Public Function getReportFormat(ByVal strReportName As String) As ReportDocument
        Dim report As ReportDocument = mReportRepository.getReportFormat(strReportName)
        If report Is Nothing Then Throw New ReportException("ReportManager.getReportFormat failed to create ReportDocument")
        Return report
    End Function

    ''' <summary>
    ''' Get Report Format
    ''' </summary>
    ''' <param name="dr">Report Catalog entry (for report file name and report iterations)</param>
    ''' <param name="dParms">Report Parameters include printer name and number of iterations</param>
    ''' <returns>Returns the empty Report File specified by the config and report file locations</returns>
    ''' <remarks></remarks>
    Public Function getReportFormat(ByRef dr As DataRow, ByRef dParms As ReportParameters) As ReportDocument

        ' UserName is kind of special in that it is controled by the ReportManager itself
        ' this ensures that the expression "(ReportFormula = 'UserName')" will always be "xyz" and never ""
        ' Individual Reports may replace UserName or use their username if they have a better title for the value
        If (dParms Is Nothing) Then
            ' dParms is ByRef, so the new ReportParameters replaces the caller's variable.
            ' Later steps, such as the dataset query in getReport, then see it with UserName
            ' set.
            dParms = New ReportParameters
        End If
        ' The indexer returns Nothing for an absent key, so UserName is filled only when the
        ' caller has not supplied one. A caller's value always wins.
        If (dParms("UserName") Is Nothing) Then
            ' Stored as a Formula parameter; the one-argument indexer would have marked it
            ' Database.
            dParms("UserName", ReportParameters.Types.Formula) = mUserName
        End If

        Dim report As ReportDocument = mReportRepository.getReportFormat(dr, dParms)
        If report Is Nothing Then Throw New ReportException("ReportManager.getReportFormat failed to create ReportDocument")

        Return report

    End Function

    Public Function getReportFormat(ByVal strReportName As String, ByRef dParms As ReportParameters) As ReportDocument

        ' UserName is kind of special in that it is controled by the caller
        ' this ensures that the expression "(ReportFormula = 'UserName')" will always be "xyz" and never ""
        ' Individual Reports may replace UserName or use their username if they have a better title for the value
        If (dParms Is Nothing) Then
            dParms = New ReportParameters
        End If
        If (dParms("UserName") Is Nothing) Then
            ' Like the DataRow overload, dParms is created above when it is Nothing.
            dParms("UserName", ReportParameters.Types.Formula) = mUserName
        End If

        Dim report As ReportDocument = mReportRepository.getReportFormat(strReportName, dParms)
        If report Is Nothing Then Throw New ReportException("ReportManager.getReportFormat failed to create ReportDocument")

        Return report

    End Function

    Public Function getReportRawFilename(ByVal strReportFilename As String) As ReportDocument

        Dim report As ReportDocument = mReportRepository.getReportRawFilename(strReportFilename)
        Return report

    End Function

    Public Sub Clear()

        mReportConfiguration.Clear()
        mReportRepository.Clear()
        mDataRepository.Clear()

    End Sub

    Public Sub dumpTable(ByRef dt As DataTable)

        mReportConfiguration.dumpTable(dt)

    End Sub

    Public Sub dumpTable(ByRef ds As DataSet)

        Trace.WriteLine("ReportManager.dumpTable( " & ds.DataSetName & " )")
        For Each dt As DataTable In ds.Tables
            mReportConfiguration.dumpTable(dt)
        Next

    End Sub

    Public Function getReportParameters(ByRef dr As DataRow) As DataTable

        Return mReportConfiguration.getReportParameters(dr)

    End Function

    Public Function getReportParameters(ByVal strReportName As String) As DataTable

        Return mReportConfiguration.getReportParameters(strReportName)

    End Function

    Public Function getReportCatalog(ByVal strReportName As String) As DataRow

        Return mReportConfiguration.getReportCatalog(strReportName)

    End Function

    Public Function getReportCatalog() As DataTable
        Return mReportConfiguration.getReportCatalog()
    End Function

    ''' <summary>
    ''' Binds DataSet tables to main-report and subreport tables in two passes: first by
    ''' upper-cased name, then by sorted position. Each data table is used at most once and each
    ''' report table gets at most one.
    ''' </summary>
    Public Sub installDataset(ByRef rpt As ReportDocument, ByRef ds As DataSet)

        ' the purpose of this function is to set the report data source or datasource for all the tables in the preserve report
        ' the problem is the prevervce report may contain MORE than one table with the same name (repeated databases)
        ' also some databases may have MORE tables than the DS cached report.
        ' this routine will apply all ds tables in order to all rpt tables of that same name in order until all are assigned.
        ' next, the routine will look for rpt tables that do NOT correspond to ds tables and ask for those to have a logon 
        ' ask for a logon on tables that do not correspond to a ds table

        Dim iDS As Integer          ' index into ds.Table
        Dim iPS As Integer          ' index into ordered ArrayList of Report table names
        Dim keyPS As Object

        Dim dr As DictionaryEntry
        Dim dtDS As DataTable
        Dim slDS As SortedList      ' DS or subreport Tables keyed by table name

        Dim tbPS As CrystalDecisions.CrystalReports.Engine.Table        ' Report Tables
        Dim slPS As SortedList      ' report Tables keyed uniquely and case insensitive
        Dim alPS As ArrayList       ' list of unique keys for removal of matched entries

        ' since an oracle dataset column can be accessed case-sensitive, Report tables are done case-insensitive

        If ds.Tables.Count <= 0 Then
            ' An empty DataSet leaves every report table unbound, and the getReport callers
            ' still refresh the report afterwards.
            Trace.WriteLine("installDataset( " & rpt.Name & ", " & ds.DataSetName & " ) ... empty DataSet")
            Exit Sub
        End If

        slPS = New SortedList
        slDS = New SortedList

        ' Set the datasource for all the tables we can match

        ' Get a list of all the Report Data Source Tables
        ' for this release, only need the ones in the main ReportDocument, some of them may be in subreports
        ' develop a key for the report table based on report name, subtable name and/or tableoccurance
        ' the keys will be the report table name if it is unique
        ' otherwise the report table name will be prefixed with the subreport name (and its position in the list of tables)
        ' place these keys into a case-insensitive sorted list containing the corresponding report table object

        For Each tbPS In rpt.Database.Tables
            ' Main-report tables are keyed by upper-cased name only, so when two main tables
            ' share a name only the later one stays in the list. Subreport tables below get
            ' prefixed keys instead.
            slPS(tbPS.Name.ToUpper) = tbPS
        Next

        ' must still get those tables from subreports, we need to look at them all individually for now

        iPS = 1
        Dim rObject As CrystalDecisions.CrystalReports.Engine.ReportObject
        ' iPS counts every subreport table across all subreports, starting at 1, and is used
        ' only in the third-level key. For example, if the third table seen is Owner in
        ' subreport TAXSUB, and OWNER and TAXSUB.OWNER are both taken, it is stored as
        ' TAXSUB3.OWNER.
        For Each rObject In rpt.ReportDefinition.ReportObjects
            If TypeOf rObject Is SubreportObject Then
                Dim rSobject As SubreportObject = DirectCast(rObject, SubreportObject)
                ' Subreport tables are listed in the subreport's own Database, not in
                ' rpt.Database.Tables, so each subreport is opened to collect them.
                Dim rSub As CrystalDecisions.CrystalReports.Engine.ReportDocument = rSobject.OpenSubreport(rSobject.SubreportName)
                Trace.WriteLine("installDataset( " & rpt.Name & " ) Subreport " & rSobject.SubreportName & " requires " & rSub.Database.Tables.Count & " tables")
                For Each tbPS In rSub.Database.Tables
                    Trace.WriteLine("installDataset( " & rpt.Name & " ) Subreport " & rSobject.SubreportName & " requires table " & tbPS.Name)
                    If slPS(tbPS.Name.ToUpper) Is Nothing Then
                        slPS(tbPS.Name.ToUpper) = tbPS
                    Else
                        If slPS((rSobject.SubreportName & "." & tbPS.Name).ToUpper) Is Nothing Then
                            slPS((rSobject.SubreportName & "." & tbPS.Name).ToUpper) = tbPS
                        Else
                            slPS((rSobject.SubreportName & CStr(iPS) & "." & tbPS.Name).ToUpper) = tbPS
                        End If
                    End If
                    iPS = iPS + 1
                Next
            End If
        Next rObject

        ' Organize the DataSet tables into a SortedList by Name
        ' We assume that all of the DataSet SubRecords are actually Tables (no other types)
        ' should build the SortedList with a key relating to the table name (may need TableArrayIndex to ref the correct one)
        ' place these keys into a case insensitive sorted list containing the corresponding Data table object

        ' the problem is that Sql generated DataSet tables can have the same name
        ' note, this algorithm could not handle two queries for the same report
        ' the sql tests need to produce very unique results for tables

        For Each dtDS In ds.Tables
            ' Data tables whose upper-cased names are equal collapse to the last one. A
            ' DataSet with tables Owner and OWNER binds only one of them.
            slDS(dtDS.TableName.ToUpper) = dtDS
        Next

        ' Now that we have a Sorted sublists, loop thru those that match and assign report to db
        ' For tables that exist in both, set the report datasource by sql name
        ' remove the report table from the list
        ' mark the ds table as no longer available

        ' Now that we can not do this, need to collect list and remove and mark table from list
        ' add a first pass that removes those from all lists and collects them in a new list
        ' mark choosen ds tables as done before the second pass as well to avoid multiples

        ' part one, match on names

        alPS = New ArrayList
        Dim keyDS As String

        ' Part one matches only when a DataTable name equals a report key after upper-casing.
        ' Subreport tables stored under a prefixed key are reached only in part two.
        For Each dr In slDS
            tbPS = CType(slPS(dr.Key), Table)
            If tbPS Is Nothing Then
                Trace.WriteLine("installDataSet ... DataSet.Table [" & dr.Key & "] not found in report")
            Else
                If dr.Value Is Nothing Then
                    Trace.WriteLine("installDataSet ... DataSet.Table [" & dr.Key & "] has already been used")
                Else
                    Trace.WriteLine("installDataSet ... DataSet.Table [" & dr.Key & "] assigned to Report.Table of the same name")
                    tbPS.SetDataSource(dr.Value)
                    ' The report entry is set to Nothing rather than removed, so its index
                    ' survives and part two skips it as already set.
                    slPS(dr.Key) = Nothing
                    ' slDS is being enumerated here, and a SortedList enumerator throws once
                    ' the list changes. The matched keys are therefore collected and cleared
                    ' after the loop.
                    alPS.Add(dr.Key)
                End If
            End If
        Next

        ' mark the DataSet tables matched by name as used

        For Each keyPS In alPS
            keyDS = keyPS
            slDS(keyDS) = Nothing
        Next


        ' part two, by position
        ' match on position
        ' should work even if they were not the same names

        For iPS = 0 To slPS.Count - 1
            ' Position means sorted-key order in both lists, not query or report order. With
            ' report keys TAXSUB.OWNER and TAXBILL left, and data tables TABLE and TABLE1
            ' left, TAXBILL gets TABLE and TAXSUB.OWNER gets TABLE1.
            tbPS = CType(slPS.GetByIndex(iPS), Table)
            If tbPS Is Nothing Then
                Trace.WriteLine("installDataSet ... Report.Table [" & slPS.GetKey(iPS) & "] has already been set")
            Else
                Dim bFound As Boolean = False
                For iDS = 0 To slDS.Count - 1
                    dtDS = CType(slDS.GetByIndex(iDS), DataTable)
                    If dtDS Is Nothing Then
                        Trace.WriteLine("installDataSet ... DataSet.Table [" & slDS.GetKey(iDS) & "] cannot be assigned to Report.Table [" & slPS.GetKey(iPS) & "] by position ( " & iDS & " -> " & iPS & " ) ... already used.")
                    Else
                        Trace.WriteLine("installDataSet ... DataSet.Table [" & slDS.GetKey(iDS) & "] assigned to Report.Table [" & slPS.GetKey(iPS) & "] by position ( " & iDS & " -> " & iPS & " )")
                        tbPS.SetDataSource(dtDS)
                        ' SetByIndex to Nothing keeps Count and every index fixed, so both
                        ' index loops stay valid while entries are consumed.
                        slPS.SetByIndex(iPS, Nothing)
                        slDS.SetByIndex(iDS, Nothing)
                        bFound = True
                        ' A report table takes only the first unused data table. Data tables
                        ' beyond the number of report tables stay unused.
                        Exit For
                    End If
                Next
                If Not bFound Then
                    Trace.WriteLine("installDataSet ... Report.Table [" & slPS.GetKey(iPS) & "] no available DataSet.Table ... all have been used")
                End If
            End If
        Next

        ' report on those items that could not be assigned after both tests

        ' for the moment, lets at least report the unknowns

        For iPS = 0 To slPS.Count - 1
            ' A report table still holding a value here got no data source from this routine;
            ' this loop only traces it.
            If Not slPS.GetByIndex(iPS) Is Nothing Then
                Trace.WriteLine("installDataSet ... Report.Table [" & slPS.GetKey(iPS) & "] has no DataSet.Table ... will ask for logon")
            End If
        Next

        For iDS = 0 To slDS.Count - 1
            If Not slDS.GetByIndex(iDS) Is Nothing Then
                Trace.WriteLine("installDataSet ... DataSet.Table [" & slDS.GetKey(iDS) & "] not used in Report")
            End If
        Next

    End Sub


End Class

''' <summary>
''' Report Parameter Hash
''' </summary>
''' <remarks>
''' An extension to a SortedList to keep track of parameter data types</remarks>
Public Class ReportParameters
    Inherits SortedList

    ''' <summary>
    ''' Database must stay the first member. It is the value 0 that a missing type entry
    ''' converts to.
    ''' </summary>
    Enum Types
        Database
        Formula
        RefObject
        Internal
        ' The kinds the parameter controls name all tag text the report shows: the heading and
        ' criteria lines (Criteria, PayableTaxYear), letter text and the sort or layout choices of
        ' its formulas. They reach the report as formula values; a catalog parameter of the same
        ' name still takes its value, as every key's does. What only the SQL or the procedure
        ' takes is set without a kind (Database).
        [String] = Formula
        System = Formula
        Report = Formula
        CrystalReportParameter = Formula
        user = Formula
        StringType = Formula
        ReportHeading = Formula
        [CStr] = Formula
        String_Type = Formula
        PromptOnly = Formula
        Expression = Formula
        Text = Formula
        SingleValue = Formula
        Misc = Formula
        CriteriaOnly = Formula
        Header = Formula
        Generic = Formula
        ' StatusProcessor's count of the properties its selection procedure chose: data.
        CoreDataType = Database
    End Enum
    Private slType As SortedList
    Public Property ParameterType(ByVal key As Object) As Types
        Get
            ' A key with no type entry returns Nothing, which converts to Database, so untyped
            ' keys read as Database.
            Return CType(slType(Trim(CStr(key))), Types)
        End Get
        Set(ByVal Value As Types)
            slType(Trim(CStr(key))) = Value
        End Set
    End Property

    Private _PrinterName As String = String.Empty

    Public Sub New()
        Me.slType = New SortedList
    End Sub

    ' debug only
    Public Sub dump(ByVal caller As String)
        Trace.WriteLine("ReportParameters.dump: caller = " & caller)
        Trace.WriteLine("ReportParameters.dump:  value count = " & Me.Count & "  type count = " & Me.slType.Count)
        Dim de As DictionaryEntry
        Dim t As Types
        For Each de In Me
            ' Keys in Me were trimmed when stored, so this lookup uses the same key as the
            ' value.
            t = CType(slType(de.Key), Types)
            Trace.WriteLine("ReportParameters.dump: key = [" & de.Key & "] value = [" & de.Value & "] type = [" & t.ToString & "]")
        Next
    End Sub

    ' Can not change signatures of Item just to add types
    ' Must provide all the existing signatures and types if Item() is to work in C#

    Default Overloads Property Item(ByVal key As Object) As Object
        Get
            ' Keys are trimmed on every get and set, so " UserName " and "UserName" are the
            ' same parameter. Case still matters under the SortedList default comparer.
            Return MyBase.Item(Trim(CStr(key)))
        End Get
        Set(ByVal Value As Object)
            Dim cKey As String = Trim(CStr(key))
            MyBase.Item(cKey) = Value
            ' Setting through this one-argument indexer resets the type to Database, even for
            ' a key previously stored as Formula.
            slType(cKey) = Types.Database        ' old default type
        End Set
    End Property
    Default Overloads Property Item(ByVal key As Object, ByVal pType As Types) As Object
        Get
            ' The entry itself, so that Parms(key, type).Value sets the value with its type.
            Return New ReportParameter(Me, key, pType)
        End Get
        Set(ByVal Value As Object)
            Dim cKey As String = Trim(CStr(key))
            MyBase.Item(cKey) = Value
            slType(cKey) = pType
        End Set
    End Property
    ''' <summary>Sets a value under its key as the one-argument indexer does (type Database).</summary>
    Public Sub SetParameter(ByVal key As Object, ByVal Value As Object)
        Me(key) = Value
    End Sub
    Public Function isDatabaseType(ByVal key As Object) As Boolean
        ' Comparing Nothing with an enum value treats Nothing as 0, so isDatabaseType is True
        ' for a key that was never set.
        Return slType(Trim(CStr(key))) = Types.Database
    End Function
    Public Function isFormulaType(ByVal key As Object) As Boolean
        Return slType(Trim(CStr(key))) = Types.Formula
    End Function
    Public Function isInternalType(ByVal key As Object) As Boolean
        Return slType(Trim(CStr(key))) = Types.Internal
    End Function

    ' use the printer name or number in the filter and
    ' install it in the report when opened
    Public Property PrinterName() As String
        Get
            Return _PrinterName
        End Get
        Set(ByVal Value As String)
            _PrinterName = Value
        End Set
    End Property

End Class

''' <summary>
''' One entry of a ReportParameters, as its two-argument indexer hands it out: Value reads the
''' entry's value and sets it with the entry's type.
''' </summary>
Public Class ReportParameter
    Private mParms As ReportParameters
    Private mKey As Object
    Private mType As ReportParameters.Types

    Public Sub New(ByVal parms As ReportParameters, ByVal key As Object, ByVal pType As ReportParameters.Types)
        mParms = parms
        mKey = key
        mType = pType
    End Sub

    Public Property Value() As Object
        Get
            Return mParms(mKey)
        End Get
        Set(ByVal Value As Object)
            mParms(mKey, mType) = Value
        End Set
    End Property
End Class

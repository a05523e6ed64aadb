Imports System.Configuration
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OracleClient

''' <summary>
''' A Little Report to Repository of pre-configured Crystal-Report Formats
''' </summary>
Public Class ReportRepository
    Inherits SortedList
    ''' <summary>Crystal Report Configuration Directory</summary>
    Private mReportDirectory As String
    ''' <summary>Crystal Report Configuration Database Connection</summary>
    Private mConfig As ReportConfiguration
    ''' <summary>Crystal Report Formatter</summary>
    Private mFormat As ReportFormatter

    ''' <summary>
    ''' Switch names must match the switch entries in the application configuration file for their
    ''' values to take effect.
    ''' </summary>
    Private Shared exportDataSwitch As New BooleanSwitch("exportDataSwitch", "Norrenia.MVPTax.Reports.ReportLib.DataRepository exportData")

    Private Shared dumpDataSwitch As New BooleanSwitch("dumpDataSwitch", "Norrenia.MVPTax.Reports.ReportLib.DataRepository dumpData")

    ''' <summary>
    ''' Sets which Trace messages from this class are written: info for cache hits, error for a
    ''' failed ReportComments update.
    ''' </summary>
    Private Shared traceLevel As New TraceSwitch("traceLevel", "Norrenia.MVPTax.Reports.ReportLib.DataRepository traceLevel")

    Public Sub New(ByVal strReportDirectory As String, ByRef argConfig As ReportConfiguration)
        ' A missing directory fails here, so later lookups can assume the folder exists.
        If Directory.Exists(strReportDirectory) Then
            ' The trailing backslash lets getReportRawFilename join directory and file name by
            ' plain concatenation, e.g. "C:\Reports" and "a.rpt" give "C:\Reports\a.rpt".
            If strReportDirectory.EndsWith("\") Then
                mReportDirectory = strReportDirectory
            Else
                mReportDirectory = strReportDirectory & "\"
            End If
        Else
            Throw New ReportException("Directory " & strReportDirectory & " does not exist")
        End If
        mFormat = New ReportFormatter
        mConfig = argConfig
    End Sub

    ''' <summary>Format a Report with Title, Parameters, Navigation Fields</summary>
    ''' <param name="rpt">Report Table</param>
    ''' <param name="dr">Report Attributes Record</param>
    ''' <remarks>Named Fields dispatched to the Format.SpecialField(s) method</remarks>
    Protected Sub formatReport(ByVal rpt As ReportDocument, ByRef dr As DataRow)
        formatReport(rpt, DataRepository.ColumnValue(dr, "REPORTNAME"))
    End Sub

    ''' <summary>
    ''' Attributes are looked up by catalog report name, not by layout file name.
    ''' </summary>
    Protected Sub formatReport(ByVal rpt As ReportDocument, ByVal strReportName As String)
        Dim Attribs As DataTable = mConfig.getReportAttributeTable(strReportName)
        mFormat.formatReport(rpt, Attribs)
    End Sub


    ''' <summary>Use Catalog Record to Make and Format an Empty Report</summary>
    ''' <param name="dr">Report Catalog Row</param>
    ''' <returns>Report Format</returns>
    Protected Function makeReport(ByRef dr As DataRow) As ReportDocument

        Dim rpt As ReportDocument

        Dim strReportName As String = DataRepository.ColumnValue(dr, "REPORTNAME")
        Dim strReportFile As String = DataRepository.ColumnValue(dr, "RPTFILENAME")

        ' An empty file name is rejected here; Path.Combine would otherwise yield just the
        ' directory.
        If strReportFile.Length <= 0 Then
            Throw New ReportException("Report File for Report '" & strReportName & "' not specified.")
        End If

        Dim repFilename As String = Path.Combine(mReportDirectory, strReportFile)
        If File.Exists(repFilename) Then
            rpt = New ReportDocument
            Try
                ' OpenReportByTempCopy makes the engine work on a temporary copy rather than on
                ' the file in the report directory.
                rpt.Load(repFilename, OpenReportMethod.OpenReportByTempCopy)
            Catch ex As Exception
                rpt.Close()
                rpt.Dispose()
                ' The load error is kept as the inner exception.
                Throw New ReportException("Report File " & strReportFile & " as " & repFilename & " for Report " & strReportName & " cannot be loaded" & vbNewLine, ex)
            End Try
            Try
                formatReport(rpt, strReportName)
            Catch
                rpt.Close()
                rpt.Dispose()
                Throw
            End Try
            Dim strReportTitle As String = DataRepository.ColumnValue(dr, "REPORTDESCRIPTION")
            ' A description of the literal text "NULL" leaves the layout's own title in place.
            If strReportTitle <> "NULL" Then
                mFormat.SpecialField(rpt, "Report Title", strReportTitle)
            End If
            ' The jurisdiction name is fixed here, not read from the catalog row.
            mFormat.SpecialField(rpt, "CountyName", "City of Ralbevo")
            ' A failure to set the comments is only traced; the report is still returned.
            Try
                rpt.SummaryInfo.ReportComments = strReportName & vbNewLine & "(" & Path.GetFileName(rpt.FilePath) & ")"
            Catch
                Trace.WriteLineIf(traceLevel.TraceError, "ReportFormatter.formatNames( ) for " & rpt.FilePath & " ... error setting ReportComments")
            End Try
        Else
            Throw New ReportException("Report File " & strReportFile & " as " & repFilename & " for Report " & strReportName & " does not exist")
        End If
        Return rpt

    End Function

    ''' <summary>Retrieve the configuration record from the catalog and use its values to make and format a Report</summary>
    ''' <param name="strReportName">Report Name</param>
    ''' <returns>Report Format</returns>
    ''' <remarks>Assumes a Report Attributes record for this Report if it has Fields, Formulae, Groups, and Sorts</remarks>
    Protected Function makeReport(ByVal strReportName As String) As ReportDocument
        Dim strRptFilename As String = mConfig.getReportFileName(strReportName)
        ' Reads the catalog row for the name and builds the report from that row.
        Return makeReport(mConfig.getReportCatalog(strReportName))
    End Function

    ''' <summary>Make or Retrieve a Formatted Report and Initialize it with the Provided Parameters</summary>
    ''' <param name="dr">Report Catalog Row</param>
    ''' <param name="dparms">Report Parameters
    ''' </param>
    ''' <returns>Report Format Object</returns>
    Public Function getReportFormat(ByRef dr As DataRow, ByRef dParms As ReportParameters) As ReportDocument
        Dim rpt As ReportDocument = getReportFormat(dr)
        ' Formulae are set on the cached instance, so every holder of this report sees the
        ' parameters of the latest call.
        mFormat.formatFormulae(rpt, dParms)
        Return rpt
    End Function

    ''' <summary>Make or Retrieve a Formatted Report</summary>
    ''' <param name="dr">Report Catalog Row</param>
    ''' <returns>Report Format Object</returns>
    Public Function getReportFormat(ByRef dr As DataRow) As ReportDocument

        Dim strReportName As String = DataRepository.ColumnValue(dr, "REPORTNAME")

        Dim rpt As ReportDocument

        ' The cache is keyed by REPORTNAME, the same key the name overload uses, so both paths
        ' share entries.
        If Me.Contains(strReportName) Then
            Trace.WriteLineIf(traceLevel.TraceInfo, "ReportRepository.getReportFormat( " & strReportName & " ) ... from Cache")
            rpt = Me.Item(strReportName)
        Else
            rpt = makeReport(dr)
            ' Setting Item adds the entry, so the next request for this name returns the same
            ' object.
            Me.Item(strReportName) = rpt
        End If
        getReportFormat = rpt
    End Function

    ''' <summary>Make or Retrieve a Formatted Report</summary>
    ''' <returns>Report Format Object</returns>
    Public Function getReportFormat(ByVal strReportName As String) As ReportDocument
        Dim rpt As ReportDocument
        If Me.Contains(strReportName) Then
            Trace.WriteLineIf(traceLevel.TraceInfo, "ReportRepository.getReportFormat( " & strReportName & " ) ... from Cache")
            rpt = Me.Item(strReportName)
        Else
            rpt = makeReport(strReportName)
            Me.Item(strReportName) = rpt
        End If
        getReportFormat = rpt
    End Function

    ''' <summary>Make or Retrieve a Formatted Report and Initialize it with the Provided Parameters</summary>
    ''' <param name="dParms">Report Parameters
    ''' </param>
    ''' <returns>Initialized Report Format</returns>
    Public Function getReportFormat(ByVal strReportName As String, ByRef dParms As ReportParameters) As ReportDocument
        Dim rpt As ReportDocument = getReportFormat(strReportName)
        mFormat.formatFormulae(rpt, dParms)
        Return rpt
    End Function

    ''' <summary>Retrieve Unformatted Report by its Filename</summary>
    Public Function getReportRawFilename(ByVal strReportFilename As String) As ReportDocument
        ' Raw layouts are neither formatted nor cached; each call loads a new document.
        Dim rpt As ReportDocument
        If strReportFilename.Length > 0 Then
            Dim repFilename As String = mReportDirectory & strReportFilename
            If File.Exists(repFilename) Then
                rpt = New ReportDocument
                Try
                    rpt.Load(repFilename, OpenReportMethod.OpenReportByTempCopy)
                Catch
                    rpt.Close()
                    rpt.Dispose()
                    Throw
                End Try
            Else
                Throw New ReportException("Report File " & strReportFilename & " as " & repFilename & " does not exist")
            End If
        Else
            Throw New ReportException("Report File not specified.")
        End If
        Return rpt
    End Function

End Class

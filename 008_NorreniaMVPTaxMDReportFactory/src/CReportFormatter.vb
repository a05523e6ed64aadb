Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib
Imports Norrenia.MVPTax.MD.ReportComponents

Imports System.Diagnostics
Imports System.IO.Path
Imports System.IO

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Reflection
Public Class ReportFactory
    Implements IReportFactory

#Region " Members "

    Protected formParmsType As System.Type
    Protected MyReportManager As ReportManager
    Protected MySimulationManager As SimulationManager

    Public Property Simulation() As Boolean Implements IReportFactory.Simulation
        Get
            ' Simulation is True exactly when a SimulationManager exists. SQLCOMMANDTYPE "N"
            ' reports depend on this.
            Return Not MySimulationManager Is Nothing
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                ' Setting Simulation to True always builds a new manager, even if one exists. Any
                ' Rows value set earlier is lost and the count returns to the default of 1.
                MySimulationManager = New SimulationManager(MyReportManager)
            Else
                MySimulationManager = Nothing
            End If
        End Set
    End Property

    Public ReadOnly Property DataConnectionString() As String Implements IReportFactory.DataConnectionString
        Get
            Return MyReportManager.DataConnectionString
        End Get
    End Property

    Public ReadOnly Property DataConnection() As OracleConnection Implements IReportFactory.DataConnection
        Get
            Return MyReportManager.DataConnection
        End Get
    End Property


    Private Shared exportDataSwitch As System.Diagnostics.BooleanSwitch = New BooleanSwitch("exportDataSwitch", "Norrenia.MVPTax.Reports.ReportLib.ReportFormatter exportData")
    Private Shared dumpDataSwitch As System.Diagnostics.BooleanSwitch = New BooleanSwitch("dumpDataSwitch", "Norrenia.MVPTax.Reports.ReportLib.ReportFormatter dumpData")
    Private Shared traceLevel As System.Diagnostics.TraceSwitch = New TraceSwitch("traceLevel", "Norrenia.MVPTax.Reports.ReportLib.ReportFormatter traceLevel")

#End Region

    ''' <summary>
    ''' strUser defaults to "No_User" when it is not supplied.
    ''' </summary>
    Public Sub New(ByVal strCfgConnect As String, ByVal strDirectory As String, ByVal strDataConnect As String, Optional ByVal strUser As String = "No_User", Optional ByVal aParms As System.Type = Nothing)

        MyReportManager = New ReportManager(strCfgConnect, strDirectory, strDataConnect, strUser)
        If aParms Is Nothing Then
            ' Type.GetType with a name that is not assembly-qualified searches only the calling
            ' assembly and mscorlib. It returns Nothing rather than throwing when the type is not
            ' found.
            formParmsType = System.Type.GetType("Norrenia.MVPTax.MD.ReportFactory.frmReportParameters")
        Else
            formParmsType = aParms
        End If
    End Sub
    Private Function needParameters(ByRef dr As DataRow) As Boolean

        ' Only a DBNull FORMCLASSNAME skips the form. Any other value, including an empty string,
        ' counts as needing parameters.
        If TypeOf (dr("FORMCLASSNAME")) Is System.DBNull Then Return False

        Return True

    End Function

    Private Sub spawnParameterForm(ByRef dr As DataRow, ByRef rp As ReportParameters, ByVal formType As System.Type)
        Dim frm As System.Windows.Forms.Form
        Dim myFrm As IMvpParameterForm
        Dim rptParmControl As System.Windows.Forms.UserControl
        Dim controlName As String
        Try
            ' Any failure in this Try, including the interface check, is rethrown as a single
            ' ArgumentException naming formType.
            frm = CType(Activator.CreateInstance(formType), Form)
            If Not TypeOf (frm) Is IMvpParameterForm Then
                Throw New ArgumentException("Form must have the IMvpParameterForm Interface")
            End If
            myFrm = CType(frm, IMvpParameterForm)
        Catch ex As Exception
            Throw New ArgumentException("Cannot Create Form of Type " & formType.ToString & " to Collect Parameters", ex)
        End Try
        controlName = ""
        Try
            controlName = DataRepository.ColumnValue(dr, "FORMCLASSNAME")
            ' When no type matches, System.Object is returned and a plain Object is created. The
            ' UserControl cast then fails and lands in the general Catch with the "Not Found"
            ' message.
            Dim myType As Type = getReportParameterControlClass(controlName)
            ' A null member name with CreateInstance calls the type's parameterless constructor.
            ' NonPublic allows that constructor to be non-public.
            Dim theControl As Object = myType.InvokeMember( _
                Nothing, _
                BindingFlags.DeclaredOnly Or _
                BindingFlags.Public Or BindingFlags.NonPublic Or _
                BindingFlags.Instance Or BindingFlags.CreateInstance, _
                Nothing, Nothing, Nothing)
            rptParmControl = CType(theControl, UserControl)
        Catch ex As ArgumentException
            Throw New ArgumentException("Parameter Control Name in report [ " & DataRepository.ColumnValue(dr, "REPORTNAME") & " ] not found in Report Catalog Data Record", ex)
        Catch ex As Exception
            Throw New ArgumentException("Control for Parameter Control Name [" & controlName & "] in report [ " & DataRepository.ColumnValue(dr, "REPORTNAME") & " ] Not Found", ex)
        End Try
        If rptParmControl Is Nothing Then
            Throw New ArgumentException("Control for Parameter Control Name [" & controlName & "] in report [ " & DataRepository.ColumnValue(dr, "REPORTNAME") & " ] Not Found")
        End If
        If Not TypeOf (rptParmControl) Is IMvpParameterComponent Then
            Throw New ArgumentException("Parameter Control Name [" & controlName & "] Does not support IMvpParameters interface as required")
        End If
        ' The form must be initialised before its caption and name are set and before it is shown.
        myFrm.Initialize(dr, Me, CType(rptParmControl, Norrenia.MVPTax.MD.ReportComponents.IMvpParameterComponent), rp)
        frm.Text = DataRepository.ColumnValue(dr, "REPORTDESCRIPTION")
        frm.Name = DataRepository.ColumnValue(dr, "REPORTNAME")
        frm.TopMost = True
        ' Show is modeless, so Make returns before the user has entered any choices. The form
        ' receives this factory through Initialize.
        frm.Show()

    End Sub

    ''' <summary>
    ''' Make Report by Name
    ''' 
    ''' Make( strReportName, "APPS.frmReportParameters" )
    '''       ^                  ^
    '''       |                  |____ use ReportParameters of this type to collect parm choices
    '''        verbose name ( may not be in REPORTNAME field )
    ''' </summary>
    ''' <param name="strReportName"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByVal strReportName As String) Implements IReportFactory.Make
        ' Every name-based and row-based overload without a data set ends in Make(dr, rp,
        ' formType), which chooses the path from SQLCOMMANDTYPE.
        Me.Make(strReportName, New ReportParameters, formParmsType)
    End Sub


    ''' <summary>
    ''' Make Report by Name, passing parameter collection form Type as formType
    '''  
    ''' Make( strReportName, frmParamType as New System.Type("APPS.frmReportParameters") )
    '''       ^                  ^                                   ___________________|
    '''       |                  |____ use ReportParameters of this type to collect parm choices
    '''        verbose name ( may not be in REPORTNAME field )
    ''' </summary>
    ''' <param name="strReportName"></param>
    ''' <param name="formType"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByVal strReportName As String, ByVal formType As System.Type) Implements IReportFactory.Make
        Me.Make(strReportName, New ReportParameters, formType)
    End Sub

    ''' <summary>
    ''' Make Report by Name with Supplied Parameters 
    ''' 
    ''' make( strReportName, rp)
    '''            ^              ^
    '''            |              |____ user's choices 
    '''            \__ verbose name ( may not be in REPORTNAME field )
    ''' </summary>
    ''' <param name="strReportName">
    ''' Verbose Name of Report Description if defined
    ''' </param>
    ''' <param name="rp"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByVal strReportName As String, ByRef rp As ReportParameters) Implements IReportFactory.Make
        Me.Make(strReportName, rp, formParmsType)
    End Sub

    ''' <summary>
    ''' Make Report by Name with Supplied Parameters passing parameter collection form Type as formType
    '''  
    ''' Make( strReportName, rp, frmParamType as New System.Type("APPS.frmReportParameters") )
    '''            ^              ^                   ___________________|
    '''            |              |____ user's choices 
    '''            \__ verbose name ( may not be in REPORTNAME field )
    ''' </summary>
    ''' <param name="strReportName">
    ''' Verbose Name of Report Description if defined
    ''' </param>
    ''' <param name="rp"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByVal strReportName As String, ByRef rp As ReportParameters, ByVal formType As System.Type) Implements IReportFactory.Make
        Dim dr As DataRow
        ' A name missing from the catalog raises ReportException here, before any form or report
        ' is built.
        dr = MyReportManager.getReportCatalog(strReportName)
        If dr Is Nothing Then
            Throw New ReportException("Report " & strReportName & " not in Report Catalog Database")
        End If
        Me.Make(dr, rp, formType)
    End Sub

    ''' <summary>
    ''' Make Report by Row Reference using system default form type for prompting for parameters if needed 
    '''  
    ''' Make( dr ) 
    '''            ^
    '''            |    
    '''            \__ Data Row From REPORTCATALOG Table obtained with ReportManager.getReportCatalog method
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByRef dr As DataRow) Implements IReportFactory.Make
        Me.Make(dr, formParmsType)
    End Sub

    ''' <summary>
    ''' Make Report by Row Reference passing parameter collection form Type as formType
    '''  
    ''' Make( dr, frmParamType as New System.Type("APPS.frmReportParameters") )
    '''            ^                                __________________|
    '''            |    
    '''            \__ Data Row From REPORTCATALOG Table obtained with ReportManager.getReportCatalog method
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="formType"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByRef dr As DataRow, ByVal formType As System.Type) Implements IReportFactory.Make
        Me.Make(dr, New ReportParameters, formType)
    End Sub

    ''' <summary>
    ''' Make Report by Row Reference with Supplied Parameters, pass parameter collection form Type as formType
    '''  
    ''' Make( dr, rp, frmParamType as New System.Type("APPS.frmReportParameters") )
    '''            ^   ^                         ___________|
    '''            |   |____ user's choices
    '''            \________ Data Row From REPORTCATALOG Table obtained with ReportManager.getReportCatalog
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="rp"></param>
    ''' <param name="formType"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByRef dr As DataRow, ByRef rp As ReportParameters, ByVal formType As System.Type) Implements IReportFactory.Make
        Dim rptName As String = DataRepository.ColumnValue(dr, "REPORTNAME")

        ' A null SQLCOMMANDTYPE is rejected before CChar, which would fail on DBNull. CChar keeps
        ' only the first character of the value.
        If TypeOf (dr("SQLCOMMANDTYPE")) Is System.DBNull Then Throw New ReportException("Report " & rptName & " has unknown SQLCOMMANDTYPE")
        Select Case CChar(dr("SQLCOMMANDTYPE"))
            Case "B"c, "P"c, "S"c, "T"c 'simple report, with maybe dynamic sql and simulation option
                If needParameters(dr) Then
                    Me.spawnParameterForm(dr, rp, formType)
                Else
                    Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = MyReportManager.getReport(dr, rp)
                    ' The Select above matches on the first character, but only the exact value
                    ' "B" is sent to the printer. Every other value reaching this branch is
                    ' viewed.
                    If dr("SQLCOMMANDTYPE").ToString = "B" Then
                        Me.print(rpt, DataRepository.ColumnValue(dr, "REPORTDESCRIPTION"), rp.PrinterName)
                    Else
                        Me.view(rpt, DataRepository.ColumnValue(dr, "REPORTDESCRIPTION"))
                    End If
                    save(dr, rpt)
                End If
            Case "U"c
                ' "U" always opens the parameter form, even when FORMCLASSNAME is null.
                Me.spawnParameterForm(dr, rp, formType)
            Case "X"c
                ' "X" shows the bare report layout with no data query and ignores rp.
                Dim rptFormat As CrystalDecisions.CrystalReports.Engine.ReportDocument = MyReportManager.getReportFormat(dr)
                Me.view(rptFormat, DataRepository.ColumnValue(dr, "REPORTDESCRIPTION"))
                save(dr, rptFormat)
            Case "N"c
                ' "N" reports require Simulation to be set to True first.
                If MySimulationManager Is Nothing Then
                    Throw New ReportException("Report [" & rptName & "] with SQLCOMMANDTYPE [" & dr("SQLCOMMANDTYPE").ToString() & "] requires Simulation Manager.")
                Else
                    Me.Make(dr, rp, MySimulationManager)
                End If
            Case Else
                Throw New ReportException("Report [" & rptName & "] SQLCOMMANDTYPE [" & dr("SQLCOMMANDTYPE").ToString() & "] is unknown")
        End Select

    End Sub

    ''' <summary>
    ''' Make Report With Supplied Parameters And Database Data Sets
    ''' 
    ''' 
    ''' make( strReportName, rparms, rds) 
    '''            ^          ^      /
    '''            |          | user's choices
    '''             \_________ verbose name ( may not be in REPORTNAME field )
    ''' </summary>
    ''' <param name="strReportName">
    ''' Verbose Name of Report Description if defined
    ''' </param>
    ''' <param name="rparms"></param>
    ''' <param name="rds"></param>
    ''' <remarks>
    ''' The report document is retrieved using the report name and DBAbstraction options.  The database
    ''' connections will need to be applied by the caller.
    ''' </remarks>
    Public Overloads Sub Make(ByVal strReportName As String, ByRef rparms As ReportParameters, ByRef rds As DataSet) Implements IReportFactory.Make
        Dim dr As DataRow
        dr = MyReportManager.getReportCatalog(strReportName)
        ' The catalog row is used as returned by getReportCatalog.
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = MyReportManager.getReport(dr, rparms, rds)
        view(rpt, dr("REPORTDESCRIPTION").ToString)
        save(dr, rpt)
    End Sub

    ''' <summary>
    ''' Invoke User's Callback to Make Report Given Parameters
    ''' 
    ''' 
    ''' make( dr, rparms ) 
    ''' 
    ''' with Following Call Back signature in User Class:
    ''' 
    ''' class mx840Processing
    ''' 
    '''     Public Sub makeReport( dr as Datarow, rparms as ReportParameters ) 
    '''         'with dr and rparms collect data using DataRepository Class Shared Function
    '''         'gather user's parameters in rparams 
    '''         'prepare data for report
    '''         'get CrystalDecisions.CrystalReports.Engine.ReportDocument instance
    '''         
    '''         ' possible code......
    '''         ' report document
    '''         Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
    '''         ' populate it with report physical file name ( rptfilename ) from  REPORTCATALOG table
    '''         rpt.Load( dr("RPTFILENAME").ToString, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault )
    '''         
    '''         'optionally invoke DBAbstraction Class with rparams for command, connection and user
    '''         ' and key media code, County Code pick from ReportParameters to and prepare data
    '''         ' populate dataset for CR engine
    '''         ' populate report data source
    '''         rpt.SetDataSource( ds as Dataset )
    '''         'view or print report
    '''         rptFrm = New frmReportViewer 
    '''         rptFrm.ShowReport( rpt )
    '''         rptFrm.ShowDialog
    '''     End Sub
    ''' 
    ''' end class
    ''' 
    ''' In Either Case the callback signature is:  callback(dr, rparams)
    '''               ^ datarow to pass           ^^^^^^^\____\ user choices
    ''' the callback must accept these 
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="rparms"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByVal dr As DataRow, ByRef rparms As ReportParameters) Implements IReportFactory.Make
        ' The report is built through the report manager and then viewed and exported. No user
        ' class is called.
        callback(dr, rparms)
    End Sub

    ''' <summary>
    ''' Invoke User's Callback to Make Report Given Parameters
    ''' 
    ''' 
    ''' make( dr, rparms ) 
    ''' 
    ''' with Following Call Back signature in User Class:
    ''' 
    ''' class mx840Processing
    ''' 
    '''     Public Sub makeReport( dr as Datarow, rparms as ReportParameters ) 
    '''         'with dr and rparms collect data using DataRepository Class Shared Function
    '''         'gather user's parameters in rparams 
    '''         'prepare data for report
    '''         'get CrystalDecisions.CrystalReports.Engine.ReportDocument instance
    '''         
    '''         ' possible code......
    '''         ' report document
    '''         Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
    '''         ' populate it with report physical file name ( rptfilename ) from  REPORTCATALOG table
    '''         rpt.Load( dr("RPTFILENAME").ToString, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault )
    '''         
    '''         'optionally invoke DBAbstraction Class with rparams for command, connection and user
    '''         ' and key media code, County Code pick from ReportParameters to and prepare data
    '''         ' populate dataset for CR engine
    '''         ' populate report data source
    '''         rpt.SetDataSource( ds as Dataset )
    '''         'view or print report
    '''         rptFrm = New frmReportViewer 
    '''         rptFrm.ShowReport( rpt )
    '''         rptFrm.ShowDialog
    '''     End Sub
    ''' 
    ''' end class
    ''' 
    ''' In Either Case the callback signature is:  callback(dr, rparams)
    '''               ^ datarow to pass           ^^^^^^^\____\ user choices
    ''' the callback must accept these 
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="rparms"></param>
    ''' <param name="sql"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByVal dr As DataRow, ByRef rparms As ReportParameters, ByRef sql As String) Implements IReportFactory.Make
        callback(dr, rparms, sql)
    End Sub

    ''' <summary>
    ''' Make simple report with rows of data from data set
    ''' 
    ''' Report Data Schema from Report Format defined in RPTFILENAME of REPORTCATALOG Record
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="rparms"></param>
    ''' <param name="rds"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByVal dr As DataRow, ByRef rparms As ReportParameters, ByRef rds As DataSet) Implements IReportFactory.Make
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = MyReportManager.getReport(dr, rparms, rds)
        view(rpt, dr("REPORTDESCRIPTION").ToString)
        save(dr, rpt)
    End Sub

    ''' <summary>
    ''' Process if Simulation is True Based on Report Format Field Definitions 
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="rp"></param>
    ''' <param name="rsim"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Make(ByVal dr As DataRow, ByRef rp As ReportParameters, ByRef rsim As SimulationManager) Implements IReportFactory.Make
        Dim reportFormatDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim reportFormatDsn As DataSet
        ' A report without RPTFILENAME returns silently, with no view and no export.
        If TypeOf (dr("RPTFILENAME")) Is System.DBNull Then Exit Sub

        reportFormatDoc = MyReportManager.getReportFormat(dr, rp)
        reportFormatDsn = rsim.makeDataSet(reportFormatDoc)
        If reportFormatDsn Is Nothing Then Throw New ReportException("Report [" & dr("REPORTNAME").ToString & "]" & ControlChars.NewLine & ControlChars.NewLine & "Cannot Generate Data for RPTFILENAME [" & DataRepository.ColumnValue(dr, "RPTFILENAME") & "]")

        reportFormatDoc.SetDataSource(reportFormatDsn)
        ' The XML file name is RPTFILENAME with _SIM.xml appended, so a layout at C:\r\tax.rpt
        ' writes C:\r\tax.rpt_SIM.xml. WriteSchema keeps the column types so the file can be read
        ' back typed.
        reportFormatDsn.WriteXml(dr("RPTFILENAME").ToString & "_SIM.xml", XmlWriteMode.WriteSchema)

        ' Each subreport gets its own simulated data set built from its own tables. Its XML is
        ' written under the subreport name, relative to the current directory.
        For Each r As ReportObject In reportFormatDoc.ReportDefinition.ReportObjects
            If TypeOf r Is SubreportObject Then
                Dim r2 As SubreportObject = CType(r, SubreportObject)
                Dim rpt3 As ReportDocument = reportFormatDoc.OpenSubreport(r2.SubreportName)
                reportFormatDsn = rsim.makeDataSet(rpt3)
                rpt3.SetDataSource(reportFormatDsn)
                reportFormatDsn.WriteXml(r2.SubreportName & "_SIM.xml", XmlWriteMode.WriteSchema)
            End If
        Next

        view(reportFormatDoc, dr("REPORTDESCRIPTION").ToString)
        save(dr, reportFormatDoc)
    End Sub

    Protected Sub print(ByRef rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByRef title As Object, Optional ByVal printerName As String = "")

        ' This traces the type name of title, not the title itself, and a Nothing title throws.
        Trace.WriteLine(title.GetType().Name)
        rpt.Refresh()

        Try

            rpt.PrintOptions.PrinterName = printerName
            ' Prints one uncollated copy; page bounds of 0 and 0 mean all pages.
            rpt.PrintToPrinter(1, False, 0, 0)

        Catch ex As System.Exception
            Trace.WriteLine("PrintToPrinter Problem..." + ex.ToString())
            ' The original exception goes only to the trace listener. Callers see a PrintException
            ' naming the printer that was configured.
            Throw New PrintException("Printer " & rpt.PrintOptions.PrinterName & " not working for PrintToPrinter method, set another printer as your default printer.", CType(5378, CrystalDecisions.CrystalReports.Engine.EngineExceptionErrorID))

        End Try

    End Sub

    Protected Sub view(ByRef rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByRef title As String)
        Dim rptFrm As New frmReportViewer
        ' A Nothing title throws NullReferenceException here, before any viewer is shown.
        Trace.WriteLine(title.GetType().Name)

        If title.GetType().Name = "String" Then
            rptFrm.Text = title
        Else
            rptFrm.Text = "View Report"
        End If

        rptFrm.ShowReport(rpt)
        ' ShowDialog blocks until the viewer closes, so callers export only after the user has
        ' closed the report.
        rptFrm.ShowDialog()

    End Sub

    Private Function uniqueFileName(ByVal path As String, ByVal report As String, ByVal extension As String) As String
        ' Two exports of one report in the same second get the same file name.
        Const FORMAT As String = "yyyyMMdd_HHmmss"
        ' The report name is joined straight to the timestamp with no separator, giving
        ' REPORTNAME, then yyyyMMdd_HHmmss, then the extension; a character a file name cannot hold
        ' (the "/" of "Res/Comm ...") becomes "-".
        Dim fileName As String = Combine(path, String.Join("-", report.Split(GetInvalidFileNameChars())) & DateTime.Now.ToString(FORMAT) & extension)
        Return fileName
    End Function

    ''' <summary>
    ''' A null or empty RESULTFILEPATH, or a directory that does not exist, means no export takes
    ''' place. Every exception here is only traced, so an export failure never reaches the caller.
    ''' </summary>
    Protected Sub save(ByRef dr As DataRow, ByRef rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument)

        Try
            If TypeOf dr("RESULTFILEPATH") Is System.DBNull Then
                Trace.WriteLine("   RESULTFILEPATH is Null")
                Exit Sub

            End If
            Dim path As String = dr("RESULTFILEPATH").ToString
            Dim file As String
            If Not (path.Length > 0) Then Exit Sub

            Dim dirPath As New DirectoryInfo(path)
            If dirPath.Exists Then
                file = uniqueFileName(path, dr("REPORTNAME").ToString, ".PDF")
                Trace.WriteLine("Exporting Report to File ... " & file)
                ' Exports are always PDF.
                rpt.ExportToDisk(ExportFormatType.PortableDocFormat, file)
            Else
                Trace.WriteLine("FileExport Directory Path " & path & " Does Not Exist.")
            End If
        Catch ex As System.Exception
            Trace.WriteLine("FileExport Exception " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Invoke User Class instance call back to make the report with ReportParameters, DataRow, Cirtical Date: baseClass
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="rparms"></param>
    ''' <remarks>Report Criteria, or filter fields are passed in a shared data row dr, such as sql command to be completed by User Class</remarks>
    Public Sub callback(ByVal dr As DataRow, ByRef rparms As ReportParameters)
        ' Viewing comes before saving, so the export waits until the modal viewer closes.
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = MyReportManager.getReport(dr, rparms)
        view(rpt, dr("REPORTDESCRIPTION").ToString)
        save(dr, rpt)
    End Sub
    ''' <summary>
    ''' Invoke User Class instance call back to make the report with ReportParameters, DataRow, Cirtical Date, and SQL statement : baseClass
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="rparms"></param>
    ''' <param name="sql"></param>
    ''' <remarks>Report Criteria Fields are passed in a shared data object dr, and the sql returned for User Class for DMS processing</remarks>
    Public Sub callback(ByVal dr As DataRow, ByRef rparms As ReportParameters, ByRef sql As String)
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = MyReportManager.getReport(dr, rparms, sql)
        view(rpt, dr("REPORTDESCRIPTION").ToString)
        save(dr, rpt)
    End Sub

    Public Function getCatalog() As System.Data.DataTable Implements IReportFactory.getCatalog
        Return MyReportManager.getReportCatalog
    End Function

    ''' <summary>
    ''' The match is case-insensitive on the simple type name, ignoring the namespace, and the first
    ''' match wins. Only the assembly that contains DoNotRemove is searched.
    ''' </summary>
    Private Function getReportParameterControlClass(ByVal name As String) As Type
        Dim myAssembly_typeA() As Type
        Dim theType As System.Type = System.Type.GetType("System.Object")

        ' Create an instance of a Class named "DoNotRemove",
        ' which sits in the same assembly as the classes that
        ' we will be looping through.
        Dim myObject As New MVPTax.MD.ReportComponents.DoNotRemove()

        myAssembly_typeA = System.Reflection.Assembly. _
                 GetAssembly(myObject.GetType).GetTypes()
        For Each candidateType As Type In myAssembly_typeA
            If 0 = String.Compare(candidateType.Name, name, True) Then
                theType = candidateType
                Exit For
            End If
        Next candidateType

        Return theType
    End Function

End Class

Imports System.Data
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Norrenia.MVPTax.MD.ReportComponents
Imports Norrenia.MVPTax.MD.ReportFactory
Imports Norrenia.MVPTax.MD.ReportLib
Imports Xunit

''' <summary>
''' Starts the database stand-in once (db/start.sh), as the programs do, and makes a report folder.
''' </summary>
Public Class DbFixture
    ''' <summary>
    ''' Shared connection settings that every test class and helper here passes to the report
    ''' factory, the report manager and ADO.NET connections.
    ''' </summary>
    Public Const CONNECT As String = "Data Source=TAXDEV01;User Id=mvptax;Password=mvptax"
    ''' <summary>
    ''' This is a fresh folder under the temp path for each fixture instance, named with a dashless
    ''' GUID. Report files written by one run never meet those of another.
    ''' </summary>
    Public ReadOnly ReportDir As String = Path.Combine(Path.GetTempPath(), "mvptax-reports-" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' xUnit builds this once for each test class that asks for it through IClassFixture and shares
    ''' it across that class's tests. The database is started before the folder is made.
    ''' </summary>
    Public Sub New()
        StartDatabase()
        Directory.CreateDirectory(ReportDir)
    End Sub

    ''' <summary>A row as V_REPORTCATALOG returns it.</summary>
    Public Shared Function CatalogRow(ByVal sName As String, ByVal sCommandType As String, ByVal oFormClass As Object, ByVal sRptFile As String) As DataRow
        ' Every column is typed Object, so a caller can pass either DBNull.Value or a class name
        ' for FORMCLASSNAME.
        Dim dt As New DataTable
        For Each sCol As String In {"REPORTID", "REPORTNAME", "RPTFILENAME", "REPORTDESCRIPTION", "SQLCOMMANDTYPE", "SQLCOMMANDTEXT", "FORMCLASSNAME", "RESULTFILEPATH"}
            dt.Columns.Add(sCol, GetType(Object))
        Next
        ' Rows.Add returns the new row, still attached to this table. For example,
        ' CatalogRow("Bills", "T", DBNull.Value, "Bills.rpt") gives REPORTID 1 and description
        ' "Bills report", with null SQLCOMMANDTEXT and RESULTFILEPATH.
        Return dt.Rows.Add(1, sName, sRptFile, sName & " report", sCommandType, DBNull.Value, oFormClass, DBNull.Value)
    End Function
End Class

Public Class ReportStackTests
    Implements IClassFixture(Of DbFixture)

    Private ReadOnly moDb As DbFixture

    Public Sub New(ByVal oDb As DbFixture)
        moDb = oDb
    End Sub

    <Fact>
    Public Sub Make_FindsTheCatalogsControlClass_AndTheParameterFormHostsIt()
        Dim oFactory As New ReportFactory(DbFixture.CONNECT, moDb.ReportDir, DbFixture.CONNECT, "tester")
        Dim dr As DataRow = DbFixture.CatalogRow("Tax Year Only", "T", "mvptaxyearonly", "TaxYearOnly.rpt")

        ' Make returns while the parameter form is still open, so the form is found among the
        ' application's open forms. Single fails if there is none or more than one.
        oFactory.Make(dr)

        Dim frm As frmReportParameters = Application.OpenForms.OfType(Of frmReportParameters)().Single()
        Try
            Assert.IsType(Of MVPTaxYearOnly)(frm.myControl)
            ' The hosted control's base user control must sit inside this very form.
            Assert.Same(frm, frm.myControl.GetBase().ParentForm)
            ' The control's Load reached back into its host for the tax-year combo.
            Assert.True(frm.cmbTaxYear.Enabled)
        Finally
            ' Closing in Finally keeps a leftover form from breaking the Single lookups of later
            ' tests.
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GetReport_BindsTablesByName_AndSetsOnlyFormulaParameters()
        ' The .rpt written here is plain markup naming two tables and two formulas. The manager
        ' reads it from its report folder.
        File.WriteAllText(Path.Combine(moDb.ReportDir, "Bills.rpt"),
            "<Report><Table Name=""OWNER""/><Table Name=""TAXBILL""/><Formula Name=""Title""/><Formula Name=""Criteria""/></Report>")
        Dim oManager As New ReportManager(DbFixture.CONNECT, moDb.ReportDir, DbFixture.CONNECT, "tester")
        Dim ds As New DataSet
        ' Sorted by name, position alone would give TAXBILL the Zowner rows.
        ds.Tables.Add("Zowner").Columns.Add("MNAME")
        ds.Tables("Zowner").Rows.Add("Smith")
        ds.Tables.Add("TaxBill").Columns.Add("MBILLID")
        ds.Tables("TaxBill").Rows.Add("77")
        Dim rp As New ReportParameters
        rp("Title", ReportParameters.Types.Formula) = "Bills 2024"
        rp("Criteria", ReportParameters.Types.String) = "Ward 3"
        rp("pTaxYear") = "2024"

        Dim rpt As ReportDocument = oManager.getReport(DbFixture.CatalogRow("Bills", "T", DBNull.Value, "Bills.rpt"), rp, ds)

        Dim sFile As String = Path.Combine(moDb.ReportDir, "Bills.txt")
        ' The report is exported in PDF format to a .txt path and read back line by line. Each
        ' table's first data row is the second line below its "Table" heading.
        rpt.ExportToDisk(ExportFormatType.PortableDocFormat, sFile)
        Dim sLines() As String = File.ReadAllLines(sFile)
        Assert.Equal("77", sLines(Array.IndexOf(sLines, "Table TAXBILL") + 2))
        Assert.Equal("Smith", sLines(Array.IndexOf(sLines, "Table OWNER") + 2))
        Assert.Contains("Formula Title = ""Bills 2024""", sLines)
        ' UserName comes from the user passed to the constructor, not from rp.
        Assert.Contains("Formula UserName = ""tester""", sLines)
        ' Criteria was given as a String parameter and still shows as a formula value.
        Assert.Contains("Formula Criteria = ""Ward 3""", sLines)
        ' The untyped parameter must not become a formula.
        Assert.DoesNotContain(sLines, Function(s) s.StartsWith("Formula pTaxYear"))
    End Sub

    <Fact>
    Public Sub GetReport_ByName_WithNoParameters_IsMadeForTheUser()
        ' The report is looked up by catalog name, so its .rpt comes from the repository's reports
        ' folder.
        Dim oManager As New ReportManager(DbFixture.CONNECT, UiSession.ReportsDir(), DbFixture.CONNECT, "tester")
        ' Nothing is handed in for the parameters; the made report still carries the UserName
        ' formula.
        Dim rp As ReportParameters = Nothing

        Dim sText As String = oManager.getReport("Report Catalog Listing", rp).ToText()

        Assert.Contains("Formula UserName = ""tester""", sText)
        Assert.Contains("Import Results", sText)
    End Sub
End Class

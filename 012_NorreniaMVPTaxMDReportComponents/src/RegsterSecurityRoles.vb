' Registers a fixed list of reports in an Oracle database by calling the stored procedure
' ADDREPORTSECURITYSAFE once per report. The constructor only builds the connection object. Run
' opens it, sends each report through ExecuteProc in listed order, and closes it in its Finally
' block. ExecuteProc uses the shared connection field and needs it open, which in this class only
' Run arranges. Each report is given as a description, a colon-separated menu path and a security
' name.
Imports System.Data.OracleClient

Public Class RegsterSecurityRoles

    ''' <summary>
    ''' Created by the constructor and open only while Run executes. Every command built by
    ''' ExecuteProc runs on it.
    ''' </summary>
    Private connect As OracleConnection

    ''' <summary>
    ''' Registers one report by sending its three values to the stored procedure. Parameters are
    ''' added by name, so these names must match the procedure's parameter names.
    ''' </summary>
    Public Sub ExecuteProc(ByVal mreportdescIN As String, ByVal mreportpathIN As String, ByVal mreportsecuritynameIN As String)
        ' A fresh command is built for each report. The connection must already be open, because
        ' ExecuteNonQuery on a closed connection throws InvalidOperationException; this is why Run
        ' opens it before the first call.
        Dim securitycommand As New OracleCommand("ADDREPORTSECURITYSAFE", connect)
        ' With StoredProcedure, the command text is taken as a procedure name rather than as SQL,
        ' so the parameters below go to that procedure.
        securitycommand.CommandType = CommandType.StoredProcedure

        ' Values pass exactly as given, with no trimming or checks, and their Oracle type follows
        ' from the .NET String value. For example, the "Delinquent Personal Property Accounts "
        ' description keeps its trailing space.
        securitycommand.Parameters.Add(New OracleParameter("mreportdescIN", mreportdescIN))
        securitycommand.Parameters.Add(New OracleParameter("mreportpathIN", mreportpathIN))
        securitycommand.Parameters.Add(New OracleParameter("mreportsecuritynameIN", mreportsecuritynameIN))
        ' The affected-row count is discarded. Any error raised by the procedure surfaces here as
        ' an exception, which ends this call and, when called from Run, also skips every later
        ' report.
        securitycommand.ExecuteNonQuery()


    End Sub

    ''' <summary>
    ''' Nothing contacts the database here: the connection object is only built from the string and
    ''' stays closed until Run opens it.
    ''' </summary>
    Public Sub New(ByVal ConnectString As String)

        connect = New OracleConnection(ConnectString)

    End Sub

    ''' <summary>
    ''' Registers all 71 reports below, in order, within a single open and close of the connection.
    ''' A second call on the same object repeats every registration. What the procedure does with a
    ''' report it already holds is up to the procedure.
    ''' </summary>
    Public Sub Run()
        ' Open sits before Try, so if opening fails the Finally block is not reached, nothing is
        ' closed and no report is registered.
        connect.Open()
        Try
        ' Every call passes the description, then a path of "Reports:" followed by folder names
        ' and a leaf name, then a security name that here always begins with "rep". This report
        ' sits directly under Reports, while the next one, "Reports:Setup:Fund Profile Report",
        ' splits into Reports, Setup and Fund Profile Report.
        ExecuteProc("User ID Report", "Reports:User ID Report", "repUserIDReport")
        ExecuteProc("Fund Profile Report", "Reports:Setup:Fund Profile Report", "repFundProfileReport")
        ExecuteProc("Lender Profile Listing", "Reports:Setup:Lender Profile Listing", "repLenderProfileListing")
        ExecuteProc("Ten Day Notice for Erronerous Refund", "Reports:Accounting:Collections:Ten Day Notice for Erronerous Refund", "repTenDayNoticeforErronerousRefund")
        ExecuteProc("Special Credits Listing", "Reports:Accounting:Collections:Special Credits Listing", "repSpecialCreditsListing")
        ExecuteProc("Exemption Changes Report", "Reports:Assessments:Exemption Changes Report", "repExemptionChangesReport")
        ExecuteProc("Property Listing", "Reports:Assessments:Property Listing", "repPropertyListing")
        ExecuteProc("Selected Property Listing", "Reports:Assessments:Selected Property Listing", "repSelectedPropertyListing")
        ExecuteProc("Summary Of FCV, Exemptions, And Taxbases", "Reports:Assessments:Summary Of FCV, Exemptions, And Taxbases", "repSummaryOfFCVExemptionsAndTaxbases")
        ExecuteProc("Summary Of Assessments", "Reports:Assessments:Summary Of Assessments", "repSummaryOfAssessments")
        ExecuteProc("Adjusted Tax Base", "Reports:Assessments:Adjusted Tax Base", "repASAdjustedTaxbase")
        ExecuteProc("Real Property Valuation Listing", "Reports:Assessments:Real Property Valuation Listing", "repRealPropertyValuationListing")
        ExecuteProc("Report List by Name", "Reports:Setup:Report List by Name", "repReportListbyName")
        ExecuteProc("Report List By Specification", "Reports:Setup:Report List By Specification", "repReportListBySpecification")
        ExecuteProc("Street Name List", "Reports:Setup:Street Name List", "repStreetNameList")
        ExecuteProc("Tax Rate Setup", "Reports:Setup:Tax Rate Setup", "repTaxRateSetup")
        ' Folder names may themselves contain a slash, as in Import/Export. The path is one
        ' string, so only the colons separate its levels.
        ExecuteProc("Interface Activity Report", "Reports:Import/Export:Interface Activity Report", "repInterfaceActivityReport")
        ExecuteProc("Property Sales Listing", "Reports:Import/Export:Property Sales Listing", "repPropertySalesListing")
        ExecuteProc("Real Property Sales History", "Reports:SDAT:Real Property Sales History", "repRealPropertySalesHistory")
        ExecuteProc("Distribution Report", "Reports:Accounting:Balancing:Distribution Report", "repDistributionReport")
        ExecuteProc("Real Property File Maintenance Audit List", "Reports:Import/Export:Real Property File Maintenance Audit List", "repRPropFileMaintAudit")
        ExecuteProc("Real Prop File Maint Change Sheet Listing", "Reports:Import/Export:Real Prop File Maint Change Sheet Listing", "repRPropFileMaintChangeSheet")
        ' The path leaf need not be the description: here the description reads "Res/Comm File
        ' Maintenance Audit Trail" while the path ends in "Res/CommFile Maint Audit Trail".
        ExecuteProc("Res/Comm File Maintenance Audit Trail", "Reports:SDAT:Res/CommFile Maint Audit Trail", "repResCommFileMaintAuditTrail")
        ExecuteProc("Res/Comm File Maintenance Balance Listing", "Reports:SDAT:Res/Comm File Maint Balance Listing", "repResCommFileMaintBalance")
        ExecuteProc("Billing Adjustment Report", "Reports:Accounting:Adjustments:Billing Adjustment Report", "repBillingAdjustment")
        ExecuteProc("Distribution of Overpayment", "Reports:Accounting:Overpayments:Distribution of Overpayment", "repPADistributionOfOverpay")
        ExecuteProc("Overpayment Report", "Reports:Accounting:Overpayments:Overpayment Report", "repPAOverpaymentReport")
        ExecuteProc("Apply Advance Payments", "Reports:Accounting:Collections:Apply Advance Payments", "repPAApplyAdvancePayments")
        ExecuteProc("Abstract Of Value And Taxes", "Reports:Accounting:Billing:Abstract Of Value And Taxes", "repPAAbstractOfValAndTax")
        ExecuteProc("Personal Import Combined Total Report", "Reports:SDAT:Personal Import Combined Total Report", "repINPerlImpCombinedTotal")
        ExecuteProc("Payment Distribution Listing", "Reports:Accounting:Balancing:Payment Distribution Listing", "repPAPayDistributionList")
        ExecuteProc("Financial Interface Summary", "Reports:Accounting:Miscellaneous:Financial Interface Summary", "repINFinancialIntSum")
        ExecuteProc("New Construction", "Reports:Assessments:New Construction", "repASNewConstruction")
        ExecuteProc("Partially Taxable", "Reports:SDAT:Partially Taxable", "repASPartialAssessmtList")
        ExecuteProc("Adjustment Detail", "Reports:Accounting:Adjustments:Adjustment Detail", "repPAAdjustmentDetail")
        ExecuteProc("Adjustment Summary", "Reports:Accounting:Adjustments:Adjustment Summary", "repPAAdjustmentSummary")
        ExecuteProc("Transaction History", "Reports:Transfer:Transaction History", "repTRTransactionHistory")
        ExecuteProc("Blind Exemption", "Reports:Accounting:Credits:Blind Exemption", "repPABlindExemption")
        ExecuteProc("HTC Verification", "Reports:Accounting:Credits:HTC Verification", "repPAHTCVerification")
        ' The description "Special Assessments" differs from the path leaf "Special Assessment",
        ' and the security name carries a trailing 2. Each of the three strings is passed
        ' independently.
        ExecuteProc("Special Assessments", "Reports:Accounting:Billing:Special Assessment", "repPASpecialAssessment2")
        ExecuteProc("Misapplied Payment 30-Day", "Reports:Accounting:Collections:Misapplied Payment 30 Day", "repPA30NoteMisappliedPmt")
        ExecuteProc("Deduction Listing", "Reports:Assessments:Deduction Listing", "repASDeductionListReport")
        ExecuteProc("Collection Notice", "Reports:Accounting:Delinquent:Collection Notice", "repPACollectionNoticeLtr")
        ExecuteProc("Fund Adjustment Report", "Reports:Accounting:Adjustments:Fund Adjustment Report", "repPAFundAdjustment")
        ExecuteProc("Bad Check Report", "Reports:Accounting:Collections:Bad Check Report", "repPABadCheckReport")
        ExecuteProc("Audit Verification Report For Bills Printed", "Reports:Accounting:Billing:Audit Verification Report For Bills Printed", "repPAAuditVerForBillsPrin")
        ExecuteProc("Audit Verification Report For Bills Generated", "Reports:Accounting:Billing:Audit Verification Report For Bills Generated", "repPAAuditVerForBillsGen")
        ExecuteProc("Advance Payment", "Reports:Accounting:Collections:Advance Payment", "repPAAdvancePayment")
        ' This path has no category folder, so the report is placed directly under Reports, like
        ' the User ID Report.
        ExecuteProc("Delinquent Personal Property Accounts ", "Reports:Delinquent Personal Property Accounts", "repPADelinquentPerPropAct")
        ExecuteProc("Overpayment By Tax Year", "Reports:Accounting:Overpayments:Overpayment By Tax Year", "repPABreakDwnOverPmtsByYr")
        ExecuteProc("Personal Property Analysis", "Reports:Accounting:Collections:Personal Property Analysis", "repPAPersonalPropAnalysis")
        ExecuteProc("Special Benefits District Payment Recap ", "Reports:Accounting:Settlement:Special Benefits District Payment Recap", "repPASpecBenDistPmtRecap")
        ExecuteProc("Return Check Record", "Reports:Accounting:Collections:Return Check Record", "repPAReturnCheckRecord")
        ExecuteProc("Annual Credit Calculation", "Reports:Accounting:Credits:Annual Credit Calc", "repPAAnnualCreditCalc")
        ExecuteProc("Real Property Report", "Reports:Accounting:Miscellaneous:Real Property Report", "repPARealPropertyReport")
        ExecuteProc("Tax Bill Summary", "Reports:Accounting:Billing:Tax Bill Summary", "repPATaxBillSummary")
        ExecuteProc("State Of Maryland", "Reports:Accounting:Settlement:State Of Maryland", "repPAStateOfMaryland")
        ExecuteProc("Real Property Analysis", "Reports:Accounting:Collections:Real Property Analysis", "repPARealPropertyAnalysis")
        ExecuteProc("Special Benefits District Revision", "Reports:Accounting:Settlement:Special Benefits District Revision", "repPASpecBenDistRevision")
        ExecuteProc("Listing Of Revised Bill Processing", "Reports:Accounting:Adjustments:Listing Of Revised Bill Processing", "repPAListOfRevisedBillPro")
        ExecuteProc("Revised Bill Listing", "Reports:Accounting:Billing:Revised Bill Listing", "repPARevisedBillListing")
        ExecuteProc("Revised Bill Production List", "Reports:Accounting:Billing:Revised Bill Production List", "repPARevisedBillProList")
        ExecuteProc("Taxpayer Listing", "Reports:Accounting:Miscellaneous:Taxpayer Listing", "repPATaxPayerListing")
        ExecuteProc("Personal Property By Status", "Reports:Maintenance:Personal Property by Status", "repMAReportByStatus")
        ExecuteProc("Personal Property Collections", "Reports:Accounting:Delinquent:Personal Property Collections", "repPAPerPropCollections")
        ExecuteProc("Aging Report", "Reports:Accounting:Balancing:Aging Report", "repPAAgingReport")
        ExecuteProc("State Of State Overpayments", "Reports:Accounting:Settlement:State Of State Overpayments", "repPAStatemtOfStOverPmts")
        ' The segment after "Miscellaneous:" begins with a space, and that space is passed on as
        ' part of the path.
        ExecuteProc("Tax Credit Report", "Reports:Accounting:Miscellaneous: Tax Credit Report", "repPATaxCreditReport")
        ExecuteProc("LenderExport Cover Letter", "Reports:Accounting:Collections:LenderExport Cover Letter", "repPATaxSaleByLenderLtr")
        ExecuteProc("Transfer Activity", "Reports:Transfer:Transfer Activity", "repTRTransferActivity")
        ' This is the last of the 71 registrations. No transaction is opened here and nothing is
        ' undone, so if a call fails, the reports registered before it are left as the procedure
        ' stored them.
        ExecuteProc("Reconciliation Report", "Reports:Accounting:Balancing:Reconciliation Report", "repPAReconciliationReport")
        Finally
        ' Reached after every registration above, or after the first one that fails.
        connect.Close()
        End Try
    End Sub
End Class

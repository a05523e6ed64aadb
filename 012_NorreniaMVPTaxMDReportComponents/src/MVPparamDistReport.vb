' A user control that collects the options for a distribution report and hands them to its host as
' a ReportParameters collection rather than as SQL. On load it fills the ward and payment-to-year
' combo boxes from Oracle tables through the parent form's factory connection, puts "All" first in
' each, and selects defaults. Selection handlers keep dependent controls consistent: the property
' type turns the ward controls on or off and picks the mask applied to the property number when
' its text box loses focus, and a specific ward or year forces itemized output. Reading Parameters
' writes every control value, plus a readable criteria summary, into one cached ReportParameters
' instance.
Option Explicit On

Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient

Public Class MVPparamDistReport
    Implements IMvpParameterComponent

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds the last masked property number produced by the LostFocus handler.
    ''' </summary>
    Dim strProperty As String = ""
    ''' <summary>
    ''' The starting value is the Real Property mask; cboPropertyType_SelectedIndexChanged replaces
    ''' it, and processPropertyMask reads it.
    ''' </summary>
    Dim strPropertyNoMask As String = "####A-###A"


    ''' <summary>
    ''' Passes the current mask, the raw number and True to Masker.maskString, upper-cases the
    ''' result, and both writes it back through the ByRef argument and returns it; lErrNo and
    ''' sErrDescr are never assigned here.
    ''' </summary>
    Public Function processPropertyMask(ByRef sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
        'Purpose: Master routine for 'processing' Property masks.
        Dim msk As New Masker
        sPropertyNumber = msk.maskString(strPropertyNoMask, sPropertyNumber, True).ToUpper
        msk = Nothing
        Return sPropertyNumber
    End Function

    Private Sub MVPparamDistReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'setup ward combo
        Try

            ' The parent form is reached late-bound through CObj, so FactoryCallback is resolved
            ' only at run time; if the form lacks it, the exception is caught below and shown in a
            ' message box.
            Dim factory As IReportFactory = CType(CObj(Me.ParentForm).FactoryCallback, IReportFactory)
            Dim cn As OracleConnection = factory.DataConnection
            Dim sWardQuery As String = "select distinct mpropertynum1 from t_property"
            Dim wardDa As New OracleDataAdapter(sWardQuery, cn)
            Dim dt As New DataTable
            wardDa.Fill(dt)
            cboWard.Items.Clear()
            ' "All" sits at index 0, which the Parameters getter treats as no ward restriction.
            cboWard.Items.Add("All")
            For Each dr As DataRow In dt.Rows
                ' Rows whose value is null or a single space are left out of the list.
                If Not IsDBNull(dr(0)) AndAlso dr(0) <> " " Then
                    cboWard.Items.Add(dr(0).ToString)
                End If
            Next
            ' Setting the index raises cboWard_SelectedIndexChanged, which checks the Summarized
            ' option for "All".
            cboWard.SelectedIndex = 0

            ' Each assignment raises that combo's SelectedIndexChanged handler, so the
            ' property-type handler sets up the ward controls and mask for the first item.
            cboPropertyType.SelectedIndex = 0
            cboTransactionType.SelectedIndex = 0
            cboFundAccount.SelectedIndex = 0

        Catch ex As Exception
            MsgBox(ex.Message, , Me.Text)
        End Try

        ' This block has its own Try, so a failure loading wards does not stop the year list from
        ' loading.
        Try
            Dim factory As IReportFactory = CType(CObj(Me.ParentForm).FactoryCallback, IReportFactory)
            Dim cn As OracleConnection = factory.DataConnection
            ' Years are sorted ascending, so the list after "All" reads in order.
            Dim da As New OracleDataAdapter("select MTAXYEAR from T_CALENDAR order by MTAXYEAR", cn)
            Dim dt As New DataTable
            da.Fill(dt)
            With cboPaymentToYear
                ' BeginUpdate and EndUpdate suppress redrawing while items are added in bulk.
                .BeginUpdate()
                .Items.Clear()
                .Items.Add("All")
                For Each dr As DataRow In dt.Rows
                    cboPaymentToYear.Items.Add(dr(0).ToString)
                Next
                .EndUpdate()
                ' Selecting "All" raises cboPaymentToYear_SelectedIndexChanged, which enables and
                ' checks Summarized.
                .SelectedIndex = 0
            End With
        Catch ex As Exception
            MsgBox(ex.Message, , Me.Text)
        End Try

    End Sub

#Region " Implementation of IMvpParameter "

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    ''' <summary>
    ''' ReturnsSql reports False and ReturnsParameters reports True, so the settings travel through
    ''' Parameters and this empty string is not the report's query.
    ''' </summary>
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    ''' <summary>
    ''' Maps False to 0 and True to 1 for the numeric detail flags.
    ''' </summary>
    Private Function CheckToNum(ByVal value As Boolean) As Integer
        Return IIf(value = False, 0, 1)
    End Function

    ''' <summary>
    ''' A disabled ward combo, which happens for every property type except Real Property, yields
    ''' "Ward: Disabled"; otherwise, for example, "Ward: All Summarized ".
    ''' </summary>
    Private Function getWardDetails() As String
        Dim result As String
        result = "Ward: "
        If Me.cboWard.Enabled = False Then
            result = result & "Disabled"
        Else
            result = result & Me.cboWard.SelectedItem & IIf(Me.rbWardSummarized.Checked = True, " Summarized ", " Itemized ")
        End If

        Return result
    End Function

    ''' <summary>
    ''' For example, "All" with Summarized checked gives "Payment To Year: All, Summarized ".
    ''' </summary>
    Private Function getPymtYearDetails() As String
        Dim result As String
        result = "Payment To Year: "
        result = result & Me.cboPaymentToYear.SelectedItem & ", "
        result = result & IIf(Me.rbTaxYearSummarized.Checked = True, "Summarized ", "Itemized ")
        Return result
    End Function

    ''' <summary>
    ''' Both dates use the current culture's short date format, matching pStartDate and pEndDate.
    ''' </summary>
    Private Function getDistributionDetails() As String
        Dim result As String
        result = "Distribution: "
        result = result & IIf(Me.optPaymentDate.Checked = True, "Payment Date, ", "Effective Date, ")
        result = result & "From " & Me.dtpStartDate.Value.ToShortDateString & " To " & Me.dtpEndDate.Value.ToShortDateString & " "
        Return result
    End Function

    ''' <summary>
    ''' The getter creates rp on first read and reuses it afterwards, so each read overwrites the
    ''' same keys in the same instance; an exception is shown and rp is returned as far as it was
    ''' filled.
    ''' </summary>
    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Try
                If Not rp Is Nothing Then
                Else
                    rp = New ReportParameters
                End If

                With rp

                    ' pRestrictWard is 0 only for "All" at index 0; pWard carries the selected
                    ' text in either case.
                    .Item("pRestrictWard") = IIf(Me.cboWard.SelectedIndex = 0, 0, 1)
                    .Item("pWard") = Me.cboWard.SelectedItem
                    .Item("pWardSummarized") = IIf(Me.rbWardSummarized.Checked = True, 1, 0)
                    .Item("pWardItemized") = IIf(Me.rbWardItemized.Checked = True, 1, 0)

                    ' "Effective" only when that option is checked; any other state sends
                    ' "Payment".
                    .Item("pDateType") = IIf(Me.optEffectiveDate.Checked = True, "Effective", "Payment")
                    ' Dates are passed as short date strings, not Date values.
                    .Item("pStartDate") = Me.dtpStartDate.Value.ToShortDateString
                    .Item("pEndDate") = Me.dtpEndDate.Value.ToShortDateString

                    .Item("pTaxYear") = Me.cboPaymentToYear.SelectedItem
                    .Item("pTaxYearSummarized") = IIf(Me.rbTaxYearSummarized.Checked = True, 1, 0)
                    .Item("pTaxYearItemized") = IIf(Me.rbTaxYearItemized.Checked = True, 1, 0)

                    .Item("pPropertyType") = Me.cboPropertyType.SelectedItem
                    ' The number is trimmed and can be empty, for instance after the "All"
                    ' property type clears the box.
                    .Item("pPropertyNumber") = txtPropertyNumber.Text.Trim

                    .Item("pTransactions") = Me.cboTransactionType.SelectedItem

                    ' This value and the Criteria summary are stored with
                    ' ReportParameters.Types.CriteriaOnly.
                    .Item("FundAccountLevel", ReportParameters.Types.CriteriaOnly) = Me.cboFundAccount.SelectedItem

                    .Item("pDetailByWard") = CheckToNum(Me.chkDetailByWard.Checked)
                    .Item("pDetailByTaxYear") = CheckToNum(Me.chkDetailByTaxYear.Checked)
                    .Item("pDetailByDate") = CheckToNum(Me.chkDetailByDate.Checked)
                    .Item("pDetailByProperty") = CheckToNum(Me.chkDetailByProperty.Checked)
                    .Item("pDetailByFundName") = CheckToNum(Me.chkDetailByFundName.Checked)

                    ' Builds one readable line of every choice; the property number reads "None"
                    ' when the text box is empty.
                    .Item("Criteria", ReportParameters.Types.CriteriaOnly) = _
                        "Report Parameters: " & getDistributionDetails() & _
                        "; Property Type: " & Me.cboPropertyType.SelectedItem & _
                        "; Property Number: " & IIf(Len(txtPropertyNumber.Text) > 0, txtPropertyNumber.Text, "None") & _
                        "; " & getPymtYearDetails() & _
                        "; " & getWardDetails() & _
                        "; Transaction Type: " & Me.cboTransactionType.SelectedItem & _
                        "; Fund Account Detail Level: " & Me.cboFundAccount.SelectedItem & _
                        "; Include Ward on report: " & IIf(Me.chkDetailByWard.Checked, "Yes", "No") & _
                        "; Include Tax Year on report: " & IIf(Me.chkDetailByTaxYear.Checked, "Yes", "No") & _
                        "; Include Dates on report: " & IIf(Me.chkDetailByDate.Checked, "Yes", "No") & _
                        "; Include Property Numbers on report: " & IIf(Me.chkDetailByProperty.Checked, "Yes", "No") & _
                        "; Include Fund Names on report: " & IIf(Me.chkDetailByFundName.Checked, "Yes", "No")
                End With
            Catch ex As Exception

                ' The exception's type name is used as the message box caption.
                MessageBox.Show(ex.Message, ex.GetType.ToString)
            End Try

            Return rp
        End Get
        Set(ByVal Value As ReportLib.ReportParameters)
            rp = Value

        End Set
    End Property
    ''' <summary>
    ''' Backing field for Parameters; Nothing until the first get or set.
    ''' </summary>
    Dim rp As ReportParameters

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function


#End Region

    Private Sub pRestrictDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Protected TaxYearCombo As System.Windows.Forms.ComboBox
    Dim mTaxYearSet As Boolean
    ''' <summary>
    ''' Runs its body once per control because mTaxYearSet is set afterwards even when an exception
    ''' is swallowed; FindString returns -1 when no item starts with the current year, which clears
    ''' the selection.
    ''' </summary>
    Private Sub MVPparamDistReport_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        'Purpose: Based on current year, 'seed' the Tax Year combo box
        If mTaxYearSet = False Then
            Try
                With TaxYearCombo
                    .SelectedIndex = .FindString(Date.Now.Year.ToString)
                End With

            Catch

            End Try

            mTaxYearSet = True
        End If
    End Sub

    ''' <summary>
    ''' Only non-empty text is masked, using the mask for the current property type; the trimmed
    ''' text is a temporary value, so the box changes only through the assignment that follows.
    ''' </summary>
    Private Sub txtPropertyNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPropertyNumber.LostFocus
        'Purpose: Process a "Create-on-the-fly" mask
        If txtPropertyNumber.Text.Length > 0 Then
            Me.strProperty = Me.processPropertyMask(txtPropertyNumber.Text.Trim)
            txtPropertyNumber.Text = strProperty
        End If
    End Sub

    Private Sub cboPropertyType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPropertyType.SelectedIndexChanged
        Dim sValue As String = Me.cboPropertyType.SelectedItem.ToString
        ' Real Property enables the ward controls; the other types disable them, so getWardDetails
        ' reports "Disabled". Each type sets its own number mask, while "All" clears and disables
        ' the number box and leaves the mask as it was.
        If sValue = "Real Property" Then
            ' Resetting the ward to index 0 raises cboWard_SelectedIndexChanged, which re-checks
            ' Summarized.
            cboWard.SelectedIndex = 0
            cboWard.Enabled = True
            rbWardItemized.Enabled = True
            rbWardSummarized.Enabled = True
            chkDetailByWard.Enabled = True
            strPropertyNoMask = "####A-###A"
            txtPropertyNumber.Enabled = True
        ElseIf sValue = "Personal Property" Then
            cboWard.SelectedIndex = 0
            cboWard.Enabled = False
            rbWardItemized.Enabled = False
            rbWardSummarized.Enabled = False
            chkDetailByWard.Enabled = False
            strPropertyNoMask = "A-########"
            txtPropertyNumber.Enabled = True
        ElseIf sValue = "Utility Property" Then
            cboWard.SelectedIndex = 0
            cboWard.Enabled = False
            rbWardItemized.Enabled = False
            rbWardSummarized.Enabled = False
            chkDetailByWard.Enabled = False
            strPropertyNoMask = "#-########"
            txtPropertyNumber.Enabled = True
        ElseIf sValue = "All" Then
            cboWard.SelectedIndex = 0
            cboWard.Enabled = False
            rbWardItemized.Enabled = False
            rbWardSummarized.Enabled = False
            chkDetailByWard.Enabled = False
            txtPropertyNumber.Text = ""
            txtPropertyNumber.Enabled = False
        Else
            ' An unrecognised item leaves every control unchanged and is reported to the user and
            ' to the trace output.
            MsgBox("Error in property type combo box collection")
            Trace.WriteLine("Checking cboPropertyType. Error >" & Me.cboPropertyType.SelectedItem & "<")
        End If
    End Sub

    Private Sub cboTransactionType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTransactionType.SelectedIndexChanged

    End Sub

    Private Sub cboPaymentToYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPaymentToYear.SelectedIndexChanged
        ' A specific year allows only itemized output, so Summarized is disabled; returning to
        ' "All" re-enables and checks it.
        If Not Me.cboPaymentToYear.SelectedItem = "All" Then
            Me.rbTaxYearItemized.Checked = True
            Me.rbTaxYearSummarized.Enabled = False
        Else
            Me.rbTaxYearSummarized.Enabled = True
            Me.rbTaxYearSummarized.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Pairs display text with a value; ToString returns Text, which is what a ComboBox shows for
    ''' the item.
    ''' </summary>
    Private Class WardItem
        Public Text As String
        Public Value As String
        Public Sub New(ByVal AText As String, ByVal AValue As String)
            Text = AText
            Value = AValue
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class


    Private Sub cboWard_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWard.SelectedIndexChanged
        ' Mirrors the year rule: "All" defaults to Summarized, and a single ward forces Itemized
        ' with Summarized disabled.
        If Me.cboWard.SelectedItem = "All" Then
            Me.rbWardSummarized.Checked = True
            Me.rbWardSummarized.Enabled = True
        Else
            Me.rbWardSummarized.Enabled = False
            Me.rbWardItemized.Checked = True
        End If
    End Sub

    Private Sub optPaymentDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPaymentDate.CheckedChanged

    End Sub
End Class

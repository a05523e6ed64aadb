' Fills a list of credit funds for the tax year chosen in the host form, and turns the user's
' choices into report parameters. Load finds the host's cmbTaxYear combo and FactoryCallback
' connection at run time through late binding, then fills the list, and every text or selection
' change in that combo fills it again. The Parameters getter reads the year, the selected fund,
' the Top/Bottom choice and the percent. It writes them, plus three formula strings, into one
' ReportParameters object that is reused from call to call.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Diagnostics


Public Class MVPparamTaxCredit
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region "C'tor"
    ' C'tor not part of Designer stuff so we can modify it ourselves!
    Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region


#Region "IParameterComponent Members"

    Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return False
    End Function
    ''' <summary>
    ''' Created on first read and kept afterwards, so each read overwrites the same keys; an object
    ''' passed to the setter is the one filled.
    ''' </summary>
    Dim rp As ReportParameters
    Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Dim [sTop] As String = ""
            Dim miPercent As Integer
            Dim lTaxYear As Long, FundId As Integer

            If rp Is Nothing Then
                rp = New ReportParameters()
            End If

            miTaxYear = CInt(TaxYearCombo.Text)
            ' CInt throws on an empty or non-numeric year. For "2005" this gives 2005 * 100000 +
            ' 99999 = 200599999, which is used only in the Criteria text.
            lTaxYear = (miTaxYear * 100000) + 99999
            rp("pTaxYear") = miTaxYear

            ' ComboGetId also sets strSelected, and the Criteria formula below reads it, so this
            ' call must come first. With no selection it returns 0 and leaves strSelected as it
            ' was.
            FundId = ComboGetId(lbCodes)
            rp("pFundId") = FundId

            Trace.WriteLine("Codes are [" & [sTop] & "]")

            Dim strTopBottom As String
            If rbTop.Checked Then
                strTopBottom = "Top"
                rp("pTopBottom") = "T"
            Else
                strTopBottom = "Bottom"
                rp("pTopBottom") = "B"
            End If

            miPercent = Integer.Parse(nudPercent.Text)
            rp("pPercent") = miPercent

            ' For example, Top with 10 gives "Top 10% of ".
            rp("SelectCriteria", ReportParameters.Types.Formula) = String.Format("{0} {1}% of ", strTopBottom, miPercent)
            ' For example, 2005 gives "2004 Pay 2005".
            rp("PayableTaxYear", ReportParameters.Types.Formula) = String.Format("{0} Pay {1}", (miTaxYear - 1), (miTaxYear))
            rp("Criteria", ReportParameters.Types.Formula) = String.Format("EffectiveTaxYear = {0} ({1}) " & _
                            " {2} {3} % of Credit {4}", miTaxYear, lTaxYear, strTopBottom, miPercent, strSelected)

            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents, so assigning the host's combo in Load attaches
    ''' TaxYearCombo_TextChanged.
    ''' </summary>
    Protected WithEvents TaxYearCombo As System.Windows.Forms.ComboBox

    Protected miTaxYear As Integer
    Protected connect As OracleConnection
    Protected DTPropTypes As DataTable

    Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Dim dateMin, dateMax As Date
    ''' <summary>
    ''' An empty year leaves the list's old source in place. The year is passed as the bound
    ''' :pTaxYear value. The list shows DISPLAY (fund id plus long name), while ComboGetId reads
    ''' MFUNDID from the same row.
    ''' </summary>
    Private Sub FillCreditCodeCombo()
        Try
            If TaxYearCombo.Text.Length > 0 Then
                Dim sqlstr As String

                sqlstr = " select distinct mFundId, " & _
                            " ( mFundId || ' ' || mLongName ) as DISPLAY" & _
                            " from T_REPORTTAXSETDETAILS " & _
                            " where mTaxYear = :pTaxYear and mFundType = 400" & _
                            " order by mFundId "

                Trace.WriteLine("MVPparamExemptionChanges.FillExemptionCombo [" & sqlstr & "]")
                Dim da As New OracleDataAdapter(sqlstr, connect)
                da.SelectCommand.Parameters.AddWithValue("pTaxYear", TaxYearCombo.Text)
                Dim ds As New DataSet

                da.Fill(ds)
                DTPropTypes = ds.Tables(0)
                lbCodes.DataSource = DTPropTypes
                lbCodes.DisplayMember = "DISPLAY"
            End If

        Catch ex As Exception
            ' Errors are traced and the list is cleared, so no earlier year's credit stays selectable.
            Trace.WriteLine("MVPTaxBillDemonstrator.FillCreditCodeCombo ... " & ex.ToString)
            lbCodes.DataSource = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Maps the selected index directly to a row of the bound DataTable, which works because the
    ''' table itself, in query order, is the DataSource. Returns 0 when nothing is selected, there
    ''' is no source, or the index is out of range.
    ''' </summary>
    Private Function ComboGetId(ByVal cb As ListBox) As Integer
        Dim i As Integer
        Dim dt As DataTable

        i = cb.SelectedIndex
        dt = cb.DataSource
        If i >= 0 AndAlso dt IsNot Nothing AndAlso i < dt.Rows.Count Then
            strSelected = dt.Rows(i).Item("DISPLAY")
            Return dt.Rows(i).Item("MFUNDID")
        Else

            Return 0

        End If

    End Function

    Dim strPayable, strSelected As String
    Private Sub MVPBillAndPropertyType_Load(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' ParentForm is cast to Object so cmbTaxYear is resolved at run time. If the member is
            ' missing, the message is shown and TaxYearCombo stays Nothing.
            TaxYearCombo = CType(Me.ParentForm, Object).cmbTaxYear
            TaxYearCombo.Enabled = True
        Catch ex As Exception
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" & Chr(13) & Chr(10) & "component on an incorrect form that does not have a tax year" & Chr(13) & Chr(10) & "combobox called cmbTaxYear.")
        End Try

        Dim factory As Norrenia.MVPTax.MD.ReportLib.IReportFactory
        ' This lookup is outside the Try, so an exception here propagates out of Load.
        factory = CType(Me.ParentForm, Object).FactoryCallback
        connect = factory.DataConnection

        FillCreditCodeCombo()
    End Sub

    ''' <summary>
    ''' Handles both events, so one choice in the list can trigger two refills.
    ''' </summary>
    Private Sub TaxYearCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TaxYearCombo.TextChanged, TaxYearCombo.SelectedIndexChanged
        FillCreditCodeCombo()
    End Sub

#End Region

End Class

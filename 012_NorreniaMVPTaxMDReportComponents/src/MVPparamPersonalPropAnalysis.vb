''' <summary>
''' Chooses a summary or detail personal property report for the tax year picked on the host form's
''' cmbTaxYear.
''' </summary>
Public Class MVPparamPersonalPropAnalysis
    Inherits System.Windows.Forms.UserControl

    Implements IMvpParameterComponent


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Borrowed from the host form in Load. Parameters reads its Text, so Load must have succeeded
    ''' first.
    ''' </summary>
    Protected TaxYearCombo As System.Windows.Forms.ComboBox
    Private rp As ReportLib.ReportParameters
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    ''' <summary>
    ''' This function returns the sql to be executed based on the user input.  It returns a empty string
    ''' if no sql is to be executed.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    Public Property Parameters() As MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If IsNothing(Me.rp) Then
                Me.rp = New ReportLib.ReportParameters
            End If
            'Check whether a summary or detailed report should be generated
            Dim reportHeader As String
            If Me.SummaryRBtn.Checked = True Then
                reportHeader = "Personal Property Summary Report for Tax Year "
                ' pKindOfRpt is 0 for summary and 1 for detail. DetailRBtn is disabled at design
                ' time, so this branch is taken unless it is enabled.
                Me.rp.Item("pKindOfRpt") = 0
                Me.rp.Item("reportType", ReportLib.ReportParameters.Types.StringType) = "Summary Report"
            Else
                reportHeader = "Personal Property Detail Report for Tax Year "
                Me.rp.Item("pKindOfRpt") = 1
                Me.rp.Item("reportType", ReportLib.ReportParameters.Types.StringType) = "Detail Report"
            End If

            ' CLng throws if the combo text is not numeric.
            Me.rp.Item("pTaxYear") = CLng(Me.TaxYearCombo.Text)
            reportHeader &= (Me.TaxYearCombo.Text) & "."

            Me.rp.Item("Criteria", ReportLib.ReportParameters.Types.StringType) = ""
            ' For 2024 this gives "2023-2024".
            Me.rp.Item("PayableTaxYear", ReportLib.ReportParameters.Types.StringType) = ((CLng(Me.TaxYearCombo.Text) - 1).ToString + "-" + Me.TaxYearCombo.Text)

            Return Me.rp
        End Get
        Set(ByVal value As MVPTax.MD.ReportLib.ReportParameters)
            Me.rp = value
        End Set
    End Property
    ''' <summary>
    ''' This UserControl returns paramters
    ''' </summary>
    ''' <returns></returns>
    Public Function ReturnsParameters() As Boolean _
                        Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function
    ''' <summary>
    ''' This UserControl does not return a SQL string.
    ''' </summary>
    ''' <returns></returns>
    Public Function ReturnsSql() As Boolean _
                        Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub MVPparamPayDist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' cmbTaxYear is read late-bound, so a host form without it throws here.
            Me.TaxYearCombo = CType(CType(Me.ParentForm, Object).cmbTaxYear, ComboBox)
            Me.TaxYearCombo.Enabled = True

        Catch ex As Exception
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" + ChrW(13) + ChrW(10) + _
                   "component on an incorrect form that does not have a tax year" + ChrW(13) + ChrW(10) + _
                   "combobox called cmbTaxYear.")
            ' When the switch is off the error is swallowed and TaxYearCombo stays Nothing.
            If ReportLib.ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
                Throw ex
            End If

        End Try
    End Sub
End Class

' Supplies the tax year chosen on the parent form's cmbTaxYear combo to a report. Load locates and
' enables that combo, and Parameters reads its text on every call. The control therefore yields
' values only once Load has found the combo, and ReturnsParameters performs no check.
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient

Public Class MVPSummaryAssessments
    Implements IMvpParameterComponent
    Private rp As ReportParameters
    Protected TaxYearCombo As ComboBox


    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function


    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            Dim taxYear As Integer
            ' CInt throws on text that is not numeric, and nothing before this point validates it.
            taxYear = CInt(TaxYearCombo.Text)
            rp("p_intTaxYear") = taxYear
            rp("Criteria", ReportParameters.Types.Report) = "Tax Year = " & TaxYearCombo.Text
            ' add last years tax year
            Dim tmpTaxYear As Integer
            tmpTaxYear = taxYear - 1
            Dim tmpPayableTaxYear As String
            ' The previous year and the selected one are padded to four digits: a tax year of 7
            ' gives "Tax Year  0006/0007", with two spaces after the label.
            tmpPayableTaxYear = "Tax Year  " & tmpTaxYear.ToString("0000") & "/" & taxYear.ToString("0000")
            rp("PayableTaxYear", ReportParameters.Types.Report) = tmpPayableTaxYear
            Return rp
        End Get
        Set(ByVal Value As ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub MVPSummaryAssessments_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            TaxYearCombo = CType(CType(Me.ParentForm, Object).cmbTaxYear, ComboBox)
            TaxYearCombo.Enabled = True

        Catch ex As Exception
            MsgBox("It appears you have placed the MVPSummaryAssessments.vb" + vbCrLf + _
                   "component on an incorrect form that does not have a tax year" + vbCrLf + _
                   "combobox called cmbTaxYear.")
            ' With the switch off, only the message is shown and TaxYearCombo stays Nothing, so a
            ' later read of Parameters fails.
            If Not ReportConfiguration.throwExceptionsSwitch.Enabled Then
            Else
                Throw ex
            End If
            ' Graceful fail, probably an Access form
        End Try

    End Sub

End Class

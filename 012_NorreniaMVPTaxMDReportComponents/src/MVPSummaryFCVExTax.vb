' Supplies a tax year, taken from the parent form's cmbTaxYear combo, and an assessment group from
' this control's cmbGroup to a report. Load locates and enables the year combo. Parameters reads
' both combos on every call and maps a non-positive or "ALL" group to a database null for all
' records. ReturnsParameters accepts without checking either value.
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient

Public Class MVPSummaryFCVExTax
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
            taxYear = CInt(TaxYearCombo.Text)
            rp("p_intTaxYear") = taxYear
            ' Val reads only a leading number, so "ALL", empty text or text like "abc" gives 0 and
            ' selects all groups, while "3x" gives 3 and passes "3x" through unchanged.
            If (Val(cmbGroup.Text) <= 0 Or cmbGroup.Text.ToUpper = "ALL") Then
                ' Pass null (DBNull.Value) for all records
                rp("p_strAssessGrp") = DBNull.Value
                rp("p_strGrp", ReportParameters.Types.Report) = "0"
            Else
                rp("p_strAssessGrp") = cmbGroup.Text
                ' Pass the group for the report header
                rp("p_strGrp", ReportParameters.Types.Report) = cmbGroup.Text
            End If
            ' Criteria repeats the group text as typed, so an all-groups choice still shows that
            ' text rather than "0".
            rp("Criteria", ReportParameters.Types.Report) = "Tax Year = " & TaxYearCombo.Text & ", Assessment Group = " & cmbGroup.Text
            ' For a tax year of 7 this gives "0006 / 0007", with spaces around the slash, and
            ' SelectedYear gives "0007".
            Dim payableTaxYear As String = (taxYear - 1).ToString("0000") & " / " & taxYear.ToString("0000")
            rp("PayableTaxYear", ReportParameters.Types.Report) = payableTaxYear
            rp("SelectedYear", ReportParameters.Types.Report) = taxYear.ToString("0000")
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

    Private Sub MVPSummaryFCVExTax_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            TaxYearCombo = CType(CType(Me.ParentForm, Object).cmbTaxYear, ComboBox)
            TaxYearCombo.Enabled = True

        Catch ex As Exception
            MsgBox("It appears you have placed the MVPSummaryFCVExTax.vb" + vbCrLf + _
                   "component on an incorrect form that does not have a tax year" + vbCrLf + _
                   "combobox called cmbTaxYear.")
            ' With the switch off, only the message is shown and TaxYearCombo stays Nothing, so
            ' reading Parameters later fails.
            If Not ReportConfiguration.throwExceptionsSwitch.Enabled Then
            Else
                Throw ex
            End If
            ' Graceful fail, probably an Access form
        End Try

    End Sub

End Class

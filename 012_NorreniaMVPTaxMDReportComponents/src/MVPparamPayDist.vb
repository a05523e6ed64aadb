' A Windows Forms user control that turns the user's screen choices into a named report parameter
' set rather than SQL. The Load handler takes the tax-year combo box from the parent form. The
' Parameters getter later reads that combo box together with the control's own radio buttons and
' date pickers, so the getter depends on Load having succeeded.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib.ReportConfiguration
Public Class MVPparamPayDist
    Implements IMvpParameterComponent

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function
    ''' <summary>
    ''' Set only by the Load handler, and stays Nothing if the parent form has no cmbTaxYear member.
    ''' </summary>
    Protected TaxYearCombo As ComboBox
    ''' <summary>
    ''' Kept between calls, so each get refills and returns the same object, or the one assigned
    ''' through the setter.
    ''' </summary>
    Private rp As MVPTax.MD.ReportLib.ReportParameters

    Public Property Parameters() As MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New MVPTax.MD.ReportLib.ReportParameters()
            End If
            ' Any exception stops the filling and is passed on to the caller, so a partly filled
            ' object is never returned.
            Try
                ' Criteria is reset before anything is appended, so repeated reads do not add the
                ' same text twice.
                rp("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.[String]) = "Report Parameters: "
                If PersonalRadio.Checked Then
                    rp("pWhichReport") = 1
                    rp("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.[String]).Value &= "Personal Properties; "
                ElseIf RealRadio.Checked Then
                    rp("pWhichReport") = 2
                    rp("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.[String]).Value &= "Real Properties; "
                Else
                    ' Report 3 is used whenever neither of the first two radio buttons is checked.
                    rp("pWhichReport") = 3
                    rp("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.[String]).Value &= "Special Benefits Properties; "
                End If

                ' All payments gives "Tax Year". Otherwise the effective-date option gives
                ' "Effective", and anything else gives "Payment".
                rp("pPaymentType") = IIf(optAllPayments.Checked, "Tax Year", IIf(optEffectiveDate.Checked, "Effective", "Payment"))
                rp("pBegDate") = dtpBegDate.Value.ToShortDateString
                rp("pEndDate") = dtpEndDate.Value.ToShortDateString
                ' CLng throws if the combo text is not numeric, for example when it is empty.
                rp("pTaxYear") = CLng(TaxYearCombo.Text)
                ' A late-bound call, so the parent form must expose getPayableTaxYearString at run
                ' time.
                rp("PayableTaxYear", MVPTax.MD.ReportLib.ReportParameters.Types.[String]) = CObj(Me.ParentForm).getPayableTaxYearString
                ' Copies the report number as text, so 2 becomes "2".
                rp("ShowSubNum", MVPTax.MD.ReportLib.ReportParameters.Types.[String]) = CStr(rp("pWhichReport"))
                rp("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.[String]).Value &= IIf(optAllPayments.Checked, _
                                        "All Payments in Tax Year: " & TaxYearCombo.Text, _
                                        "Payments between " & rp("pBegDate") & " and " & rp("pEndDate") & " that made accounts become totally paid.")
            Catch ex As Exception
                Throw
            End Try
            Return rp
        End Get
        Set(ByVal Value As MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub MVPparamPayDist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A late-bound member lookup that throws, into the Catch, when the parent form lacks
            ' cmbTaxYear.
            TaxYearCombo = CObj(Me.ParentForm).cmbTaxYear
            TaxYearCombo.Enabled = True
        Catch ex As Exception
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" & vbCrLf & _
            "component on an incorrect form that does not have a tax year" & vbCrLf & _
            "combobox called cmbTaxYear.")
            ' Rethrown only when the switch is on. Otherwise the message box is the only report,
            ' and the combo stays unset.
            If throwExceptionsSwitch.Enabled = True Then
                Throw ex
            End If
        End Try

    End Sub

End Class

Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportLib
''' <summary>
''' Parameter panel that turns an owner-name pattern and the parent form's tax year into report
''' parameters.
''' </summary>
Public Class MVPparamFindScreenResults
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent
    Protected TaxYearCombo As ComboBox
#Region "   IMvpParameterComponent Methods  "
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql

    End Function
    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            Dim owners As String = OwnerTextbox.Text.ToUpper
            ' The * typed by the user becomes %, and the text is upper-cased first, so "smit*" is
            ' sent as "SMIT%".
            owners = owners.Replace("*", "%")
            rp("pOwner") = owners

            Try
                ' Appending "99999" to the year gives 2005 -> 200599999. If the combo text is not
                ' a number, the error is passed on to the caller.
                rp("pEndTaxYear") = CLng(TaxYearCombo.Text & "99999") ' the combo box has the tax year (eg "2005")
            Catch
                Throw
            End Try


            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property
    Private rp As ReportParameters
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function
    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function
#End Region

    Private Sub MVPparamFindScreenResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Get the parent's tax year combobox and store it locally
            'If the parent does not have such a member then
            'an exception will be thrown.
            TaxYearCombo = CType(Me.ParentForm, Object).cmbTaxYear
            TaxYearCombo.Enabled = True
        Catch ex As Exception
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" & ControlChars.CrLf & _
                    "component on an incorrect form that does not have a tax year" & ControlChars.CrLf & _
                    "combobox called cmbTaxYear.")
            If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
                Throw ex
            End If
        End Try
    End Sub

End Class

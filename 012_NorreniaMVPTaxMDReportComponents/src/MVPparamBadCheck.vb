' Gathers the bad-check report's parameters and hands them out as a ReportParameters collection
' from the Parameters getter: a processing date range, an optional property number and party name,
' and a sort order. It supplies no SQL. Choosing a property type sets the mask that is applied to
' the property number when that box loses focus. Focusing the number box before a type is chosen
' sends focus back to the type combo.
Option Explicit On
Imports Norrenia.MVPTax.MD.ReportLib
Public Class MVPparamBadCheck
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    Private mRP As ReportParameters
    Protected cboTaxYearCombo As ComboBox
    Dim strProperty As String = ""
    ''' <summary>
    ''' Mask for Real Property, which is also used for an empty selection; each type selection
    ''' replaces it.
    ''' </summary>
    Dim strPropertyNoMask As String = "####A-###A"

    Private Sub MVPparamBadCheck_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    End Sub

    Public Function GetBase() As UserControl Implements IMvpParameterComponent.GetBase
        Return Me

    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Created only on first read, so a collection passed in through the setter is reused
            ' and these keys are overwritten in it.
            If mRP Is Nothing Then
                mRP = New Norrenia.MVPTax.MD.ReportLib.ReportParameters
            End If
            ' Every read rebuilds the values from the controls' current state, so the result
            ' reflects whatever the user has entered at that moment.
            Try
                Dim strCriteria As String = ""
                mRP("pBegDate") = dtpBegDate.Value.ToShortDateString
                mRP("pEndDate") = dtpEndDate.Value.ToShortDateString
                mRP("pDateRangeType") = "Processing"

                strCriteria = "Bad Check Processing " & "Date between "
                strCriteria = strCriteria & mRP("pBegDate") & " and " & mRP("pEndDate")

                ' An empty box is sent as "All"; text is passed as typed, already masked if the
                ' box has lost focus.
                mRP("pPropertyNumber") = IIf(txtPropertyNumber.Text.Length > 0, txtPropertyNumber.Text, "All")
                mRP("pPartyName") = IIf(txtPartyName.Text.Length > 0, txtPartyName.Text, "All")
                mRP("pSortOrder") = IIf(optSortParty.Checked, "Party", "Property")
                ' With party sort chosen, the Criteria text ends with "; Sort Order: Party Name".
                mRP("Criteria", ReportParameters.Types.Generic) = "Report Parameters: " & strCriteria & "; Sort Order: " & IIf(optSortParty.Checked, "Party Name", "Property Number")
            Catch ex As Exception
                ' The error is only shown; the collection is still returned with whatever keys
                ' were set before the failure.
                MessageBox.Show(ex.Message, ex.GetType.ToString())
            End Try

            Return mRP
        End Get
        Set(ByVal value As ReportParameters)
            mRP = value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Public Function processPropertyMask(ByRef sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
        Dim objMask As New Masker

        ' The masked result is upper-cased and written back into the ByRef argument as well as
        ' returned.
        sPropertyNumber = objMask.maskString(strPropertyNoMask, sPropertyNumber, True, 0, "").ToUpper
        objMask = Nothing

        Return sPropertyNumber
    End Function

    Private Sub txtPropertyNumber_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtPropertyNumber.GotFocus
        If Len(cboPropertyType.SelectedItem) < 1 Then
            MessageBox.Show("No property type is selected." & vbCr & vbLf & _
            "Please select a property type before inserting a property number.", _
              "Invalid Property Type", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            cboPropertyType.Focus()

        End If
    End Sub
    Private Sub txtPropertyNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPropertyNumber.LostFocus

        If txtPropertyNumber.Text.Length > 0 Then
            ' Trim produces a new string, so the ByRef write-back cannot reach the textbox; the
            ' result is assigned to the textbox on the next line instead.
            strProperty = processPropertyMask(txtPropertyNumber.Text.Trim)
            txtPropertyNumber.Text = strProperty
        End If
    End Sub

    Private Sub cboPropertyType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPropertyType.SelectedIndexChanged
        ' Clears any number entered under the previous type's mask.
        txtPropertyNumber.Text = ""
        Select Case cboPropertyType.SelectedItem.ToString
            Case "Real Property"
                strPropertyNoMask = "####A-###A"
            Case "Personal Property"
                strPropertyNoMask = "A-########"
            Case "Utility Property"
                strPropertyNoMask = "#-########"
            Case ""
                strPropertyNoMask = "####A-###A"
            Case Else
                ' An unrecognised type leaves the previous mask in force.
                MsgBox("Improper Property Type selected. Please correct.")

        End Select
    End Sub
End Class

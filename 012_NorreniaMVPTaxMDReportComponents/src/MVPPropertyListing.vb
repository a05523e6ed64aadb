''' <summary>
''' Gathers assessment group, city-owned and sort-order choices for a property listing report and
''' returns them through Parameters, the only output the component offers since ReturnsSql is False.
''' Three radio handlers store sort codes 0, 1 and 2 in intSortType. On each read the Parameters
''' getter takes that field and the two combo boxes and rebuilds the keys and the Criteria text in
''' one ReportParameters object that persists between reads.
''' </summary>
Public Class MVPPropertyListing
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region "#################################### REPORT GEN REQUIREMENTS ##############################################"
    Private intSortType As Integer = 0
    Private rp As ReportLib.ReportParameters
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportLib.ReportParameters
            End If
            rp("p_intSortOrder") = intSortType
            ' Sort order is written twice, as the integer and as its string form, so 2 becomes "2"
            ' under Sort_Order.
            rp("Sort_Order", ReportLib.ReportParameters.Types.CStr) = intSortType.ToString
            Dim strAssessGrp As String
            ' Only the exact texts "1", "2" and "3" pass through. Any other text, including empty,
            ' maps to "All". For "2" the criteria start "Assessment Group = 2".
            Select Case cmbGroup.Text
                Case "1"
                    rp("p_cAssessGrp") = "1"
                    strAssessGrp = "Assessment Group = " & cmbGroup.Text
                Case "2"
                    rp("p_cAssessGrp") = "2"
                    strAssessGrp = "Assessment Group = " & cmbGroup.Text
                Case "3"
                    rp("p_cAssessGrp") = "3"
                    strAssessGrp = "Assessment Group = " & cmbGroup.Text
                Case Else
                    rp("p_cAssessGrp") = "All"
                    strAssessGrp = "Assessment Group = All"
            End Select
            ' Empty and "All" city text both become "All", and any other text is passed on
            ' unchanged. With no choices made, the Criteria line reads "Assessment Group = All,
            ' City Owned = All".
            If cmbCity.Text.Length <= 0 Or cmbCity.Text = "All" Then
                rp("p_intCityOwned") = "All"
                strAssessGrp = strAssessGrp & ", City Owned = All"
            Else
                rp("p_intCityOwned") = cmbCity.Text
                strAssessGrp = strAssessGrp & ", City Owned = " & cmbCity.Text
            End If

            rp("Criteria", ReportLib.ReportParameters.Types.CStr) = strAssessGrp
            ' PayableTaxYear is filled with a single space rather than a year value.
            rp("PayableTaxYear", ReportLib.ReportParameters.Types.CStr) = " "
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function


    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

#End Region

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles RadioButton1.CheckedChanged
        intSortType = 0
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles RadioButton2.CheckedChanged
        intSortType = 1
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles RadioButton3.CheckedChanged
        intSortType = 2
    End Sub

    Private Sub MVPPropertyListing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class

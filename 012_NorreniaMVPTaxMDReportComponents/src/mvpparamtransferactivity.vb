' Collects the options for a transfer activity report from a user control and hands them to the
' report library as named parameters. Each time the Parameters getter runs, it reads the sort
' buttons, the two date pickers and the clerk id box. It writes their values, plus a readable
' Criteria summary, into one cached ReportParameters object. The two Leave handlers keep the start
' date no later than the end date before the getter reads them. No SQL is produced; only
' parameters are returned.
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPparamTransferActivity
#Region "Additional parm functions added here"
    Implements IMvpParameterComponent

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function


    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return False
    End Function

    ''' <summary>
    ''' Cached parameter set, created on first read unless the setter supplied one, then reused and
    ''' overwritten key by key on each later read.
    ''' </summary>
    Private rp As ReportParameters
    Public Property Parameters() As MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' If neither sort button is checked, OrderBy stays 0 and SortBy stays empty, so the
            ' report gets the date-first order code with a blank SortBy.
            Dim OrderBy As Integer
            Dim SortBy As String = ""
            Dim Criteria As String
            If rp Is Nothing Then
                rp = New ReportParameters()
            End If

            Criteria = "Print By: "

            If Me.DateClerkRbtn.Checked Then
                OrderBy = 0
                SortBy = "transactionDate"
                Criteria = Criteria & " Date and Clerk id, "
            ElseIf Me.clerkDateRbtn.Checked Then
                OrderBy = 1
                SortBy = "clerkID"
                Criteria = Criteria & " Clerk id and Date, "
            End If
            rp("pSortOrder") = OrderBy


            Criteria = Criteria & " Beginning Date: " & Me.mcStart.Value.ToShortDateString & ", "
            Criteria = Criteria & " Ending Date: " & Me.mcEnd.Value.ToShortDateString & ", "
            ' Dates are passed as short date strings in the current culture, not as Date values,
            ' matching the text shown in Criteria.
            rp("pStartDate") = Me.mcStart.Value.ToShortDateString
            rp("pEndDate") = Me.mcEnd.Value.ToShortDateString

            If Len(Trim(Me.clerkIdTB.Text)) > 0 Then
                rp("pUserId") = Trim(Me.clerkIdTB.Text)
                Criteria = Criteria & " Clerk Id: " & Trim(Me.clerkIdTB.Text) & "."
            Else
                ' A single space, not an empty string, is sent when the box is blank or only
                ' whitespace; Criteria reports that case as all clerks.
                rp("pUserId") = " "
                Criteria = Criteria & " Clerk Id: All."
            End If

            rp("SortBy", ReportParameters.Types.String) = SortBy
            rp("Criteria", ReportParameters.Types.String) = Criteria
            rp("PayableTaxYear", ReportParameters.Types.String) = " "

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
#End Region


    Private Sub mcEnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcEnd.Leave
        ' Runs when focus leaves the end picker; e.g. start 10 March and end 5 March sets end to
        ' 10 March at once, giving a one-day range.
        If mcEnd.Value < mcStart.Value Then
            MsgBox("The End date is less than the Start date. Please select a date range where 'From' date is less than 'To' date.  The 'To' date will be set to 'From' date when you click the OK button.", MsgBoxStyle.Critical, "DATE RANGE ERROR")
            mcEnd.Value = mcStart.Value
        End If
    End Sub

    Private Sub mcStart_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcStart.Leave
        If mcEnd.Value < mcStart.Value Then
            MsgBox("The End date is less than the Start date. Please select a date range where 'From' date is less than 'To' date.  The 'From' date will be set to 'To' date when you click the OK button.", MsgBoxStyle.Critical, "DATE RANGE ERROR")
            mcStart.Value = mcEnd.Value
        End If
    End Sub
End Class

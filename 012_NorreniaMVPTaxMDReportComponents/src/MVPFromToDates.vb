Imports System.Data.OracleClient
''' <summary>
''' Panel that passes a from/to date range picked on two month calendars.
''' </summary>
Public Class MVPFromToDates
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    ' Sample component for MDReports
    ' This sample provides a date range from calendar 
    ' Controls.

    Private rp As Norrenia.MVPTax.MD.ReportLib.ReportParameters

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMin.Click
        calFrom.SetDate(calFrom.MinDate)
    End Sub

    Private Sub btnFromToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFromToday.Click
        calFrom.SetDate(Date.Now)
    End Sub

    Private Sub btnToToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToToday.Click
        calTo.SetDate(Date.Now)
    End Sub

    Private Sub btnMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMax.Click
        ' calTo has no MaxDate set in the designer, so this is the control's default.
        calTo.SetDate(calTo.MaxDate)
    End Sub

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        ' Return the control that will be placed 
        ' In the parameter panel on the report form.
        Return Me
    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New Norrenia.MVPTax.MD.ReportLib.ReportParameters
            End If

            ' Fill the parameter object with the components values.
            ' Don't know how you want to use the date range, so
            ' did ToShortDateString methods
            rp("pStartDate") = calFrom.SelectionStart
            ' Both calendars allow one day only, so SelectionEnd of calTo equals its
            ' SelectionStart. These are Date values, unlike the string dates of MVPFinancialSumm.
            rp("pEndDate") = calTo.SelectionEnd
            ' ToShortDateString follows the current culture, so heading format varies by machine.
            rp("PayableTaxYear", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.ReportHeading) = "From " & calFrom.SelectionStart.ToShortDateString & " to " & calTo.SelectionEnd.ToShortDateString
            rp("Criteria", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.ReportHeading) = "Real Property From " & calFrom.SelectionStart.ToShortDateString & " to " & calTo.SelectionEnd.ToShortDateString
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty string, not Nothing as in MVPFinancialSumm; with ReturnsSql False this panel supplies
    ''' parameters only.
    ''' </summary>
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        ' Does not produce any sql for the select statement.
        Return ""
    End Function

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function


End Class

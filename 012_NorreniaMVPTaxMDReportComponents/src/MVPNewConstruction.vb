' Collects a date range and a sort choice for a report, and checks against the calendar tables
' that the range stays within one tax year. Parameters rebuilds the date strings, criteria text
' and sort key from the controls each time it is read. ValidateInput queries the database through
' the parent form's connection and shows or hides the error labels. Both read mcStart and mcEnd,
' so validation tests the same dates the parameters send.
Imports System.Data.OracleClient
Imports System.Text

Public Class MVPNewConstruction
    Implements IMvpParameterComponent
    Implements IMvpValidationComponent

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Client Code - parameter interface"
    Private rp As ReportLib.ReportParameters

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function
    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportLib.ReportParameters()
            End If

            ' these parameters are indiciative of the names of your option controls.
            rp("p_dtStart") = Me.mcStart.Value.ToShortDateString() & " 12:00:00 AM"
            ' Together with the midnight suffix on the start date, this end time widens the range
            ' to cover the whole of the last day.
            rp("p_dtEnd") = Me.mcEnd.Value.ToShortDateString() & " 11:59:59 PM"
            rp("Criteria", ReportLib.ReportParameters.Types.System) = "From " & rp("p_dtStart") & " To " & rp("p_dtEnd")
            ' Any state other than optWSBL being checked yields CityBasis, so the sort key is
            ' never empty.
            rp("p_SortOrder") = IIf(optWSBL.Checked = True, "WSBL", "CityBasis")
            rp("PayableTaxYear", ReportLib.ReportParameters.Types.System) = " "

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
#End Region

#Region "Client Code - validation interface"
    Private m_FromDate As String
    Private m_ToDate As String

    Public Function ValidateInput() As Boolean Implements IMvpValidationComponent.ValidateInput
        'special tax year date range check
        Dim connection As OracleConnection = Nothing
        Dim cmd As OracleCommand = Nothing

        Try

            ' Construct join query
            Dim sb As StringBuilder = New StringBuilder

            With sb
                ' The inner query returns one row for each calendar component of type 1 whose
                ' begin and end dates enclose both the start date and the end date. A count above
                ' zero means the whole range lies inside a single period.
                .Append("SELECT Count(1) FROM").Append(Space(1))
                .Append("(SELECT B.MTAXYEAR" & _
                    " FROM T_CALENDARCOMPONENT A").Append(Space(1))
                .Append("JOIN T_CALENDAR B ON B.MCALENDARID = A.MCALENDARID").Append(Space(1))
                .Append("WHERE A.MCALENDARCOMPONENTTYPEID = 1").Append(Space(1))
                .Append("AND :p_dtStart" & _
                    " BETWEEN MBEGDATE AND MENDDATE").Append(Space(1))
                .Append("AND :p_dtEnd" & _
                    " BETWEEN MBEGDATE AND MENDDATE)")


            End With

            ' Late binding through CObj reaches FactoryCallback on the parent form, and the
            ' connection is used as it is, without being opened here.
            connection = CType(CObj(Me.ParentForm).FactoryCallback.DataConnection, OracleConnection)
            cmd = New OracleCommand(sb.ToString, connection)
            ' .Date strips the time of day, so the BETWEEN tests compare calendar days only.
            cmd.Parameters.Add("p_dtStart", OracleType.DateTime).Value = mcStart.Value.Date
            cmd.Parameters.Add("p_dtEnd", OracleType.DateTime).Value = mcEnd.Value.Date

            Dim RecordCount As Short = CShort(cmd.ExecuteScalar)
            ' For example, if the start falls in one period and the end falls in the next, no row
            ' contains both dates. The count is then 0 and the error message appears.
            If RecordCount > 0 Then
                lblErrors.Visible = False
                lblErrorHeader.Visible = False
                Return True
            Else
                lblErrors.Text = "Date Range cannot span Tax Years"
                lblErrors.Visible = True
                lblErrorHeader.Visible = True
                mcStart.Focus()
                Return False
            End If

        Catch ex As Exception
            Throw ex
        Finally
            ' The connection reference is only dropped and not closed, because it comes from the
            ' parent form's callback. The command is disposed.
            If Not connection Is Nothing Then
                connection = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
        End Try
    End Function
#End Region

    ''' <summary>
    ''' The error labels start out hidden and appear only after ValidateInput fails.
    ''' </summary>
    Private Sub MVPNewConstruction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mcStart.Focus()
        lblErrorHeader.Visible = False
        lblErrors.Visible = False
    End Sub
End Class

' Lets the user pick a report type, a month and a tax year, and turns those choices into report
' parameters covering that calendar month. On Load, the type and month lists are filled with fixed
' entries, and the year list is filled from a database query made through the parent form's
' factory callback. The host is expected to call ReturnsParameters first, which checks the three
' selections, and then read Parameters, which writes the date range and user entries into the held
' ReportParameters object. The control supplies no SQL.
Imports Norrenia.MVPTax.MD.ReportLib
Partial Public Class MVPStateOfMaryland
    Implements IMvpParameterComponent
    ''' <summary>
    ''' Shared by both accessors of Parameters: the setter replaces it, and each read of the getter
    ''' writes fresh entries into whatever object is held.
    ''' </summary>
    Private rp As ReportParameters
    Protected TaxYearCombo As System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Implements IMVPParameterComponent "

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    ''' <summary>
    ''' Each read rebuilds these entries from the current selections and overwrites them in the held
    ''' object, including one passed to the setter. It throws if no month or type is selected or the
    ''' year text is not a number; ReturnsParameters refuses those cases before the host reads this.
    ''' </summary>
    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            'Handles the report parameter
            If rp Is Nothing Then
                rp = New ReportParameters
            End If


            Dim rptType As CReportType
            Dim month As CMonth
            Dim intYear As Integer
            Dim intMonth As Integer
            Dim intNumDays As Integer
            Dim intReportTypeVal As Integer

            ' By this point the year text has already passed TryParse in ReturnsParameters, so
            ' this conversion gives the same number.
            intYear = Convert.ToInt32(cmbYear.Text)
            month = CType(cmbMonth.SelectedItem, CMonth)
            intMonth = month.Num
            ' Gives the last day of the chosen month, including leap years: February 2024 gives
            ' 29, so the end becomes 29 Feb 2024 23:59:59.
            intNumDays = System.DateTime.DaysInMonth(intYear, intMonth)


            rptType = CType(cmbType.SelectedItem, CReportType)
            intReportTypeVal = rptType.Num

            ' The range runs from midnight on the first day to 23:59:59 on the last day. For
            ' example, March 2023 gives 1 Mar 2023 00:00:00 to 31 Mar 2023 23:59:59.
            rp("p_dtStart") = New Date(intYear, intMonth, 1, 0, 0, 0)
            rp("p_dtEnd") = New Date(intYear, intMonth, intNumDays, 23, 59, 59)
            ' These entries are written with Types.user, whereas p_dtStart, p_dtEnd and
            ' p_intReport use the indexer without a type.
            rp("p_intYear", ReportParameters.Types.user) = intYear.ToString
            rp("p_intReport") = rptType.Num
            rp("p_intReportType", ReportParameters.Types.user) = rptType.Num
            rp("p_intReportType", ReportParameters.Types.user) = rptType.Num
            rp("p_strReportType", ReportParameters.Types.user) = rptType.Num.ToString
            ' Uses the first three letters of the month name. September 2024 gives "Sep. 2024";
            ' every name added in Load has at least three characters.
            rp("p_strDate", ReportParameters.Types.user) = month.Name.Substring(0, 3) & ". " & intYear.ToString
            ' The report number is passed exactly as typed; neither this getter nor
            ' ReturnsParameters checks it.
            rp("p_intReportNum", ReportParameters.Types.user) = txtRptNum.Text
            ' rptType.ToString returns the type's Name, so this reads like "Type = Deductions from
            ' ..., Number = 7".
            rp("Criteria", ReportParameters.Types.user) = "Type = " & rptType.ToString & ", Number = " & txtRptNum.Text
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' True makes the caller read Parameters, which needs Load to have filled all three combos.
    ''' Typed text that leaves a combo with no item, or a year that is no whole number, gives False.
    ''' </summary>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        ' The checks run in the order type, month, year; the first one that fails shows its
        ' message and stops the rest.
        If cmbType.SelectedItem Is Nothing Then
            MsgBox("Please select a report type from the list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        If cmbMonth.SelectedItem Is Nothing Then
            MsgBox("Please select a month from the list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        Dim iYear As Integer
        If Not Integer.TryParse(cmbYear.Text, iYear) Then
            MsgBox("Please select a year from the list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Fills the type list, then the month list, then the year list, and picks a default in each,
    ''' so Parameters can be read without further user input.
    ''' </summary>
    Private Sub MVPStateOfMaryland_OnLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim month As CMonth
        Dim rptType As CReportType

        rptType = New CReportType
        rptType.Name = "Additions to the Annual Assessable Base of Taxable Property and Taxes Levied"
        rptType.Num = 1
        cmbType.Items.Add(rptType)

        rptType = New CReportType
        rptType.Name = "Deductions from the Annual Assessable Base of Taxable Property and Taxes Levied"
        rptType.Num = 2
        cmbType.Items.Add(rptType)

        rptType = New CReportType
        rptType.Name = "Additions to the Annual Assessable Base of Taxable Property and Taxes Levied for Semi-annual Levy"
        rptType.Num = 3
        cmbType.Items.Add(rptType)

        rptType = New CReportType
        rptType.Name = "Deductions from the Annual Assessable Base of Taxable Property and Taxes Levied for Semi-annual Levy"
        rptType.Num = 4
        cmbType.Items.Add(rptType)
        ' Starts on the first report type, whose Num is 1.
        cmbType.SelectedIndex = 0

        month = New CMonth
        month.Name = "January"
        month.Num = 1
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "February"
        month.Num = 2
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "March"
        month.Num = 3
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "April"
        month.Num = 4
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "May"
        month.Num = 5
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "June"
        month.Num = 6
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "July"
        month.Num = 7
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "August"
        month.Num = 8
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "September"
        month.Num = 9
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "October"
        month.Num = 10
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "November"
        month.Num = 11
        cmbMonth.Items.Add(month)

        month = New CMonth
        month.Name = "December"
        month.Num = 12
        cmbMonth.Items.Add(month)

        ' This relies on the months being added January to December: in March, Month − 1 is 2,
        ' which selects "March".
        cmbMonth.SelectedIndex = System.DateTime.Today.Month - 1
        ' Late-bound: the parent form must expose FactoryCallback at run time. If the control is
        ' not on a form, ParentForm is Nothing and this call throws.
        Dim callBack As IReportFactory = CObj(Me.ParentForm).FactoryCallback

        Dim conn As OracleClient.OracleConnection = callBack.DataConnection
        ' Returns each tax year with meffStatus 'A' once, newest first, so the index 0 chosen
        ' below is the latest such year.
        Dim sqlString As String = "select distinct(mtaxyear) from t_calendar tc where meffStatus = 'A' ORDER BY mTaxYear DESC"
        Dim da As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter(sqlString, conn)
        Dim ds As DataSet = New DataSet

        ' If the connection is closed, the data adapter opens it for the fill and closes it again
        ' afterwards.
        da.Fill(ds)

        ' Stops the combo from redrawing while rows are added one by one; EndUpdate below turns
        ' redrawing back on.
        cmbYear.BeginUpdate()

        Dim dt As DataTable = ds.Tables(0)
        Dim row As DataRow

        For Each row In dt.Rows
            ' Adds the raw column value; cmbYear.Text later shows its string form, which
            ' ReturnsParameters and Parameters parse as the year.
            cmbYear.Items.Add(row(0))
        Next

        cmbYear.EndUpdate()
        ' Throws if the query returned no rows, because the list is then empty.
        cmbYear.SelectedIndex = 0

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    ''' <summary>
    ''' A list item that pairs a display name with the number written into the report parameters.
    ''' ToString returns the name, so the combo box shows it.
    ''' </summary>
    Public Class CReportType
        ''' <summary>
        ''' Stored as Object and turned back into a string with CStr by both Name and ToString.
        ''' </summary>
        Private m_strName As Object
        Private m_intNum As Integer

        Public Property Name() As String
            Get
                Return CStr(m_strName)
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property

        Public Property Num() As Integer
            Get
                Return m_intNum
            End Get
            Set(ByVal Value As Integer)
                m_intNum = Value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return CStr(m_strName)
        End Function
    End Class

    ''' <summary>
    ''' Has the same shape as CReportType. Num holds 1 to 12 and is used directly as the month when
    ''' Parameters builds its dates.
    ''' </summary>
    Public Class CMonth
        Private m_strName As Object
        Private m_intNum As Integer

        Public Property Name() As String
            Get
                Return CStr(m_strName)
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property

        Public Property Num() As Integer
            Get
                Return m_intNum
            End Get
            Set(ByVal Value As Integer)
                m_intNum = Value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return CStr(m_strName)
        End Function
    End Class

End Class

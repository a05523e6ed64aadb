''' <summary>
''' Collects a month and a tax year for a report and turns them into a date range that covers that
''' whole month. Load fills cmbMonth with twelve CMonth items, preselects the current month, and
''' takes the parent form's cmbTaxYear combobox into TaxYearCombo. When the host reads Parameters,
''' the year text and the selected month become p_dtStart, p_dtEnd and a Criteria string, all
''' written on the one ReportParameters object kept in rp. ReturnsParameters stops a missing month
''' with a message before Parameters would throw. No SQL is supplied: GetSql returns Nothing and
''' ReturnsSql returns False.
''' </summary>
Public Class MVPHTCRedemption
    Implements IMvpParameterComponent
    ''' <summary>
    ''' Created on the first read of Parameters or replaced by its setter. Each read writes its keys
    ''' into this same object, so entries already stored under other keys are kept.
    ''' </summary>
    Private rp As ReportLib.ReportParameters
    ''' <summary>
    ''' Load sets this from the parent form's cmbTaxYear, and it stays Nothing if that lookup fails.
    ''' </summary>
    Protected TaxYearCombo As System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' A list item for cmbMonth that pairs a display name with its month number from 1 to 12.
    ''' ToString gives the name, which the combobox shows and which Criteria uses.
    ''' </summary>
    Public Class CMonth
        ''' <summary>
        ''' Declared with no type, so it holds an Object, and Name converts it to String when read.
        ''' </summary>
        Private m_strName
        Private m_intNum As Integer

        Public Property Name() As String
            Get
                Return m_strName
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
            Return m_strName
        End Function
    End Class

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportLib.ReportParameters
            End If
            Dim yr As Integer
            ' Any failure here, including TaxYearCombo still being Nothing because Load could not
            ' find it, is raised as an InvalidOperationException that names the tax year.
            Try
                yr = Convert.ToInt32(TaxYearCombo.Text)
            Catch ex As Exception
                Throw New InvalidOperationException("A numeric tax year must be selected in cmbTaxYear.", ex)
            End Try
            ' With no item selected, mo is Nothing and an InvalidOperationException is thrown;
            ' ReturnsParameters refuses that case before the host reads this.
            Dim mo As CMonth = CType(cmbMonth.SelectedItem, CMonth)
            If mo Is Nothing Then
                Throw New InvalidOperationException("A month must be selected from the list.")
            End If

            Dim intMonth As Integer = mo.Num
            ' The last day depends on both month and year: month 2 in a leap year gives 29, so
            ' p_dtEnd falls on the 29th, and month 4 gives 30.
            Dim intDaysOfMonth As Integer = Date.DaysInMonth(yr, intMonth)

            ' The two values run from midnight of the first day to 23:59:59 of the last, spanning
            ' the month down to its last whole second.
            rp("p_dtStart") = New Date(yr, intMonth, 1, 0, 0, 0)
            rp("p_dtEnd") = New Date(yr, intMonth, intDaysOfMonth, 23, 59, 59)
            rp("Criteria", ReportLib.ReportParameters.Types.String) = "Month = " + mo.ToString + ", Year = " + TaxYearCombo.Text
            Return rp
        End Get
        Set(ByVal Value As ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        ' Typed text that is no month of the list keeps the form open.
        If cmbMonth.SelectedItem Is Nothing Then
            MsgBox("Please select a month from the list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub MVPHTCRedemption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mo As New CMonth
        mo.Name = "January"
        mo.Num = 1
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "February"
        mo.Num = 2
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "March"
        mo.Num = 3
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "April"
        mo.Num = 4
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "May"
        mo.Num = 5
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "June"
        mo.Num = 6
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "July"
        mo.Num = 7
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "August"
        mo.Num = 8
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "September"
        mo.Num = 9
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "October"
        mo.Num = 10
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "November"
        mo.Num = 11
        cmbMonth.Items.Add(mo)

        mo = New CMonth
        mo.Name = "December"
        mo.Num = 12
        cmbMonth.Items.Add(mo)

        ' Today.Month is 1 to 12 and the items were added in order from index 0, so subtracting
        ' one selects the current month.
        cmbMonth.SelectedIndex = DateTime.Today.Month - 1

        Try
            ' CObj makes this a late-bound member lookup, so it compiles for any parent form and
            ' fails only at run time if ParentForm has no cmbTaxYear or is Nothing.
            TaxYearCombo = CType(CObj(ParentForm).cmbTaxYear, System.Windows.Forms.ComboBox)
            TaxYearCombo.Enabled = True
        Catch ex As Exception
            MsgBox("It appears you have placed the MVPHTCRedemption.vb" & vbCrLf & _
                "component on an incorrect form that does not have a tax year" & vbCrLf & _
                "combobox called cmbTaxYear.")
            ' Unless the switch is on, the error ends with the message, and the control stays open
            ' with TaxYearCombo left as Nothing.
            If ReportLib.ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw ex
            End If
        End Try
    End Sub
End Class

#Region " Imports "
Imports System.Data.OracleClient
Imports CrystalDecisions.Shared
Imports Norrenia.MVPTax.MD.ReportLib  ' needed for ReportParameters class
Imports Norrenia.MVPTax.MD.ReportComponents ' needed for IMvpParameterComponent
#End Region

''' <summary>
''' Hosts a pluggable parameter control in panelParms and hands the collected options back to the
''' ReportFactory through its callback.
''' </summary>
Public Class frmReportParameters
    Implements IMvpParameterForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Callback Initialize Variables "
    Public DrCallback As DataRow
    Public FactoryCallback As ReportFactory
    Public myControl As IMvpParameterComponent


#End Region


    ''' <summary>
    ''' Must be called before the form loads, since Load reads the tax years through
    ''' FactoryCallback. Any failure after the GetBase check is rethrown as a ReportException
    ''' wrapping the original.
    ''' </summary>
    Public Sub Initialize(ByVal dr As DataRow, ByVal factory As ReportFactory, ByVal control As ReportComponents.IMvpParameterComponent, ByRef rp As ReportParameters) _
        Implements IMvpParameterForm.Initialize
        DrCallback = dr
        FactoryCallback = factory
        myControl = control

        Dim myUserControl As UserControl = myControl.GetBase()

        If myUserControl Is Nothing Then
            Trace.WriteLine("frmReportParameters.Initialize( ) ... control.getBase returns nothing ... add 'Return Me' to Control Code")
            Throw New ReportException("Your parameter form control's getBase() function returns nothing" & vbCrLf & vbCrLf & "Did you forget to 'Return Me' in getBase()?")
        End If


        Try
            ' this statement fails if the user control doesn't implement IMvpParametercontrol

            myControl.Parameters = rp

            ' now we know the control is kosher ... lets display it

            ' first, force a resize of our form

            Me.Width = Me.Width - panelParms.Width + myUserControl.Width
            ' Grows or shrinks the form by the size difference so the control exactly fills the
            ' panel: a 600x400 control in the 512x325 panel adds 88 to Width and 75 to Height.
            Me.Height = Me.Height - panelParms.Height + myUserControl.Height

            ' 3a. add the user control to the form

            myUserControl.Location = panelParms.Location
            panelParms.Controls.Add(myUserControl)
        Catch ee As Exception
            Throw New ReportException("There are 'issues' communicating with your parameter form control." & vbCrLf & vbCrLf & "Does it's getBase() function Return me?", ee)
        End Try


    End Sub

    Public Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If FactoryCallback Is Nothing Then
            Trace.WriteLine("frmReportParameters.btnOK_Click() ... There is no ReportFactory specified")

        ElseIf myControl Is Nothing Then
            Trace.WriteLine("frmReportParameters.btnOK_Click() ... There is no ParameterInterface specified")

        Else
            ' A control that validates its input keeps the dialog open while the input is invalid.
            If TypeOf myControl Is IMvpValidationComponent AndAlso Not CType(myControl, IMvpValidationComponent).ValidateInput() Then Exit Sub
            ' The form is hidden before calling the factory and closed only once the callback
            ' returns. With no return format the dialog stays open.
            If myControl.ReturnsSql() AndAlso myControl.ReturnsParameters Then
                Trace.WriteLine("frmReportParameters.btnOK_Click() ... Calling the Factory with SQL and Parameters")

                ' lets at least make it look like we did something :-)
                Me.Visible = False

                FactoryCallback.callback(DrCallback, myControl.Parameters, myControl.GetSql())

            ElseIf myControl.ReturnsSql Then
                Trace.WriteLine("frmReportParameters.btnOK_Click() ... Calling the Factory with SQL")

                ' lets at least make it look like we did something :-)
                Me.Visible = False

                ' Only SQL is wanted, so an empty ReportParameters goes to the factory instead of
                ' the control's.
                FactoryCallback.callback(DrCallback, New ReportParameters(), myControl.GetSql())

            ElseIf myControl.ReturnsParameters Then
                Trace.WriteLine("frmReportParameters.btnOK_Click() ... Calling the Factory with Parameters")
                Me.Visible = False

                FactoryCallback.callback(DrCallback, myControl.Parameters)

            Else
                Trace.WriteLine("frmReportParameters.btnOK_Click() ... There is no return format specified")
                Exit Sub
            End If
        End If
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Trace.WriteLine("frmReportParameters.btnCancel_Click ... The report was cancelled.")
        Me.Close()

    End Sub

    Private Sub frmReportParameters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim da As OracleDataAdapter
        Dim cn As OracleConnection
        Dim dt As DataTable
        Dim dr As DataRow

        Dim t1, t2 As Long
        t1 = DateTime.Now.Ticks

        ' lets load the tax year drop down box

        cn = FactoryCallback.DataConnection
        da = New OracleDataAdapter("select MTAXYEAR from T_CALENDAR order by MTAXYEAR", cn)
        dt = New DataTable
        da.Fill(dt)

        ' Years arrive sorted by the query and next calendar year is preselected, e.g. 2025 when
        ' run in 2024. If that year is absent, FindString gives -1 and nothing is selected.
        With cmbTaxYear
            .BeginUpdate()
            For Each dr In dt.Rows
                .Items.Add(dr.Item(0))
            Next
            .EndUpdate()

            ' set the value to the current year
            .SelectedIndex = .FindString(DateTime.Now.Year + 1)
        End With


        t2 = DateTime.Now.Ticks

        ' Ticks are 100 ns, so 2,500,000 ticks logs as 0.25 seconds.
        Trace.WriteLine("cmbTaxYear populated in " & ((t2 - t1) / TimeSpan.TicksPerSecond) & " seconds")
    End Sub

    ''' <summary>
    ''' Turns "2025" into "2024 Pay 2025". Needs a selected year, because an empty Text cannot be
    ''' converted.
    ''' </summary>
    Public Function getPayableTaxYearString() As String
        Return ((Int(cmbTaxYear.Text) - 1).ToString & " Pay " & cmbTaxYear.Text)
    End Function

End Class

' Supplies tax bill report parameters and runs a tax bill pre-calculation from a user control
' hosted on a parent form. On Load, the control takes a database connection from the parent's
' FactoryCallback and the parent's cmbTaxYear combo box. Both must be in place before Parameters
' is read or Pre-Calc is clicked. Reading Parameters fills the parameter object from the parameter
' table each time. Pre-Calc and Abort share the bRunning flag.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPTaxBillDemonstrator
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    ''' <summary>
    ''' Borrowed from the parent form in Load, not created here; stays Nothing if the parent has no
    ''' cmbTaxYear.
    ''' </summary>
    Protected TaxYearCombo As System.Windows.Forms.ComboBox
    Protected connect As OracleConnection
    ''' <summary>
    ''' Has to be assigned through the Parameters setter before the getter runs, since
    ''' BuildParameters only writes into it.
    ''' </summary>
    Dim parms As ReportParameters
    ''' <summary>
    ''' Set True just before Calculate runs and cleared by the Abort button.
    ''' </summary>
    Public bRunning As Boolean

    Private Sub BuildParameters()

        Dim adapter As OracleDataAdapter
        Dim dataSet As DataSet
        Dim temp As String

        'Get a list of params.  If there's a param in the T_REPORTBILLPARAMETERS table, use
        'the billtype-specific one.  If not, use billtype=Default .  If none of those exist,
        'skip it.

        Dim billtype As String
        ' The selected bill type fills both :billtype placeholders in the query below.
        billtype = Me.cmbType.Text

        ' There is one row per 'Default' field. A matching row for the chosen bill type, or one
        ' with a null bill type, overrides it. When such a row matches, its TextValue is used even
        ' if null, and a null result becomes '<blank>'. VALUEUSED shows which bill type supplied
        ' the value.
        temp = "select coalesce( R.BillType, :billtype ) as BILLTYPE, " & _
            "D.fieldname as FIELDNAME, " & _
            "coalesce( NVL2( R.FieldName, R.TextValue, D.TextValue ), '<blank>') as TEXTVALUE, " & _
            "coalesce( R.BillType, D.BillType ) as VALUEUSED " & _
            "from T_REPORTTAXBILLPARAMETERS D " & _
            "full join T_REPORTTAXBILLPARAMETERS R " & _
            "on D.fieldname = R.Fieldname and ( R.BillType = :billtype" & _
            " or R.BillType is null ) " & _
            " where D.billtype = 'Default' order by D.FieldName"

        adapter = New OracleDataAdapter(temp, connect)
        adapter.SelectCommand.Parameters.AddWithValue("billtype", billtype)
        dataSet = New DataSet

        Try
            adapter.Fill(dataSet)

            Dim table As DataTable = dataSet.Tables(0)
            Dim row As DataRow
            For Each row In table.Rows
                Trace.WriteLine("MVPTaxBillDemonstrator.BuildParameters ... " _
                        & row("FIELDNAME") & " = " & row("TEXTVALUE"))

                'SET THE PARAMETER HERE
                Me.parms.SetParameter(row("FIELDNAME"), row("TEXTVALUE"))
            Next

            ' The implicit conversion throws on non-numeric text, which lands in the Catch below
            ' after the table values are already set.
            Dim taxyear As Int16 = Me.TaxYearCombo.Text
            ' A tax year Y gives "JULY 1, Y-1 TO JUNE 30, Y".
            Dim billingperiod As String = String.Format("JULY 1, {0} TO JUNE 30, {1}", taxyear - 1, taxyear)

            'set billing period every time
            Me.parms.SetParameter("mField002", billingperiod)

        Catch ex As Exception
            ' Errors are only traced, so the caller still gets parms, possibly partly filled.
            Trace.WriteLine("MVPTaxBillDemonstrator.BuildParameters ... " + ex.ToString)
        End Try

    End Sub

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase

        Return Me

    End Function

    ''' <summary>
    ''' Paired with ReturnsSql returning False.
    ''' </summary>
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql 'Always return nothing, since we don't return SQL

        Return Nothing

    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Every read runs a new query and rewrites the parameters.
            Me.BuildParameters()
            Return Me.parms
        End Get
        Set(ByVal parms As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            Me.parms = parms
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters

        Return True

    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql

        Return False

    End Function

    Private Sub MVPTaxBillDemonstrator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' We get a connection from the parent

        Dim reptFactory As IReportFactory = CType(Me.ParentForm, Object).FactoryCallback 'This is the form of the shadow query thingy

        ' The connection belongs to the factory; this control never opens or closes it.
        Me.connect = reptFactory.DataConnection

        'get the Tax Year combobox handle
        Try
            ' This is a late-bound lookup. If the member is missing, the Catch shows a message and
            ' TaxYearCombo stays unset.
            Me.TaxYearCombo = CType(Me.ParentForm, Object).cmbTaxYear
            Me.TaxYearCombo.Enabled = True
        Catch

            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" + vbCrLf + _
                   "component on an incorrect form that does not have a tax year" + vbCrLf + _
                   "combobox called cmbTaxYear.")

        End Try

    End Sub

    Private Sub btnPreCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreCalc.Click

        Dim taxBillCalc As TaxBillCalculator
        Dim billType As Integer
        Dim queueType As TaxBillCalculator.QueueTypes
        Dim taxYear As Integer

        'get selections from form
        taxBillCalc = New TaxBillCalculator(Me.connect, New TaxBillSchedule(Me.connect), False, False)
        ' No code is preselected, so an empty or non-numeric bill code stops here with a prompt.
        If Not Integer.TryParse(Me.cmbBillType.Text, billType) Then
            MsgBox("Please choose a bill code.")
            Return
        End If
        taxYear = Me.TaxYearCombo.Text
        ' Any value other than "N" or "Q", including empty, maps to Blank.
        Select Case Me.cmbQueue.Text
            Case "N"
                queueType = TaxBillCalculator.QueueTypes.TypeN
            Case "Q"
                queueType = TaxBillCalculator.QueueTypes.TypeQ
            Case Else
                queueType = TaxBillCalculator.QueueTypes.Blank
        End Select
        '... and kick it off ...
        Me.Cursor = Cursors.WaitCursor
        bRunning = True
        ' Focus moves to Abort so it can be reached while Calculate runs.
        Me.btnAbort.Focus()
        ' Calculate runs on the UI thread, and the wait cursor is restored only after it returns.
        taxBillCalc.Calculate(queueType, billType, 0, taxYear, Me.labelStatus, bRunning, 0, "", "", False, 0, 0)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' Only clears the flag that was passed to Calculate.
        bRunning = False
        Trace.WriteLine("Abort Button Clicked")
    End Sub

End Class

''' <summary>
''' Supplies report parameters for a property-type filter and a date range. OnLoad fills the
''' cmbPType combo from Oracle, so Parameters can only read a bound selection after the control has
''' loaded. Each read of Parameters rewrites the same keys in the rp object, creating it only if
''' none was set. ReturnsSql is False and GetSql returns Nothing, so the control supplies parameters
''' and no SQL.
''' </summary>
Public Class MVPFinancialSumm
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    Private rp As Norrenia.MVPTax.MD.ReportLib.ReportParameters

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        ' Return the control that will be placed 
        ' In the parameter panel on the report form.
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New Norrenia.MVPTax.MD.ReportLib.ReportParameters
            End If
            ' The 'All' row has code 0, so choosing it sends DBNull instead of a type ID.
            If cmbPType.SelectedValue <= 0 Or cmbPType.Text.ToUpper = "ALL" Then
                rp("p_intPropertyType") = DBNull.Value
            Else
                rp("p_intPropertyType") = cmbPType.SelectedValue
            End If

            ' Fill the parameter object with the components values.
            ' Don't know how you want to use the date range, so
            ' did ToShortDateString methods
            rp("p_dtStart") = mcStart.Value.ToShortDateString
            rp("p_dtEnd") = mcEnd.Value.ToShortDateString
            ' Both headings reuse the short-date strings stored just above, giving for example
            ' "From <start> To <end>".
            rp("Criteria", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.ReportHeading) = "From " & rp("p_dtStart") & " To " & rp("p_dtEnd")
            ' A single space keeps this heading present but blank.
            rp("PayableTaxYear", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.ReportHeading) = " "
            rp("Date_Range_Message", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.ReportHeading) = "Report Date Range " & rp("p_dtStart") & " - " & rp("p_dtEnd")
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            ' Any object set here keeps its other entries, but the getter overwrites the keys it
            ' fills.
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False ' Return true if you are creating sql
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Late binding means the parent form must expose FactoryCallback at run time, and the
        ' control must already be on a form when it loads.
        Dim factory As Norrenia.MVPTax.MD.ReportLib.IReportFactory = CObj(Me.ParentForm).FactoryCallback
        Dim oConn As OracleClient.OracleConnection = factory.DataConnection
        ' Returns category 90 types in effect today, plus an 'All' row with code 0. The whole
        ' list, 'All' included, is sorted by display text.
        Dim sSQL As String = "select mTypeCode AS MDISPLAYVAL, mSysTypeID AS MCODEVAL " & _
                "from t_systype where msystypeCategoryID = 90 " & _
                " and  sysDate between mbegEffDate and mendEffDate " & _
                " UNION SELECT 'All' AS MDISPLAYVAL, 0 AS MCODEVAL FROM DUAL " & _
                " ORDER BY MDISPLAYVAL"

        Dim adtr As OracleClient.OracleDataAdapter
        adtr = New OracleClient.OracleDataAdapter(sSQL, oConn)
        Dim ds As DataSet
        ds = New DataSet()
        adtr.Fill(ds, "PROPTYPE")
        Me.cmbPType.ValueMember = "MCODEVAL"
        Me.cmbPType.DisplayMember = "MDISPLAYVAL"
        Me.cmbPType.DataSource = ds.Tables("PROPTYPE")
        ' Starts with 'All' selected.
        cmbPType.SelectedValue = 0
    End Sub

End Class

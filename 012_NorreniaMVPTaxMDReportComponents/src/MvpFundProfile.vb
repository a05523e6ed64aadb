''' <summary>
''' Gathers a tax year, a property type and a required or optional filing choice for a fund profile
''' report. Load fills cmbTaxYear and cmbProperty from the database through the parent form's report
''' factory connection, binding each to a DataTable with separate display and value columns.
''' Parameters turns the three selections into p_intTaxYear, p_strFileInd, p_intPropertyType, a
''' PayableTaxYear label and Criteria on the ReportParameters object kept in rp. ReturnsParameters
''' accepts any selection without checks.
''' </summary>
Public Class MVPFundProfile
    Implements IMvpParameterComponent
    Private rp As ReportLib.ReportParameters

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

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

            ' Overwritten below by the integer parsed from the displayed text, and that later
            ' value is the one that remains.
            rp("p_intTaxYear") = cmbTaxYear.SelectedValue

            ' Matching is done on upper-cased text, so case does not matter. REQUIRED sends a
            ' single space, OPTIONAL sends F, and anything else sends a database null.
            Select Case cmbRequired.Text.ToUpper
                Case "REQUIRED"
                    rp("p_strFileInd") = " "
                Case "OPTIONAL"
                    rp("p_strFileInd") = "F"
                Case Else
                    rp("p_strFileInd") = DBNull.Value
            End Select
            Dim taxyear As Integer
            taxyear = Convert.ToInt32(cmbTaxYear.Text)
            rp("p_intTaxYear") = taxyear
            rp("Criteria", ReportLib.ReportParameters.Types.String) = "Tax Year = " + cmbTaxYear.Text + _
                ", Property Type = " + cmbProperty.Text + ", Required = " + cmbRequired.Text

            'Create Payable Tax Yr
            Dim PayableTaxYear As String
            ' The "0000" format pads each year to at least four digits, so tax year 2010 gives
            ' "2009 Pay 2010".
            PayableTaxYear = (taxyear - 1).ToString("0000") & " Pay " & taxyear.ToString("0000")
            rp("PayableTaxYear", ReportLib.ReportParameters.Types.String) = PayableTaxYear


            ' The All row carries -1, so choosing it sends a database null, and the text test also
            ' catches All when it is typed by hand. Or evaluates both sides.
            If cmbProperty.SelectedValue <= 0 Or cmbProperty.Text.ToUpper = "ALL" Then
                rp("p_intPropertyType") = DBNull.Value
            Else
                rp("p_intPropertyType") = cmbProperty.SelectedValue
            End If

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

    Private Sub MVPFundProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cmd As ReportLib.IReportFactory
        Dim conn As Data.OracleClient.OracleConnection
        cmd = CType(CObj(ParentForm).FactoryCallback, ReportLib.IReportFactory)
        conn = cmd.DataConnection
        'Tax year
        Dim sql As String = "select distinct (TO_CHAR(mtaxyear)) as MENDTAXYEARCAL, mtaxyear AS TAXYEAR from t_calendar tc WHERE mtaxyear <> 9999 ORDER BY mtaxyear DESC"
        Dim oraAdapter As New Data.OracleClient.OracleDataAdapter(sql, conn)
        Dim ds As New DataSet
        oraAdapter.Fill(ds, "TAXYEARS")
        cmbTaxYear.DataSource = ds.Tables("TAXYEARS")
        cmbTaxYear.DisplayMember = "MENDTAXYEARCAL"
        cmbTaxYear.ValueMember = "TAXYEAR"

        'Property type
        cmd = CType(CObj(ParentForm).FactoryCallback, ReportLib.IReportFactory)
        ' The UNION adds an All row with id -1 from DUAL, and ORDER BY MDESCR places it
        ' alphabetically among the real types.
        sql = "SELECT MDESCR, MSYSTYPEID AS MSYSTYPEID FROM T_SYSTYPE WHERE mSYSTYPECATEGORYID = 90  AND meffStatus = 'A' UNION SELECT 'All' AS MDESCR, -1 AS MSYSTYPEID FROM DUAL  ORDER BY MDESCR"
        ' The adapter is reused with new command text, so this query runs on the same connection
        ' as the tax year query.
        oraAdapter.SelectCommand.CommandText = sql
        ds = New DataSet
        oraAdapter.Fill(ds, "PROP_TYPES")
        cmbProperty.DataSource = ds.Tables("PROP_TYPES")
        cmbProperty.DisplayMember = "MDESCR"
        cmbProperty.ValueMember = "MSYSTYPEID"
        ' Preselects the All row by its -1 value.
        cmbProperty.SelectedValue = -1
    End Sub

End Class

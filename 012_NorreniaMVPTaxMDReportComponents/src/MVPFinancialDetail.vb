' Lets the user pick a property type and a date range for a report. OnLoad fills the property-type
' combo from the database, using the connection from the host form's factory, and adds an 'All'
' row with code 0. Parameters then turns the selection and the two date pickers into query
' parameters and display text in one reused ReportParameters object. OnLoad must have bound the
' combo before Parameters is read.
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient
Public Class MVPFinancialDetail
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    Private rp As ReportParameters
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        'not used here.
        Return Nothing
    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            ' The 'All' row carries code 0, so choosing it, or any code that is not positive,
            ' sends DBNull instead of a type ID. The text test also covers any row displayed as
            ' all.
            If cmbPType.SelectedValue <= 0 Or cmbPType.Text.ToUpper = "ALL" Then
                rp("p_intPropertyType") = System.DBNull.Value
            Else
                rp("p_intPropertyType") = cmbPType.SelectedValue
            End If
            rp("p_dtStart") = mcStart.Value.ToShortDateString
            rp("p_dtEnd") = mcEnd.Value.ToShortDateString
            rp("Criteria", ReportParameters.Types.System) = "From " & rp("p_dtStart") & " To " & rp("p_dtEnd")
            rp("PayableTaxYear", ReportParameters.Types.System) = " "
            ' Reuses the stored dates, formatted as 'Report Date Range start - end'.
            rp("Date_Range_Message", ReportParameters.Types.System) = "Report Date Range " & rp("p_dtStart") & " - " & rp("p_dtEnd")
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return Nothing
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Dim dc As OracleConnection
        ' The parent form is late-bound through CObj, so it must expose a FactoryCallback member
        ' that implements IReportFactory. That member's DataConnection feeds the adapter below.
        dc = CType(CObj(Me.ParentForm).FactoryCallback, IReportFactory).DataConnection
        Dim strSQL As String
        ' find the description using the code value
        strSQL = "select mTypeCode AS MDISPLAYVAL, mSysTypeID AS MCODEVAL from t_systype where msystypeCategoryID = 90 " & _
                            " and  sysDate between mbegEffDate and mendEffDate " & _
                            " UNION " & _
                            "SELECT 'All' AS MDISPLAYVAL, 0 AS MCODEVAL FROM DUAL " & _
                             " ORDER BY MDISPLAYVAL"
        Dim da As OracleDataAdapter
        da = New OracleDataAdapter(strSQL, dc)
        Dim ds As DataSet = New DataSet
        da.Fill(ds, "PROPTYPE")

        cmbPType.ValueMember = "MCODEVAL"
        cmbPType.DisplayMember = "MDISPLAYVAL"
        cmbPType.DataSource = ds.Tables("PROPTYPE")
        ' Starts on the 'All' row, which Parameters turns into DBNull.
        cmbPType.SelectedValue = 0

    End Sub

End Class

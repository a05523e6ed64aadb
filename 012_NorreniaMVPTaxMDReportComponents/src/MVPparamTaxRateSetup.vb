' Lets the user pick a property type and a bill type valid for the host form's tax year, both read
' from T_SYSTYPE, and returns their IDs as report parameters. Load runs again on each year
' selection change: it finds the host's combo and connection at run time, works out the effective
' year, and fills both tables. Choosing a property type filters the bill types through a DataView
' on MSYSTYPEVALUE1. The Parameters getter reads the selected IDs, the end tax year, the host's
' payable-year text and a Criteria description. The host form must expose cmbTaxYear,
' FactoryCallback and getPayableTaxYearString.
Option Explicit On

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib


Public Class MVPparamTaxRateSetup
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region "constants"
    ''' <summary>
    ''' Values compared with MSYSTYPECATEGORYID in the queries; only PropertyType and BillType are
    ''' used.
    ''' </summary>
    Private Enum EnumSysCatID
        PropertyType = 90
        TaxSchedule = 9008
        EventType = 9910
        Events = 9002
        BillType = 9930
    End Enum
#End Region

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private da As OracleDataAdapter
    Private ds As DataSet
    Private dtBillType As DataTable
    Private dtPropertyType As DataTable
    Private dvBillType As DataView
    Private intEffTaxYear As Integer

#Region "form event handlers"
    ''' <summary>
    ''' The SelectedIndexChanged handler is attached only once TaxYearCombo has been assigned here,
    ''' because it is declared WithEvents.
    ''' </summary>
    Private Sub MVPparamTaxRateSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load, TaxYearCombo.SelectedIndexChanged
        Dim connect As OracleConnection
        Dim factory As ReportLib.IReportFactory
        Dim sqlstr As String

        Try
            TaxYearCombo = CType(Me.ParentForm, Object).cmbTaxYear
            TaxYearCombo.Enabled = True
            ' The lookup year is the combo's year, e.g. "2005" gives 200599999, and the lists are
            ' filled again each time the year changes. It is set only when the cmbTaxYear lookup
            ' succeeds; otherwise it stays 0.
            intEffTaxYear = CInt(TaxYearCombo.Text & "99999")
        Catch ex As Exception
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" & Chr(13) & Chr(10) & "component on an incorrect form that does not have a tax year" & Chr(13) & Chr(10) & "combobox called cmbTaxYear.")
            ' throwExceptionsSwitch decides whether errors propagate or are swallowed.
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then Throw ex
        End Try
        ' The host fills its year list after this control loads, so the lists wait for a year.
        If TaxYearCombo IsNot Nothing AndAlso TaxYearCombo.Text.Length = 0 Then Exit Sub

        'get the property types and bill types for the effective tax year
        Try
            factory = CType(Me.ParentForm, Object).FactoryCallback
            connect = factory.DataConnection

            ' The year is concatenated into the SQL, so a row matches when its range contains a
            ' value such as 200599999. Only rows with MSYSTYPEVALUE1 set are returned, and the
            ' bill-type filter depends on that column.
            sqlstr = "SELECT MSYSTYPEID, MTYPECODE, MDESCR, MSYSTYPEVALUE1 FROM T_SYSTYPE WHERE MSYSTYPEVALUE1 IS NOT NULL" _
                    & " AND MSYSTYPECATEGORYID=" & EnumSysCatID.PropertyType _
                    & " AND (" & intEffTaxYear & " BETWEEN MBEGTAXYEAR AND MENDTAXYEAR)" _
                    & " AND MEFFSTATUS='A'" _
                    & " ORDER BY MDESCR"
            ' The same adapter runs the second query below by replacing its command text.
            da = New OracleDataAdapter(sqlstr, connect)
            dtPropertyType = New DataTable
            da.Fill(dtPropertyType)
            lbPropertyType.DataSource = dtPropertyType
            lbPropertyType.DisplayMember = "MDESCR"
            lbPropertyType.ValueMember = "MSYSTYPEID"
            ' Clearing the selection here and setting it to 0 after dtBillType is refilled makes
            ' the property-type handler filter against the new bill table.
            lbPropertyType.SelectedIndex = -1

            da.SelectCommand.CommandText = "SELECT MSYSTYPEID, MTYPECODE, MDESCR, MSYSTYPEVALUE1 FROM T_SYSTYPE WHERE MSYSTYPEVALUE1 IS NOT NULL" _
                    & " AND MSYSTYPECATEGORYID=" & EnumSysCatID.BillType _
                    & " AND (" & intEffTaxYear & " BETWEEN MBEGTAXYEAR AND MENDTAXYEAR)" _
                    & " AND MEFFSTATUS='A'" _
                    & " ORDER BY MDESCR"
            dtBillType = New DataTable
            da.Fill(dtBillType)
            ' Reset so the handler takes the DefaultView of the new table rather than the previous
            ' one.
            dvBillType = Nothing
            ' lbBillType's DataSource is assigned only in the property-type handler.
            lbBillType.DisplayMember = "MDESCR"
            lbBillType.ValueMember = "MSYSTYPEID"
            lbPropertyType.SelectedIndex = 0

        Catch ex As Exception
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then Throw ex
        End Try

    End Sub

#End Region

#Region "IParameterComponent Members"

    Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Function GetSql() As String Implements IMvpParameterComponent.GetSql

    End Function
    Dim rp As ReportParameters
    Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            Try
                rp("pPropertyType") = lbPropertyType.SelectedValue
                rp("pBillType") = lbBillType.SelectedValue

                ' For example, "2005" gives 200599999 as a Long, read fresh from the combo on
                ' every call.
                rp("pEndTaxYear") = CLng(TaxYearCombo.Text & "99999")

                rp("PayableTaxYear", ReportParameters.Types.Formula) = CType(Me.ParentForm, Object).getPayableTaxYearString
                ' SelectedItem is a DataRowView. With nothing selected this throws, and the error
                ' is passed on to the caller.
                rp("Criteria", ReportParameters.Types.Formula) = String.Format("Property Type = '{0}'  Bill Type = '{1}'", lbPropertyType.SelectedItem.Item("MDESCR"), lbBillType.SelectedItem.Item("MDESCR"))
            Catch ex As Exception
                ' The bare Throw rethrows the original exception to the caller.
                Throw
            End Try
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property
    Protected WithEvents TaxYearCombo As System.Windows.Forms.ComboBox
#End Region

    Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    ''' <summary>
    ''' Runs when the property type changes. It matches the description case-insensitively, for
    ''' example "Real Property" filters to 'R'. Any other description keeps the previous source and
    ''' filter. If dtBillType is not yet filled, reading DefaultView throws and the Catch below
    ''' handles it.
    ''' </summary>
    Private Sub lbBillType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbPropertyType.SelectedIndexChanged
        Try
            ' The view is created once for each fill, and each selection replaces its RowFilter.
            If dvBillType Is Nothing Then dvBillType = dtBillType.DefaultView

            If lbPropertyType.Text.ToUpper = "PERSONAL" Then
                dvBillType.RowFilter = "MSYSTYPEVALUE1 = 'P'"
                lbBillType.DataSource = dvBillType

            ElseIf lbPropertyType.Text.ToUpper = "REAL PROPERTY" Then
                dvBillType.RowFilter = "MSYSTYPEVALUE1 = 'R'"
                lbBillType.DataSource = dvBillType

            ElseIf lbPropertyType.Text.ToUpper = "UTILITY" Then
                dvBillType.RowFilter = "MSYSTYPEVALUE1 = 'U'"
                lbBillType.DataSource = dvBillType

            End If
            ' On an empty filtered view this assignment throws, and the Catch below handles it.
            lbBillType.SelectedIndex = 0
        Catch ex As Exception
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then Throw ex
        End Try
    End Sub
End Class

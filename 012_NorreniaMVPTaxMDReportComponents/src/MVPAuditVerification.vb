' A report parameter panel that loads the bill batches for the tax year chosen on its parent form
' and hands the picked batch to the report. On load it takes the year combo and the Oracle
' connection from the parent form and fills the batch list. Each change to the year combo refills
' that list. Picking a list entry sets the ready flag, and the Parameters getter then reads the
' year and the selected row into one shared ReportParameters object.
Option Strict Off 
Option Explicit On

Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient
Imports System.Windows.Forms

Public Class MVPAuditVerification
    Inherits UserControl
    Implements IMvpParameterComponent

    ' declarations
    Protected miTaxYear As Integer ' the current tax year
    Protected connect As OracleConnection
    Protected DTPropTypes As DataTable
    Private dateMin As Date, dateMax As Date
    Private strPayable As String
    Private strSelected As String
    Private bReady As Boolean = False
    Private rp As ReportParameters

    ' constructor
    Public Sub New()
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Protected WithEvents TaxYearCombo As System.Windows.Forms.ComboBox

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return False
    End Function

    Public Property Parameters As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then rp = New ReportParameters

            ' Empty or non-numeric combo text keeps the last valid tax year.
            Dim iYear As Integer
            ' A failed parse leaves miTaxYear unchanged, so the year from the last successful read
            ' is used.
            If Integer.TryParse(TaxYearCombo.Text, iYear) Then miTaxYear = iYear

            ' For year 2024 this gives 2024 * 100000 + 99999 = 202499999, which appears only in
            ' the Criteria text.
            Dim lDate As Long = CType(miTaxYear * 100000 + 99999, Long)

            rp("pTaxYear") = miTaxYear

            ' ComboGetId also sets strSelected, which the Criteria line below reads, so this call
            ' must come first. With no selection the batch id is 0 and strSelected keeps its old
            ' value.
            Dim batchid As Integer = ComboGetId(lbCodes)

            rp("pBatchId") = batchid
            ' For 2024 this gives "2023 Pay 2024".
            rp("PayableTaxYear", ReportParameters.Types.String) = String.Format("{0} Pay {1}", miTaxYear - 1, miTaxYear)
            rp("Criteria", ReportParameters.Types.String) = String.Format("EffectiveTaxYear = {0} ({1})  Batch {2}", miTaxYear, lDate, strSelected)

            Return rp
        End Get
        Set(value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        ' True only after a list entry is selected; a failed batch load resets it to False.
        Return bReady
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function


    Private Sub FillBillBatchList()

        Try
            If TaxYearCombo.Text.Length > 0 Then
                ' load bill batches
                Dim lookups As String
                ' Each row's DISPLAY text joins the batch id, creation date, bill-type description
                ' and record count. Batches flagged mOneBill = 'Y' are left out.
                lookups = "select mTaxBillBatchId as mBatchId, " & _
                    " ('Batch ' || mTaxBillBatchId || ' Created ' || mDateCreated  || ' ' || " & _
                    "( select distinct mDescr from T_SYSTYPE T where mSysTypeCategoryId = 9930 and T.mSysTypeId = BC.mBillType ) " & _
                    " || ' Bills = ' || mRecordCount ) as DISPLAY " & _
                    " from T_REPORTTAXBILLBATCHCONTROL BC where mTaxYear = :taxYear" & _
                    " and mOneBill <> 'Y' "
                Trace.WriteLine(String.Format("MVPparamExemptionChanges.FillExemptionCombo [{0}]", lookups))

                Dim da As New OracleDataAdapter(lookups, connect)
                ' The combo text is passed as a bound parameter rather than joined into the SQL
                ' text.
                da.SelectCommand.Parameters.AddWithValue("taxYear", TaxYearCombo.Text)
                Dim ds As New DataSet
                da.Fill(ds)
                ' The table is kept in a field because ComboGetId reads the selected row from the
                ' list's DataSource by index.
                DTPropTypes = ds.Tables(0)
                lbCodes.DataSource = DTPropTypes
                lbCodes.DisplayMember = "DISPLAY"
                labCount.Text = String.Format("There are {0} batches to choose from.", DTPropTypes.Rows.Count)
            End If
        Catch ex As Exception
            ' Errors are traced, and the list is emptied so no earlier batch stays selectable.
            Trace.WriteLine(String.Format("MVPTaxBillDemonstrator.BuildParameters ... {0}", ex.ToString))
            If DTPropTypes IsNot Nothing Then
                ' Clone copies the columns but no rows, so the list shows empty and the count
                ' reads 0.
                DTPropTypes = DTPropTypes.Clone()
                lbCodes.DataSource = DTPropTypes
                labCount.Text = String.Format("There are {0} batches to choose from.", DTPropTypes.Rows.Count)
            End If
            bReady = False
        End Try
    End Sub

    Private Function ComboGetId(ByVal cb As ListBox) As Integer
        Dim i As Integer = cb.SelectedIndex
        Dim dt As DataTable = cb.DataSource
        ' A SelectedIndex of -1, meaning nothing is picked, falls through and returns 0.
        If i >= 0 And i < dt.Rows.Count Then
            strSelected = dt.Rows(i).Item("DISPLAY")
            ' Oracle returns the unquoted alias mBatchId as MBATCHID.
            Return dt.Rows(i).Item("MBATCHID")
        Else
            Return 0
        End If
    End Function

    Private Sub MVPBillAndPropertyType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Late binding through CObj, allowed by Option Strict Off, requires the parent form to
            ' expose a cmbTaxYear member.
            TaxYearCombo = CObj(Me.ParentForm).cmbTaxYear
            TaxYearCombo.Enabled = True
        Catch
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" & vbCrLf & _
            "component on an incorrect form that does not have a tax year" & vbCrLf & _
            "combobox called cmbTaxYear.")
        End Try
        ' This call is outside the Try, so a parent form without FactoryCallback raises an error
        ' here.
        Dim rfs As IReportFactory = CObj(Me.ParentForm).FactoryCallback
        connect = rfs.DataConnection

        FillBillBatchList()
    End Sub

    ''' <summary>
    ''' Both events are handled, so picking a year from the drop-down can reload the list twice.
    ''' </summary>
    Private Sub TaxYearCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TaxYearCombo.TextChanged, TaxYearCombo.SelectedIndexChanged
        FillBillBatchList()
    End Sub

    Private Sub lbCodes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbCodes.SelectedIndexChanged
        bReady = (lbCodes.SelectedIndex >= 0)
    End Sub

End Class

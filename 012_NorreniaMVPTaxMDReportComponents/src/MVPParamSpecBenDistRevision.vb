' Collects parameters for a special benefit district revision report. On Load it fills the checked
' list with district names and fund profile IDs and checks every entry. It also fills the year
' combo with active calendar tax years, newest first, preselects the previous month and picks up
' the parent form's cmbTaxYear combo. The host calls ReturnsParameters, which rejects non-numeric
' year text, before reading Parameters. Parameters turns the checked items into an SQL IN list, a
' month number, a year, a criteria caption and a payable-tax-year caption.
#Region "Imports"

Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportLib


#End Region

Public Class MVPparamSpecBenDistRevision
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region "COMPILER EXPLAINED ENUM"
    ''' <summary>
    ''' Checked-list item: the list displays ToString, so Name is what the user sees, and getValue
    ''' gives the ID as text for GetInSet.
    ''' </summary>
    Public Class MVPDataItem
        Public Name As String
        Public Value As Integer
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function getValue() As String
            Return Value.ToString
        End Function
    End Class
#End Region

    'Manadtory Variable
    Protected TaxYearCombo As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Created on first read of Parameters and reused after that; the setter replaces it.
    ''' </summary>
    Dim rp As ReportParameters

    Private Sub MVPparamSpecBenDistRevision_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list must be filled before SelectAll runs, or nothing gets checked; this call sits
        ' outside the Try, so its failures skip the message below.
        getCheckBoxData()
        SelectAll(MvpsqlListbox1.CheckedListBox1)


        Try

            Dim ci2 As DateTime = DateTime.Now

            ' Late-bound: a parent form without cmbTaxYear or FactoryCallback throws here and
            ' lands in the Catch.
            TaxYearCombo = CType(Me.ParentForm, Object).cmbTaxYear
            Dim femgr As Object = CType(Me.ParentForm, Object).FactoryCallback
            Dim conn As OracleClient.OracleConnection = femgr.DataConnection
            Dim aSQL As String = "select distinct(mtaxyear) from t_calendar tc where meffStatus = 'A' ORDER BY mTaxYear DESC"
            Dim Adp As New OracleClient.OracleDataAdapter(aSQL, conn)
            Dim ds As New DataSet

            Adp.Fill(ds)
            cmbYear.BeginUpdate()
            Dim DT1 As Data.DataTable = ds.Tables(0)
            For Each row As Data.DataRow In DT1.Rows
                cmbYear.Items.Add(row.Item(0))
            Next
            cmbYear.EndUpdate()
            ' Because of the descending order, index 0 is the newest year; with no rows this
            ' assignment throws and is caught below.
            cmbYear.SelectedIndex = 0

            ' Selects the previous month by position: in March (3) index 1, the second item; in
            ' January the twelfth item, at index 11.
            If ci2.Month > 1 Then
                MonthCB.Text = MonthCB.Items.Item(ci2.Month - 2)
            Else
                MonthCB.Text = MonthCB.Items.Item(11)
            End If
        Catch ex As Exception
            MsgBox("Unable to load the tax year list: " & ex.Message & vbCrLf & vbCrLf & _
                    "It appears you may have placed the MVPparamFindScreenResults.vb" & vbCrLf & _
                    "component on an incorrect form that does not have a tax year" & vbCrLf & _
                    "combobox called cmbTaxYear.")
            ' Otherwise the error is swallowed and the control stays open with whatever was
            ' loaded.
            If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then Throw ex
        End Try

    End Sub

    Private Sub SelectAll(ByVal ControlType As Object)
        Dim i As Integer
        For i = 0 To ControlType.Items.Count - 1
            ControlType.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub ClearAll(ByVal ControlType As Object)
        Dim i As Integer
        For i = 0 To ControlType.Items.Count - 1
            ControlType.SetItemChecked(i, False)
        Next
    End Sub


    Private Sub SelectAllAdjustType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllAdjustType.Click
        SelectAll(MvpsqlListbox1.CheckedListBox1)
    End Sub

    Private Sub ClearAllAdjustType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllAdjustType.Click
        ClearAll(MvpsqlListbox1.CheckedListBox1)
    End Sub

    Private Sub MonthCB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MonthCB.Leave
        ' Blank text is reset to the first item, so leaving the combo blank still gives a listed
        ' month.
        If Len(Trim(MonthCB.Text)) <= 0 Then
            MsgBox("The month cannot be blank. Please select a value from the drop down list. ", MsgBoxStyle.Critical, "MONTH ERROR")
            MonthCB.SelectedIndex = 0

        End If
    End Sub

    Public Sub getCheckBoxData()
        Dim femgr As IReportFactory = CType(Me.ParentForm, Object).FactoryCallback
        Dim conn As OracleClient.OracleConnection = femgr.DataConnection
        ' Joins tax set details to fund profiles on profile ID, keeping only active rows of both
        ' whose end effective date and end tax year match the literals below, with the given bill
        ' type and four fund IDs, sorted by name.
        Dim aSQL As String = " select tsd.mlongname, fp.mfundprofileid " & _
                " from t_taxsetdetails tsd, t_fundprofile fp " & _
                " where tsd.mendeffdate between    " & _
                " TO_DATE('12/31/9999 00:00:00', 'MM/DD/YYYY HH24:MI:SS')   " & _
                " and TO_DATE('12/31/9999 23:59:59', 'MM/DD/YYYY HH24:MI:SS') " & _
                " and tsd.mendtaxyear = 999999999 " & _
                " and tsd.meffstatus = 'A' " & _
                " and tsd.mbilltype = 15604 " & _
                " and fp.mfundprofileid = tsd.mfundprofileid " & _
                " and fp.mendtaxyear = 999999999 " & _
                " and fp.mendeffdate between   " & _
                " TO_DATE('12/31/9999 00:00:00', 'MM/DD/YYYY HH24:MI:SS')  " & _
                " and TO_DATE('12/31/9999 23:59:59', 'MM/DD/YYYY HH24:MI:SS') " & _
                " and fp.meffstatus = 'A' " & _
                " and fp.mfundid in (9103,9146,9144,9145) order by tsd.mlongname"

        Dim tbl As New DataTable
        Dim adp As New OracleClient.OracleDataAdapter(aSQL, conn)
        adp.Fill(tbl)
        Dim row As DataRow
        Dim x As MVPDataItem

        MvpsqlListbox1.CheckedListBox1.BeginUpdate()

        For Each row In tbl.Rows
            x = New MVPDataItem
            x.Name = CStr(row.Item(0))
            ' CStr and CInt throw on a null column, which aborts Load before the year list is
            ' filled.
            x.Value = CInt(row.Item(1))
            MvpsqlListbox1.CheckedListBox1.Items.Add(x)
        Next

        MvpsqlListbox1.CheckedListBox1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Builds the IN list for the query: checked IDs 12 and 40 give "(12,40)"; with nothing checked
    ''' it returns "(NULL)", which keeps the SQL valid and matches no rows.
    ''' </summary>
    Public Function GetInSet() As String
        Dim s As String
        s = "("
        Dim firstOne As Boolean = True
        Dim DI As MVPDataItem
        For Each DI In MvpsqlListbox1.CheckedListBox1.CheckedItems
            If Not firstOne Then s &= ","
            firstOne = False
            s &= DI.getValue
        Next
        s &= ")"
        If firstOne Then s = "(NULL)"
        Return s
    End Function
    ''' <summary>
    ''' Names are trimmed and joined by commas with no space, then ", " is appended: "A" and "B"
    ''' give "A,B, "; nothing checked gives "None, ".
    ''' </summary>
    Public Function GetSPCriteria() As String
        Dim s As String = ""
        Dim firstOne As Boolean = True
        Dim DI As MVPDataItem
        For Each DI In MvpsqlListbox1.CheckedListBox1.CheckedItems
            If Not firstOne Then s &= ","
            firstOne = False
            s &= Trim(DI.ToString)
        Next
        s &= ", "
        If firstOne Then s = "None, "
        Return s
    End Function

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return False
    End Function

    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Implicit String-to-Integer conversion throws if the year text is not numeric;
            ' cmbYear allows typing; ReturnsParameters refuses such text before the host reads this.
            Dim taxyear As Integer = cmbYear.Text.ToString
            Dim checkMonth, checkMonthDays As Integer
            ' The month number is the item's position plus one; text not in the list gives 0, and
            ' DaysInMonth throws for it.
            checkMonth = MonthCB.Items.IndexOf(MonthCB.Text) + 1
            checkMonthDays = Date.DaysInMonth(taxyear, checkMonth)

            If rp Is Nothing Then rp = New ReportParameters
            Dim CriteriaStr As String
            CriteriaStr = "Special Benefit Districts: " & GetSPCriteria()
            rp("pSpDist") = GetInSet()
            rp("pMonth") = MonthCB.Items.IndexOf(MonthCB.Text) + 1
            rp("pCalYear") = CLng(taxyear)
            CriteriaStr &= " Month: " & MonthCB.Text
            rp("Criteria", ReportParameters.Types.[String]) = CriteriaStr
            ' Reads the host's tax year combo, not cmbYear, and ReturnsParameters does not check
            ' it; text 10 gives "9 Pay 10", and non-numeric text makes CLng throw.
            rp("PayableTaxYear", ReportParameters.Types.[String]) = (CLng(TaxYearCombo.Text) - 1).ToString & " Pay " & TaxYearCombo.Text
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        ' Typed text that is no number keeps the form open, as the year is read as a number.
        If Not IsNumeric(cmbYear.Text) Then
            MsgBox("Please select a year from the list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function
End Class

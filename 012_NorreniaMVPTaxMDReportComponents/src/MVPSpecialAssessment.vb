' Picker control for special assessments. When the control loads, it reads the latest tax billing
' year and a list of tax set details from Oracle, and shows the details in ListBox1. Four buttons
' move items between ListBox1 and ListBox2. Reading Parameters turns ListBox2 into three report
' values: a parenthesized ID list, a criteria text and a "year pay year" label. The bReady flag is
' recomputed after every move, and ReturnsParameters uses it to tell the caller whether ListBox2
' holds anything. The connection comes from the parent form, so the control must be on such a form
' when it loads.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib


''' <summary>
''' Two-list picker whose right list (ListBox2) holds the chosen items. Loading fills the left
''' list (ListBox1), and the user moves the chosen items right.
''' </summary>
Public Class MVPSpecialAssessment
    Implements IMvpParameterComponent
    ''' <summary>
    ''' ToString returns Name, so the list boxes display Name, while Value carries the ID that ends
    ''' up in p_strSAGList.
    ''' </summary>
    Public Class MVPDataItem
        Public Name As String
        Public Value As Integer
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
    Protected TaxYearCombo As System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return False
    End Function
    ''' <summary>
    ''' Created on the first read if empty. A value assigned through Set is reused, and each Get
    ''' writes its keys into that same object.
    ''' </summary>
    Private rp As Norrenia.MVPTax.MD.ReportLib.ReportParameters
    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Dim strSAGList As String = ""
            Dim strCriteria As String = ""
            If rp Is Nothing Then rp = New Norrenia.MVPTax.MD.ReportLib.ReportParameters
            ' ListBox2 is sorted, so IDs follow the display text order. For example, IDs 12
            ' and 40 give "(12,40)" and a criteria text of the two names joined by ", ". With
            ' ListBox2 empty, p_strSAGList and Criteria are set to "".
            If ListBox2.Items.Count > 0 Then
                strSAGList = "(" & ListBox2.Items(0).Value
                strCriteria = ListBox2.Items(0).ToString()
                For i As Integer = 1 To ListBox2.Items.Count - 1
                    strSAGList = strSAGList & "," & ListBox2.Items(i).Value
                    strCriteria = strCriteria + ", " + ListBox2.Items(i).ToString()
                Next
                strSAGList = strSAGList & ")"
            End If
            rp("p_strSAGList") = strSAGList
            rp("Criteria", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.System) = strCriteria
            ' For example, a taxYear of 100 gives "99 pay 100". Before the control has loaded,
            ' taxYear is 0, which gives "-1 pay 0".
            rp("PayableTaxYear", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.System) = _
               (taxYear - 1).ToString() & " pay " & taxYear.ToString()
            Return rp
        End Get
        Set(ByVal value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        ' Calling this has a visible side effect: when ListBox2 is empty, the user sees a message
        ' box before False is returned.
        If Not bReady Then MsgBox("You must select at least one item.")
        Return bReady
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    ''' <summary>
    ''' Set only by fillListBox; read by the Parameters getter.
    ''' </summary>
    Private taxYear As Integer
    Private Sub fillListBox()
        ' ParentForm is late-bound through CObj, so FactoryCallback is looked up at run time, and
        ' the parent form must expose it.
        Dim factory As IReportFactory = CObj(ParentForm).FactoryCallback
        Dim cnn As OracleConnection = factory.DataConnection

        Dim tblData As DataTable
        Dim dr As DataRow
        Dim daData As OracleDataAdapter
        Dim di As MVPDataItem
        Dim sql As String = "select max(tc.taxbillingyear) as taxYear" & _
                            " from t_controltable tc"

        Dim OraDa As OracleDataAdapter
        Dim dt As New DataTable
        OraDa = New OracleDataAdapter(sql, cnn)
        OraDa.Fill(dt)
        If dt.Rows.Count <> 1 Then
            taxYear = 9999
        End If
        ' The year is taken from the first row of the MAX query.
        taxYear = dt.Rows(0).Item("taxYear")

        Dim previousTaxYear As String = (taxYear - 1).ToString()
        Dim currentTaxYear As String = taxYear.ToString()

        ' Returns the bill type, the long name, the system type description (an empty string when
        ' no T_SYSTYPE row matches) and the detail ID. The loop below reads these columns by
        ' position 1, 2 and 3.
        Dim strSQL As String = String.Format("SELECT T.mBillType, T.mLongName, " + _
                    "COALESCE((SELECT MDESCR FROM T_SYSTYPE WHERE mSysTypeID = T.mBillType), ''), " + _
                    "T.mTaxSetDetailsID FROM T_TaxSetDetails T, " + _
                    "T_FundProfile F WHERE T.mFileIndicator = 'F' AND F.Mfundtype = 100 AND " + _
                    "T.mfundprofileID = F.mFundprofileID AND T.mEndTaxYear = 999999999 AND " + _
                    "F.mEndTaxYear = 999999999", previousTaxYear, currentTaxYear)

        tblData = New DataTable
        daData = New OracleDataAdapter(strSQL, cnn)
        daData.Fill(tblData)

        ListBox1.BeginUpdate()
        For Each dr In tblData.Rows
            di = New MVPDataItem
            ' The display text is description, " - ", then long name. The ID goes in Value for the
            ' parameter list.
            di.Name = dr(2) & " - " & dr(1)
            di.Value = dr(3)
            ListBox1.Items.Add(di)
        Next
        ListBox1.EndUpdate()

    End Sub
    ''' <summary>
    ''' True only while ListBox2 has at least one item. Every move handler recomputes it.
    ''' </summary>
    Private bReady As Boolean = False
    Private Sub MoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        Dim di As New MVPDataItem
        ListBox1.BeginUpdate()
        Dim i As Integer
        ' Removing an item shrinks SelectedItems, so the loop walks backward. With 3 selected
        ' items it visits 2, 1, 0, and the indexes not yet visited stay valid.
        For i = ListBox1.SelectedItems.Count - 1 To 0 Step -1
            di = CType(ListBox1.SelectedItems(i), MVPDataItem)
            ListBox2.Items.Add(di)
            ListBox1.Items.Remove(di)
        Next
        ListBox1.EndUpdate()
        bReady = ListBox2.Items.Count > 0
    End Sub
    Private Sub MoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        Dim di As New MVPDataItem
        ListBox1.BeginUpdate()
        ListBox2.BeginUpdate()
        Dim i As Integer
        ' Walks backward for the same reason as MoveRight_Click, here removing from ListBox2.
        For i = ListBox2.SelectedItems.Count - 1 To 0 Step -1
            di = CType(ListBox2.SelectedItems(i), MVPDataItem)
            ListBox1.Items.Add(di)
            ListBox2.Items.Remove(di)
        Next
        ListBox2.EndUpdate()
        ListBox1.EndUpdate()
        bReady = ListBox2.Items.Count > 0
    End Sub

    Private Sub AllRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRightAll.Click
        ' Every item from ListBox1 is copied over before Clear empties ListBox1.
        ListBox2.Items.AddRange(ListBox1.Items)
        ListBox1.Items.Clear()
        ListBox1.Refresh()
        ListBox2.Refresh()
        bReady = ListBox2.Items.Count > 0
    End Sub

    Private Sub AllLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftAll.Click
        ListBox1.Items.AddRange(ListBox2.Items)
        ListBox2.Items.Clear()
        ListBox1.Refresh()
        ListBox2.Refresh()
        bReady = ListBox2.Items.Count > 0
    End Sub


    ''' <summary>
    ''' Loading the control fills ListBox1 and sets taxYear, once per Load event.
    ''' </summary>
    Private Sub MVPParamPerlImpCombinedTotal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fillListBox()
    End Sub
End Class

' Loads interface-control records for the latest tax billing year into a left list, lets the user
' move them to a right list, and reports the chosen ones as report parameters. On Load,
' fillListBox reads the year and the records through the parent form's report factory connection.
' The four buttons then move MVPDataItem objects between ListBox1 and ListBox2. The Parameters
' getter reads ListBox2 and taxYear, so it relies on Load having set taxYear first.
Imports System.Data.OracleClient
Public Class MVPParamPerlImpCombinedTotal
    Inherits System.Windows.Forms.UserControl

    Implements IMvpParameterComponent

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

    Protected TaxYearCombo As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' One selectable record: Name holds the interface control id and Value its change timestamp,
    ''' and ToString supplies the text both list boxes show and the Criteria string joins.
    ''' </summary>
    Public Class MVPDataItem
        Public Name As String
        Public Value As Date


        Public Sub New()

        End Sub

        Public Overrides Function ToString() As String
            Return "Edit Totals Report -- " & Me.Value.ToShortDateString & " " & Me.Value.ToShortTimeString
        End Function
    End Class
    Private rp As ReportLib.ReportParameters
    ''' <summary>
    ''' Set by fillListBox from the control table; until Load runs it stays 0, which would give a
    ''' PayableTaxYear of "-1 pay 0".
    ''' </summary>
    Dim taxYear As Integer
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    ''' <summary>
    ''' This function returns the sql to be executed based on the user input.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return False
    End Function

    Public Property Parameters() As MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get

            Dim ids As String = ""
            Dim criteriaStr As String = ""


            If IsNothing(Me.rp) Then
                Me.rp = New ReportLib.ReportParameters
            End If

            ' With no chosen loads, plistOfICID and Criteria are "". With ids 101 and
            ' 205 chosen, plistOfICID is "(101,205)". Name is read late-bound, so every item must
            ' be an MVPDataItem.
            If ListBox2.Items.Count > 0 Then
                ids = "(" & ListBox2.Items(0).Name
                criteriaStr = ListBox2.Items(0).ToString
                Dim i As Integer
                For i = 1 To ListBox2.Items.Count - 1
                    ids = ids & "," & ListBox2.Items(i).Name
                    criteriaStr &= ", " & ListBox2.Items(i).ToString
                Next
                ids = ids + ")"
            End If
            Me.rp.Item("plistOfICID") = ids

            Me.rp.Item("Criteria", ReportLib.ReportParameters.Types.StringType) = criteriaStr
            ' With taxYear 2024 this yields "2023 pay 2024".
            Me.rp.Item("PayableTaxYear", ReportLib.ReportParameters.Types.StringType) = (taxYear - 1).ToString + " pay " + taxYear.ToString

            Return Me.rp
        End Get
        Set(ByVal value As MVPTax.MD.ReportLib.ReportParameters)
            Me.rp = value
        End Set
    End Property

    ''' <summary>
    ''' This UserControl returns paramters
    ''' </summary>
    ''' <returns></returns>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    ''' <summary>
    ''' This UserControl does not return a SQL string.
    ''' </summary>
    ''' <returns></returns>
    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub fillListBox()
        ' The parent form is reached late-bound, so it must expose a FactoryCallback member that
        ' casts to IReportFactory, or this line throws at run time.
        Dim factory As ReportLib.IReportFactory = CType(CType(Me.ParentForm, Object).FactoryCallback, ReportLib.IReportFactory)
        Dim oraConn As OracleConnection = factory.DataConnection
        Dim taxYearSQL As String = "select max(tc.taxbillingyear) as taxYear from t_controltable tc"
        Dim taxLyDT As New DataTable
        Dim taxYearDA As OracleDataAdapter = New OracleDataAdapter(taxYearSQL, oraConn)
        taxYearDA.Fill(taxLyDT)

        'Check if there is only one row retrieved    
        If taxLyDT.Rows.Count <> 1 Then
            taxYear = 9999
        End If

        taxYear = taxLyDT.Rows(0)("taxYear")

        'Format the fromYear  and toyear strings 
        Dim fromYear, toYear As String
        ' The window runs from July 1 of the prior year to June 30 of taxYear. With taxYear 2024,
        ' files dated 07/1/2023 through 06/30/2024 are loaded, newest file date first. Only R0150D
        ' records with status A and an end date on or after 12/30/9999 are kept.
        fromYear = (taxYear - 1).ToString
        toYear = taxYear.ToString

        Dim sqlStr As String = String.Format( _
        " select ic.minterfacecontrolid, ic.mchangetimestamp" + _
        " from t_interfacecontrol ic" + _
        " where ic.mfiledate >=" + _
        " To_Date('07/1/{0}','mm/dd/yyyy')" + _
        "    and ic.mfiledate <= to_date('06/30/{1}','mm/dd/yyyy')" + _
        "    and ic.minterfacetype = 'R0150D'" + _
        "     and ic.meffstatus ='A'" + _
        "    and ic.mendeffdate>= to_date('12/30/9999','mm/dd/yyyy')" + _
        "  order by  ic.mfiledate desc", fromYear, toYear)

        Dim ICDt As New DataTable
        Dim taxYearDA1 As OracleDataAdapter = New OracleDataAdapter(sqlStr, oraConn)
        taxYearDA1.Fill(ICDt)

        Me.ListBox1.BeginUpdate()

        Dim row As DataRow
        For Each row In ICDt.Rows

            Dim item As MVPDataItem = New MVPDataItem
            ' Column 0 (the id) becomes Name and column 1 (the timestamp) becomes Value, so the
            ' timestamp must convert to Date.
            item.Name = row.Item(0)
            item.Value = row.Item(1)
            ListBox1.Items.Add(item)

        Next

        Me.ListBox1.EndUpdate()

    End Sub

    Private Sub MoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim item As New MVPDataItem
        Me.ListBox1.BeginUpdate()
        Dim numItems As Integer = Me.ListBox1.SelectedItems.Count - 1
        Dim i As Integer
        ' Walks the selection from the last index down, so removing an item never shifts the
        ' positions of the selected items still to be moved.
        For i = numItems To 0 Step -1
            item = CType(Me.ListBox1.SelectedItems(i), MVPDataItem)
            Me.ListBox2.Items.Add(item)
            Me.ListBox1.Items.Remove(item)
        Next
        Me.ListBox1.EndUpdate()
    End Sub

    Private Sub MoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim item As MVPDataItem = New MVPDataItem
        Me.ListBox2.BeginUpdate()
        Dim numItems As Integer = Me.ListBox2.SelectedItems.Count - 1
        Dim i As Integer
        For i = numItems To 0 Step -1
            item = CType(Me.ListBox2.SelectedItems(i), MVPDataItem)
            Me.ListBox1.Items.Add(item)
            Me.ListBox2.Items.Remove(item)
        Next
        Me.ListBox2.EndUpdate()
    End Sub

    Private Sub AllRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' AddRange copies every item of ListBox1 before Clear empties it, so this order matters:
        ' clearing first would leave nothing to move.
        Me.ListBox2.Items.AddRange(Me.ListBox1.Items)
        Me.ListBox1.Items.Clear()
    End Sub

    Private Sub AllLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.ListBox1.Items.AddRange(Me.ListBox2.Items)
        Me.ListBox2.Items.Clear()
    End Sub

    Private Sub MVPParamPerlImpCombinedTotal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list is filled on Load, when ParentForm, which fillListBox needs for its connection,
        ' is set.
        fillListBox()
    End Sub
End Class

' A two-list picker control: the host calls SQL to fill ListBox1 with items built from an Oracle
' query's rows, and four button handlers move the selected items, or all of them, between ListBox1
' and ListBox2. Each item keeps the first column as its displayed text and the second as an
' integer Value. The control implements the parameter-component interface but reports that it
' supplies neither parameters nor SQL.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPChooseSQLSet
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region
    ''' <summary>
    ''' ToString returns Name, so the list boxes show the first query column while Value rides along
    ''' with the item.
    ''' </summary>
    Public Class MVPDataItem
        Public Name As String
        Public Value As Integer
        Public Overrides Function ToString() As String

            Return Name

        End Function
    End Class
    Public Sub SQL(ByVal SQLText As String, ByVal ConnectionString As String)

        Dim dt As DataTable = New DataTable
        Dim da As OracleDataAdapter
        Dim dr As DataRow
        Dim MVPDataItm As MVPDataItem
        da = New OracleDataAdapter(SQLText, ConnectionString)
        ' Rows are appended to whatever ListBox1 already holds and nothing is cleared, so calling
        ' SQL twice adds the rows twice.
        da.Fill(dt)

        ListBox1.BeginUpdate()

        For Each dr In dt.Rows

            MVPDataItm = New MVPDataItem
            ' Both columns go through implicit conversion, so a DBNull or non-numeric second
            ' column throws when it is assigned to the Integer Value.
            MVPDataItm.Name = dr(0)
            MVPDataItm.Value = dr(1)
            ListBox1.Items.Add(MVPDataItm)

        Next

        ListBox1.EndUpdate()

    End Sub

    Private Sub MoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim MVPDataItm As MVPDataItem
        Dim i As Integer

        ListBox1.BeginUpdate()

        ' The loop walks backwards because each Remove shrinks SelectedItems. With three items
        ' selected, i runs 2, 1, 0, and the lower indexes stay valid after each removal.
        For i = ListBox1.SelectedItems.Count - 1 To 0 Step -1

            MVPDataItm = ListBox1.SelectedItems(i)
            ListBox2.Items.Add(MVPDataItm)
            ListBox1.Items.Remove(MVPDataItm)

        Next

        ListBox1.EndUpdate()

    End Sub

    Private Sub MoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim MVPDataItm As MVPDataItem
        Dim i As Integer

        ListBox2.BeginUpdate()

        For i = ListBox2.SelectedItems.Count - 1 To 0 Step -1

            MVPDataItm = ListBox2.SelectedItems(i)
            ListBox1.Items.Add(MVPDataItm)
            ListBox2.Items.Remove(MVPDataItm)

        Next

        ListBox2.EndUpdate()


    End Sub

    Private Sub AllRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' AddRange copies every item in order before Clear empties the source box.
        ListBox2.Items.AddRange(ListBox1.Items)
        ListBox1.Items.Clear()

    End Sub

    Private Sub AllLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ListBox1.Items.AddRange(ListBox2.Items)
        ListBox2.Items.Clear()

    End Sub

    Public Property LeftBoxWidth() As Integer
        Get

            Return ListBox1.Width

        End Get
        Set(ByVal Value As Integer)
            ListBox1.Width = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for Parameters; it stays Nothing until the getter creates an empty
    ''' ReportParameters or the setter assigns one.
    ''' </summary>
    Dim rp As ReportParameters
    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' The three interface answers below say there is no parameter or SQL output: ReturnsParameters
    ''' and ReturnsSql are False and GetSql returns an empty string.
    ''' </summary>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters

        Return False

    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql

        Return ""

    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql

        Return False

    End Function

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase

        Return Me

    End Function

End Class

' Fills a checked list box from the first column of an SQL query run on an Oracle connection, then
' returns the checked entries as a list or as a quoted, comma-separated set in parentheses. SQL
' must run before GetList or GetInSet have anything to return. Parameters creates an empty
' ReportParameters on first read. For the report interface, the control reports that it supplies
' SQL and no parameters, and GetSql returns Nothing.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPSQLListbox
    Implements IMvpParameterComponent

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only column 0 of each row is added. Rows are appended to what is already listed, so calling
    ''' this twice lists the rows twice.
    ''' </summary>
    Public Sub SQL(ByVal SQLText As String, ByVal MyConnection As OracleConnection)
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim da As OracleDataAdapter
        da = New OracleDataAdapter(SQLText, MyConnection)
        da.Fill(dt)
        CheckedListBox1.BeginUpdate()
        For Each dr In dt.Rows
            CheckedListBox1.Items.Add(dr(0))
        Next
        CheckedListBox1.EndUpdate()
    End Sub

    Public Function GetList() As System.Collections.ArrayList
        Dim ss As String
        Dim prefab As New System.Collections.ArrayList
        ' Each checked item is assigned to a String, so every checked item must convert to String.
        For Each ss In CheckedListBox1.CheckedItems
            prefab.Add(ss)
        Next
        Return prefab
    End Function
    ''' <summary>
    ''' Example: checking O'Neil and Ames gives "('O''Neil','Ames')". With nothing checked, the
    ''' result is "()".
    ''' </summary>
    Public Function GetInSet() As String
        Dim ss As String
        Dim prefab As String
        prefab = "("
        Dim inFirst As Boolean = True
        For Each ss In CheckedListBox1.CheckedItems
            If Not inFirst Then
                prefab = prefab & ","
            End If
            inFirst = False
            ' Doubling each single quote keeps an embedded quote from ending the SQL literal
            ' early.
            prefab = prefab & "'" & ss.Replace("'", "''") & "'"
        Next
        prefab = prefab & ")"
        Return prefab
    End Function
    Private rp As Norrenia.MVPTax.MD.ReportLib.ReportParameters
    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then rp = New Norrenia.MVPTax.MD.ReportLib.ReportParameters
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return False
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return True
    End Function

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
End Class

' A user control that gathers a tax year, an optional property number, an optional owner name and
' a sort order for a valuation report. On load it reads the distinct active tax years through the
' host form's data connection and lists them newest first. Property numbers are run through a
' Masker format when the box loses focus and again when Parameters is read, and the masked text is
' written back into the box. ReturnsParameters refuses a year that is not a whole number before
' Parameters converts it.
Imports System.Data.OracleClient
Imports System.Windows.Forms

Public Class MVPValuationListing
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    ''' <summary>
    ''' Last masked property number, shared by the LostFocus handler and Parameters.
    ''' </summary>
    Dim strProperty As String = ""
    ''' <summary>
    ''' Sort order sent as p_intSortOrder: rbOwner sets 0, RadioButton2 sets 1; it starts at 0.
    ''' </summary>
    Dim intSortType As Integer = 0
    Private rp As MVPTax.MD.ReportLib.ReportParameters

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Applies the "####A-###A" mask through Masker and upper-cases the result; being ByRef, it
    ''' also overwrites a variable passed in, though a trimmed expression like txtProperty.Text.Trim
    ''' is passed as a temporary.
    ''' </summary>
    Function processPropertyMask(ByRef sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
        Dim oMask As New Masker
        Dim sPropertyFormat As String

        sPropertyFormat = "####A-###A"
        sPropertyNumber = oMask.maskString(sPropertyFormat, sPropertyNumber, True, 0, "").ToUpper
        oMask = Nothing
        processPropertyMask = sPropertyNumber
    End Function

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        ' Returns Nothing; ReturnsSql is False, so parameters carry the report.
        Return Nothing
    End Function

    Public Property Parameters() As MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Dim taxyear As Integer
            'Set report parameters
            If rp Is Nothing Then rp = New MVPTax.MD.ReportLib.ReportParameters
            rp("p_intSortOrder") = intSortType
            ' Masks the trimmed text again so a value typed without leaving the box is still
            ' formatted; blank text becomes "".
            If txtProperty.Text.Trim.Length > 0 Then strProperty = processPropertyMask(txtProperty.Text.Trim) Else strProperty = ""
            txtProperty.Text = strProperty
            ' Repaints at once so the masked value shows while the report is being set up.
            txtProperty.Refresh()
            Me.Refresh()
            rp("p_strProperty") = strProperty
            rp("p_strOwner") = txtOwner.Text.Trim
            ' The combo can be typed into, and empty or non-numeric text makes Convert.ToInt32
            ' throw; ReturnsParameters refuses such text before the host reads this.
            taxyear = Convert.ToInt32(cmbYear.Text)
            rp("p_intTaxYear") = taxyear
            ' txtProperty.Text here is already the masked value written back above.
            rp("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.Formula) = "Tax Year = " & cmbYear.Text & ", Property = " & txtProperty.Text & ", Owner = " & txtOwner.Text.Trim        ' user could add themselves
            Dim PayableTaxYearString As String, PayableTaxYear As Integer = taxyear - 1
            ' The "0000" format keeps four digits: 2020 gives "2019 Pay 2020".
            PayableTaxYearString = PayableTaxYear.ToString("0000") & " Pay " & taxyear.ToString("0000")
            rp("PayableTaxYear", MVPTax.MD.ReportLib.ReportParameters.Types.Formula) = PayableTaxYearString

            Return rp
        End Get
        Set(ByVal Value As MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        ' Map parameters and set report sort order
        ' Typed text that is no whole year keeps the form open, as the year is read as a number.
        Dim iYear As Integer
        ' TryParse rejects empty and non-numeric text, which would make Convert.ToInt32 in
        ' Parameters throw.
        If Not Integer.TryParse(cmbYear.Text, iYear) Then
            MsgBox("Please select a tax year from the list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        '  return nothing for parameter-based report
        Return False
    End Function

    Private Sub rbOwner_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOwner.CheckedChanged
        intSortType = 0
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        intSortType = 1
    End Sub

    Private Sub MVPValuationListing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oAdapter As OracleDataAdapter
        Dim oConn As OracleConnection
        Dim oDS As DataSet
        Dim strSQL As String
        Dim rRow As DataRow
        Dim tTable As DataTable


        ' Late-bound FactoryCallback on the host form supplies the database connection.
        Dim factory As MVPTax.MD.ReportLib.IReportFactory = CObj(Me.ParentForm).FactoryCallback
        oConn = factory.DataConnection

        ' get tax years to populate drop down
        strSQL = "select distinct(mtaxyear) from t_calendar tc where meffStatus = 'A' ORDER BY mTaxYear DESC"
        oAdapter = New OracleDataAdapter(strSQL, oConn)
        oDS = New DataSet
        ' Fill opens a closed connection itself and closes it again afterwards.
        oAdapter.Fill(oDS)

        With cmbYear
            ' BeginUpdate and EndUpdate stop a repaint after every added year.
            .BeginUpdate()
            tTable = oDS.Tables(0)
            For Each rRow In tTable.Rows
                .Items.Add(rRow.Item(0))
            Next
            .EndUpdate()
            ' Selects the newest year; if the query returned no rows, this index is out of range
            ' and throws.
            .SelectedIndex = 0
        End With


    End Sub

    Private Sub txtProperty_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProperty.LostFocus
        ' Only non-empty text is masked; an empty box keeps the previous strProperty until
        ' Parameters resets it.
        If txtProperty.Text.Length > 0 Then
            strProperty = processPropertyMask(txtProperty.Text.Trim)
            txtProperty.Text = strProperty
        End If
    End Sub
End Class

' A user control that gathers parameters for an adjustment detail report: the date range type and
' dates, the property type, an optional property number, and a multi-select list of adjustment
' types. On load it hides the parent form's tax year combo, fills the property type combo, and
' fills the adjustment list from an Oracle query over the parent form's connection. The Parameters
' getter reads the controls on every call and writes named values plus a readable Criteria string
' into one ReportParameters object. Selected adjustment descriptions are turned back into IDs
' through the keyed DataSet table. GetSql returns an empty string and ReturnsSql is False, so the
' control supplies parameters only.
Imports System.Data
Imports System.Data.OracleClient


Public Class MVPParamAdjustmentDetail
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent


    ''' <summary>
    ''' Created lazily by the Parameters getter, or replaced through the setter; each get overwrites
    ''' its keys in the same instance.
    ''' </summary>
    Private mRP As Norrenia.MVPTax.MD.ReportLib.ReportParameters
    Protected cboTaxYearCombo As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Holds the "SysType" table keyed on Description, filled by loadAdjustmentTypes and read by
    ''' the Parameters getter to turn list text into IDs.
    ''' </summary>
    Private mDataSet As DataSet
    Private strProperty As String = ""
    ''' <summary>
    ''' The mask used by processPropertyMask, reassigned whenever the property type changes; the
    ''' initial value matches the one used for Real and All.
    ''' </summary>
    Private strPropertyNoMask As String = "####A-###A"

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

    Private Sub MVPParamAdjustmentDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Late-bound access to the parent form's cmbTaxYear; if the parent lacks that member,
            ' the message box appears and loading still continues below.
            cboTaxYearCombo = CObj(Me.ParentForm).cmbTaxYear
            cboTaxYearCombo.Enabled = False
            cboTaxYearCombo.Visible = False
        Catch
            MsgBox("It appears you have placed the MVPParamAdjustmentDetail.vb" & vbCrLf & _
                    "component on an incorrect form that does not have a tax year" & vbCrLf & _
                    "combobox called cmbTaxYear.")
        End Try
        ' Setting SelectedIndex to 0 inside loadPropertyTypes raises SelectedIndexChanged with
        ' "All", which disables the property number box from the start.
        loadPropertyTypes()
        loadAdjustmentTypes()
    End Sub

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If mRP Is Nothing Then mRP = New Norrenia.MVPTax.MD.ReportLib.ReportParameters
            Try
                Dim description As String = ""
                Dim adjs As String = ""

                'Dates
                If optEffectiveDate.Checked Then
                    mRP("pDateRangeType") = "Effective"
                    description = "Effective Date between "
                ElseIf optPaymentDate.Checked Then
                    mRP("pDateRangeType") = "Payment"
                    description = "Payment Date between "
                Else
                    mRP("pDateRangeType") = "Adjustment"
                    description = "Adjustment Date between "
                End If
                ' Stored as short date strings in the current culture, and the Criteria text below
                ' reuses these same strings.
                mRP("pBegDate") = dtpBegDate.Value.ToShortDateString
                mRP("pEndDate") = dtpEndDate.Value.ToShortDateString

                'Property Type
                mRP("pPropertyType") = cboPropertyType.Text

                'Property Numbers
                If txtPropertyNumber.Enabled Then
                    ' An enabled but blank box is sent as the "All" sentinel, the same value used
                    ' when the box is disabled.
                    mRP("pPropertyNums") = IIf(txtPropertyNumber.Text.Trim.Length > 0, txtPropertyNumber.Text, "All")
                Else
                    mRP("pPropertyNums") = "All"
                End If
                ' Criteria is built in two passes: this prefix ends with "Adjustment(s) Selected:
                ' " and the adjustment descriptions are appended further down.
                mRP("Criteria", ReportLib.ReportParameters.Types.STRING) = "Report Parameters: " & description & mRP("pBegDate") & " and " & mRP("pEndDate") & ", Property Type equals " & cboPropertyType.Text & IIf(txtPropertyNumber.Text.Trim.Length > 0, ", Property Number equals " & txtPropertyNumber.Text, "") & ", Adjustment(s) Selected: "

                ' Adjustments
                Dim rows As DataRowCollection
                Dim item As Object
                Dim row As DataRow
                ' Index 0 is "All", and the click handler keeps it as the only selection when
                ' chosen. An empty selection is treated the same as "All".
                If lstAdjustmentTypes.SelectedIndices.Count = 0 OrElse lstAdjustmentTypes.SelectedIndices(0) = 0 Then
                    adjs = "All"
                    description = "All"
                Else
                    adjs = ""
                    description = ""
                    ' Find searches on the Description primary key set in loadAdjustmentTypes, so
                    ' each list item's text is its lookup key.
                    rows = mDataSet.Tables("SysType").Rows
                    For Each item In lstAdjustmentTypes.SelectedItems
                        row = rows.Find(item.ToString)
                        ' "Effective Date" is added to the list outside the query, so Find returns
                        ' Nothing for it and it is sent as -7; any other unmatched text is
                        ' skipped.
                        If IsNothing(row) Then
                            If item.ToString.Equals("Effective Date") Then
                                adjs = adjs & "-7, "
                                description = description & "Effective Date, "
                            End If
                        Else
                            adjs = adjs & row("ID").ToString & ", "
                            description = description & row("Description").ToString.Trim & ", "
                        End If
                    Next
                    ' For example, picking items with IDs 3 and 5 builds "3, 5, ", which trims to
                    ' "3, 5".
                    If adjs.Length > 0 Then
                        adjs = adjs.TrimEnd(","c, " "c)
                        description = description.TrimEnd(","c, " "c)
                    End If
                    rows = Nothing
                End If
                mRP("pAdjustments") = adjs
                mRP("Criteria", ReportLib.ReportParameters.Types.STRING) = mRP("Criteria") & description
            Catch ex As Exception
                MessageBox.Show(ex.Message, ex.GetType.ToString)
            End Try
            Return mRP
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            mRP = Value
        End Set
    End Property


    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub loadAdjustmentTypes()
        Dim conn As OracleClient.OracleConnection
        Dim adapter As OracleClient.OracleDataAdapter
        Dim row As DataRow
        Try
            conn = CObj(ParentForm).FactoryCallback.DataConnection
            ' Returns ID and Description for one category, sorted by Description, so the list
            ' appears in alphabetical order.
            adapter = New OracleClient.OracleDataAdapter("Select mSysTypeID as ID, mDescr as ""Description"" From t_SysType Where mSysTypeCategoryID = 9970 Order By ""Description""", conn)
            mDataSet = New DataSet
            adapter.Fill(mDataSet, "SysType")
            Dim T As DataTable = mDataSet.Tables("SysType")
            ' Keying on Description lets the getter find rows by list text; duplicate descriptions
            ' in the result would make setting PrimaryKey throw.
            Dim keys(0) As DataColumn
            keys(0) = T.Columns("Description")
            T.PrimaryKey = keys
            ' Resulting list order: "All" at index 0, then the table rows, then "Effective Date"
            ' last.
            lstAdjustmentTypes.Items.Add("All")
            For Each row In T.Rows
                lstAdjustmentTypes.Items.Add(row("Description"))
            Next
            T = Nothing
            lstAdjustmentTypes.Items.Add("Effective Date")
            lstAdjustmentTypes.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.GetType.ToString)
        Finally
            adapter = Nothing
            conn = Nothing
        End Try
    End Sub

    Private Sub lstAdjustmentTypes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAdjustmentTypes.Click
        Try
            With lstAdjustmentTypes
                ' In a multi-select list SelectedItem is the lowest-index selection, so while
                ' "All" stays selected this branch runs and clears every other item. Only clicking
                ' "All" off lets other choices remain. With nothing selected, SelectedItem is
                ' Nothing and the empty Catch absorbs the error.
                If .SelectedItem.Equals(.Items(0)) Then
                    If .SelectedItems.Count > 1 Then
                        For i As Integer = 1 To .Items.Count - 1
                            .SetSelected(i, False)
                        Next
                    End If
                Else
                    If .SelectedIndices.Contains(0) Then
                        .SetSelected(0, False)
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub loadPropertyTypes()
        Dim list() As String

        Try
            list = New String() {"All", "Personal", "Real", "Special Benefits"}
            With cboPropertyType
                .Items.AddRange(list)
                .SelectedIndex = 0
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the current strPropertyNoMask through Masker.maskString, upper-cases the result,
    ''' writes it back into the ByRef argument and returns it.
    ''' </summary>
    Function processPropertyMask(ByRef sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
        Dim Ob As New Masker

        sPropertyNumber = Ob.maskString(strPropertyNoMask, sPropertyNumber, True, 0, "").ToUpper

        Ob = Nothing

        processPropertyMask = sPropertyNumber

    End Function

    Private Sub cboPropertyType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPropertyType.SelectedIndexChanged

        ' Cleared so that a number masked for the previous property type is not carried over to
        ' the new one.
        txtPropertyNumber.Text = ""

        ' Each type sets the mask for later formatting. Only "All" disables the number box, which
        ' makes the Parameters getter send "All" for property numbers.
        Select Case cboPropertyType.SelectedItem.ToString()
            Case "Real"
                strPropertyNoMask = "####A-###A"
                txtPropertyNumber.Enabled = True
            Case "Personal"
                strPropertyNoMask = "A-########"
                txtPropertyNumber.Enabled = True
            Case "Special Benefits"

                strPropertyNoMask = "####A-###A"
                txtPropertyNumber.Enabled = True
            Case "All"
                strPropertyNoMask = "####A-###A"
                txtPropertyNumber.Enabled = False
            Case Else
                MsgBox("Improper Property Type selected. Please correct.")
        End Select

    End Sub

    Private Sub txtPropertyNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPropertyNumber.LostFocus
        'Format Field based on Property Type.
        If txtPropertyNumber.Enabled AndAlso txtPropertyNumber.Text.Trim.Length > 0 Then
            ' The argument is a Trim expression, so the ByRef write-back only reaches a temporary
            ' copy; the returned string is what updates the text box.
            strProperty = processPropertyMask(txtPropertyNumber.Text.Trim)
            txtPropertyNumber.Text = strProperty
        End If
    End Sub


End Class

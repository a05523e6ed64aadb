' A user control that turns the user's choices into named report parameters for a fund adjustment
' report. It supplies no SQL. Load binds to the parent form's tax year combo box and fills the
' adjustment type list from the database. Building the parameters depends on that load having run,
' because it reads the combo, the list and the cached type table. It also relies on the parent
' form exposing cmbTaxYear, getPayableTaxYearString and FactoryCallback, all reached by late
' binding.
Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportLib
Public Class MVPparamFundAdjust
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region "   IMvpParameterComponent Methods  "
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return String.Empty
    End Function
    ''' <summary>
    ''' Each read rewrites the values in the same ReportParameters object, creating it on first use,
    ''' so a collection passed to the setter is updated in place.
    ''' </summary>
    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If

            Try
                Dim beginDate As String = ""

                ' The date search type is 0 for effective, 1 for payment and 2 for adjustment
                ' date; with neither of the first two radios checked it falls back to 2.
                If EffectiveRadio.Checked Then
                    rp.Item("pDateSearchType") = 0
                    beginDate &= "Effective Date between "
                ElseIf PaymentRadio.Checked Then
                    rp.Item("pDateSearchType") = 1
                    beginDate &= "Payment Date between "
                Else
                    rp.Item("pDateSearchType") = 2
                    beginDate &= "Adjustment Date between "
                End If

                rp.Item("pBegSearchDate") = BegDate.Value.ToShortDateString
                rp.Item("pEndSearchDate") = EndDate.Value.ToShortDateString

                ' get the Tax Year from the parent form's ComboBox, Convert it to Long and concatenates "99999" (eg 200699999)
                rp.Item("pEffTaxYear") = CLng(TaxYearCombo.Text & "99999")

                'pass for Greater than or equal to Tax Year keeping the old, parms for backward compatibility
                rp.Item("pTaxYear") = CLng(TaxYearCombo.Text)
                rp.Item("PayableTaxYear", 1) = CType(Me.ParentForm, Object).getPayableTaxYearString
                Dim selectedAdjusmentType As String = ""
                Dim selectAdjusmentTypesNames As String = ""
                ' Each selected description is looked up in the cached SysType table to get its
                ' ID. "All" has no row there, so Find returns Nothing and it is skipped. For
                ' example, "A" (ID 5) and "B" (ID 7) give "5, 7, " and "A or B or ".
                If lstAdjustmentType.SelectedItems.Count > 0 Then
                    For i As Integer = 0 To lstAdjustmentType.SelectedItems.Count - 1
                        Dim sysTypeRow As DataRow = mDataSet.Tables("SysType").Rows.Find(lstAdjustmentType.SelectedItems(i).ToString)
                        If Not IsNothing(sysTypeRow) Then
                            selectedAdjusmentType += sysTypeRow.Item("ID") & ", "
                            selectAdjusmentTypesNames = selectAdjusmentTypesNames & lstAdjustmentType.SelectedItems(i).ToString & " or "
                        End If
                    Next
                End If
                ' The trim removes the trailing ", ", so "5, 7, " becomes "5, 7". When nothing
                ' matched, including when only "All" is chosen, the value is "All".
                rp.Item("pAdjustmentType") = IIf(selectedAdjusmentType.Length > 0, selectedAdjusmentType.TrimEnd(","c, " "c), "All")
                If selectAdjusmentTypesNames.Length > 0 Then
                    ' Removing the last four characters drops the final " or ", so "A or B or "
                    ' becomes "A or B".
                    selectAdjusmentTypesNames = selectAdjusmentTypesNames.Remove(selectAdjusmentTypesNames.Length - 4, 4)
                Else
                    selectAdjusmentTypesNames = "All"
                End If
                ' This is a readable summary of the filters. It reuses the values just stored, so
                ' the dates and tax year match what the report receives.
                rp.Item("Criteria", 1) = "Report Parameters: " & beginDate & rp.Item("pBegSearchDate") & " and " & rp.Item("pEndSearchDate") & _
                                            ", Tax Year equals " & rp.Item("pTaxYear") & ", Adjusment Type equals " & selectAdjusmentTypesNames
            Catch ex As Exception
                ' After any failure the message is shown and the error is passed on, so no
                ' parameters are returned.
                MessageBox.Show(ex.Message, ex.GetType.ToString)
                Throw
            End Try
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property
    Private rp As ReportParameters
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function
    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function
#End Region
    ''' <summary>
    ''' Filled by loadAdjustmentTypes and keyed on Description. Parameters needs it to turn list
    ''' text back into IDs.
    ''' </summary>
    Private mDataSet As DataSet
    Private mTaxYearSet As Boolean
    Protected TaxYearCombo As ComboBox
    ''' <summary>
    ''' If the combo cannot be found and the switch is off, loading continues with TaxYearCombo left
    ''' as Nothing, and a later read of Parameters fails.
    ''' </summary>
    Private Sub MVPparamFundAdjust_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Get the parent's tax year combobox and store it locally
            'If the parent does not have such a member then
            'an exception will be thrown.
            TaxYearCombo = CType(Me.ParentForm, Object).cmbTaxYear
            TaxYearCombo.Enabled = True
        Catch ex As Exception
            MsgBox("It appears you have placed the MVPparamFundAdjust.vb" & ControlChars.CrLf & _
                    "component on an incorrect form that does not have a tax year" & ControlChars.CrLf & _
                    "combobox called cmbTaxYear.")
            If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
                Throw ex
            End If
        End Try
        ' The fund account controls are turned off on every load, whatever the combo lookup did.
        lblFundAccount.Enabled = False
        cmbFundAccount.Enabled = False
        Call loadAdjustmentTypes()
    End Sub

    ''' <summary>
    ''' Errors here are only shown to the user. The list may then be empty or partly filled, and
    ''' mDataSet may be unfilled.
    ''' </summary>
    Private Sub loadAdjustmentTypes()
        Dim ora As OracleClient.OracleConnection
        Dim da As OracleClient.OracleDataAdapter
        Dim sqlSelect As String
        Try
            ' get connection from factory in DAC (passed back from parent form)
            ora = CType(Me.ParentForm, Object).FactoryCallback.DataConnection

            ' creates the Select statement
            sqlSelect = "Select mSysTypeID as ID, mDescr as ""Description"" From t_SysType Where mSysTypeCategoryID = 9000 Order By ""Description"""

            ' creates a new instance of the dataadapter and dataset
            da = New OracleClient.OracleDataAdapter(sqlSelect, ora)
            mDataSet = New DataSet
            da.Fill(mDataSet, "SysType")

            ' Description is made the primary key so that Rows.Find can match list text directly.
            ' Duplicate descriptions make this assignment fail, and the catch reports it.
            Dim keys(0) As DataColumn
            keys(0) = mDataSet.Tables("SysType").Columns("Description")
            mDataSet.Tables("SysType").PrimaryKey = keys

            ' populates the adjustment type listbox
            With Me.lstAdjustmentType.Items
                ' "All" is added first so that it sits at index 0, which the click handler and the
                ' default selection rely on.
                .Add("All")

                Dim row As DataRow
                For Each row In mDataSet.Tables("SysType").Rows
                    .Add(row.Item("Description"))
                Next

            End With
            lstAdjustmentType.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.GetType.ToString)
        Finally
            da = Nothing
            ora = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Keeps "All" exclusive. When it is the selected item, every other selection is cleared. With
    ''' nothing selected, SelectedItem is Nothing, and the resulting error is dropped by the empty
    ''' Catch.
    ''' </summary>
    Private Sub lstAdjustmentType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAdjustmentType.Click
        Try
            With lstAdjustmentType
                If .SelectedItem.Equals(.Items(0)) Then
                    If .SelectedItems.Count > 1 Then
                        For i As Integer = 1 To .Items.Count - 1
                            .SetSelected(i, False)
                        Next
                    End If
                ElseIf .SelectedIndices.Contains(0) Then
                    .SetSelected(0, False)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
End Class

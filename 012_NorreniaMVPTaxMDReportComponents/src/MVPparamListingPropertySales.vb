' A parameter panel for a property-sales listing report that hands its values to the host as a
' ReportParameters object rather than as SQL. On load it takes the tax-year combo from its parent
' form and disables it. It then fills the assessor and LUC-group dropdowns from distinct values in
' T_SDAT_REAL_TAXVALUES, each list headed by "ALL". Reading Parameters later gathers the deed
' dates, dropdown choices, sort option and tax year, then looks up a calendar description for that
' year. The parent form must expose cmbTaxYear and FactoryCallback.DataConnection, which are
' reached late-bound through CObj.
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPparamListingPropertySales
    Implements IMvpParameterComponent

    ''' <summary>
    ''' Set from the parent form in the Load handler; Parameters reads its Text, so Parameters must
    ''' not be read before Load has run.
    ''' </summary>
    Protected TaxYearCombo As ComboBox
    ''' <summary>
    ''' Shared by both loader methods, and each one replaces it, so after Load it holds only the
    ''' LUC-group data.
    ''' </summary>
    Dim mDataSet As DataSet
    Private rp As ReportParameters

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Created on first read; an instance given through the setter is reused, and its items
            ' are overwritten here.
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            Dim objOracleConnection As OracleClient.OracleConnection
            Dim adapter As OracleClient.OracleDataAdapter
            Dim ds As DataSet
            ' Any exception here is reported and passed on, so rp is never returned partly
            ' filled.
            Try
                rp.Item("pDeedBeginDate") = mcDeedBeginDate.Value.ToShortDateString
                rp.Item("pDeedEndDate") = mcDeedEndDate.Value.ToShortDateString
                rp.Item("pAssessor") = lbAssessor.SelectedItem
                rp.Item("pLUCGroup") = lbLUCGroup.SelectedItem
                ' Option 3 is the fallback whenever neither of the first two radio buttons is
                ' checked.
                If rbSortOrder1.Checked Then
                    rp.Item("pOrderBy") = 1
                ElseIf rbSortOrder2.Checked Then
                    rp.Item("pOrderBy") = 2
                Else
                    rp.Item("pOrderBy") = 3
                End If
                ' Appends five nines to the year text, so "2010" becomes 201099999; CLng throws if
                ' the combo text is not numeric.
                rp.Item("pEndTaxYear") = CLng(TaxYearCombo.Text & "99999")
                rp.Item("pTaxYear") = CLng(TaxYearCombo.Text)
                objOracleConnection = CObj(Me.ParentForm).FactoryCallback.DataConnection

                ' The year is joined into the SQL text, and only the calendar row whose
                ' mEndEffDate is 12/31/9999 is matched.
                adapter = New OracleClient.OracleDataAdapter("Select mDescr as ""Description"" From t_Calendar Where mTaxYear = " & rp.Item("pTaxYear") & " and mEndEffDate = To_Date('12319999', 'mmddyyyy') ", objOracleConnection)
                ds = New DataSet
                adapter.Fill(ds, "Calendar")
                Dim rows As DataRowCollection = ds.Tables("Calendar").Rows

                ' If no calendar row matches, PayableTaxYear is not written, and any value rp
                ' already held for it stays.
                If rows.Count > 0 Then
                    rp.Item("PayableTaxYear", ReportParameters.Types.String) = rows(0).Item("Description").ToString

                End If

            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, ex.GetType.ToString)
                ' A bare Throw passes the same exception on after the message box, keeping its
                ' stack trace.
                Throw

            Finally
                ds = Nothing
                objOracleConnection = Nothing
            End Try
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub MVPparamListingPropertySales_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Setup Tax Year
        Try
            ' Late-bound lookup that throws if ParentForm is Nothing or has no cmbTaxYear member,
            ' which sends control to the Catch below.
            TaxYearCombo = CObj(Me.ParentForm).cmbTaxYear
            TaxYearCombo.Enabled = False

            'Setup Assessor combo
            LoadAssessors()

            'Setup LUC Group
            LoadLUCGroups()

        Catch ex As Exception
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" & ControlChars.CrLf & _
                "component on an incorrect form that does not have a tax year" & ControlChars.CrLf & _
                "combobox called cmbTaxYear.")

            ' When the switch is off, the error is only shown, and the dropdowns may be left empty
            ' or partly loaded.
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw ex
            End If

        End Try
    End Sub

    'Load Up a combo box based on the assessor ids in T_SDAT_REAL_TAXVALUES
    Private Sub LoadAssessors()
        Dim objOracleConnection As OracleClient.OracleConnection
        Dim adapter As OracleClient.OracleDataAdapter
        Try
            objOracleConnection = CObj(Me.ParentForm).FactoryCallback.DataConnection

            ' The distinct query drops assessor IDs equal to a single space.
            adapter = New OracleClient.OracleDataAdapter("Select Distinct mAssessorID From T_SDAT_REAL_TAXVALUES Where mAssessorID != ' '  ", objOracleConnection)
            mDataSet = New DataSet
            adapter.Fill(mDataSet, "AssessorID")
            Dim tbl As DataTable = mDataSet.Tables("AssessorID")
            Dim keys(0) As DataColumn
            keys(0) = mDataSet.Tables("AssessorID").Columns("mAssessorID")
            ' A primary key can be set because the DISTINCT query returns each ID at most once.
            tbl.PrimaryKey = keys
            Dim lbItems As ComboBox.ObjectCollection = lbAssessor.Items

            ' "ALL" goes first, so index 0 is the default, and Parameters passes it on as the
            ' literal selected item.
            lbItems.Add("ALL")
            For Each r As DataRow In mDataSet.Tables("AssessorID").Rows
                lbItems.Add(r.Item("mAssessorID"))
            Next

            lbAssessor.SelectedIndex = 0

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, ex.GetType.ToString)

            If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw ex
            End If

        Finally
            adapter = Nothing
            objOracleConnection = Nothing
        End Try

    End Sub

    Private Sub LoadLUCGroups()
        Dim objOracleConnection As OracleClient.OracleConnection
        Dim adapter As OracleClient.OracleDataAdapter
        Try
            objOracleConnection = CObj(Me.ParentForm).FactoryCallback.DataConnection

            ' Same steps as LoadAssessors, but for LUC groups; it reuses mDataSet, so the assessor
            ' data set is dropped.
            adapter = New OracleClient.OracleDataAdapter("Select Distinct mLUC_Group From T_SDAT_REAL_TAXVALUES Where mLUC_Group != ' '  ", objOracleConnection)
            mDataSet = New DataSet
            adapter.Fill(mDataSet, "LUC_Group")
            Dim tbl As DataTable = mDataSet.Tables("LUC_Group")
            Dim keys(0) As DataColumn
            keys(0) = mDataSet.Tables("LUC_Group").Columns("mLUC_Group")
            tbl.PrimaryKey = keys
            Dim lbItems As ComboBox.ObjectCollection = lbLUCGroup.Items

            lbItems.Add("ALL")
            For Each r As DataRow In mDataSet.Tables("LUC_Group").Rows
                lbItems.Add(r.Item("mLUC_Group"))
            Next

            ' Selects "ALL", so that the report gets a value even if the user never touches this
            ' list.
            lbLUCGroup.SelectedIndex = 0

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, ex.GetType.ToString)

            If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw ex
            End If

        Finally
            adapter = Nothing
            objOracleConnection = Nothing
        End Try
    End Sub

End Class

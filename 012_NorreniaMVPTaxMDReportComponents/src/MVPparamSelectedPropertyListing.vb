' Supplies the filter values for a property-listing report, gathered from the user through lists,
' radio buttons and text boxes. When the control loads, it fills its lists from t_systype through
' the report factory's Oracle connection and selects default radio buttons. The Specific radio
' handlers enable a list or disable it and clear its checks. The land-use code list is filled only
' the first time its Specific button is chosen. Reading Parameters turns the controls' current
' state into ReportParameters entries plus a readable criteria summary, so the defaults set in
' Load decide the values when the user changes nothing.
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient


Public Class MVPparamSelectedPropertyListing
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent


    ''' <summary>
    ''' Parameter set kept between reads of Parameters: Get creates it on first use and overwrites
    ''' its entries each time, and Set replaces it, so a key that Get does not write this time keeps
    ''' its earlier value.
    ''' </summary>
    Private rp As ReportParameters



    Private Sub lbStateCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' FactoryCallback is read late-bound from the parent form, so the form must expose that member
    ''' at run time or the call fails. All five lookups run here, one after another, over a single
    ''' adapter.
    ''' </summary>
    Private Sub MVPparamUserIDReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        'Code State 
        Dim icrFactory As IReportFactory = CObj(Me.ParentForm).FactoryCallback
        Dim Conn As OracleConnection = icrFactory.DataConnection
        Dim sqlSel As String
        Dim ada As OracleDataAdapter
        Dim dsStateCode As DataSet
        Dim dsAsessorGroup As DataSet
        Dim dsLandUseGroup As DataSet
        Dim drLandUseGroup As DataRow
        Dim dsHomeOwner As DataSet
        Dim drHomeOwner As DataRow
        Dim dsStreetDirection As DataSet
        Dim drStreetDirection As DataRow
        Dim dsStreetSuffix As DataSet
        Dim drStreetSuffix As DataRow

        ' Only rows whose effective date range covers the database's current date (sysDate) are
        ' returned; they are sorted by description, but only the code column is selected, so the
        ' list shows raw codes.
        sqlSel = "select mTypeCode from t_systype where msystypeCategoryID = 3300 " & _
                " and  sysDate between mbegEffDate and mendEffDate" & _
                " order by mDescr"
        ada = New OracleDataAdapter(sqlSel, Conn)
        dsStateCode = New DataSet
        ada.Fill(dsStateCode)
        Me.clbStateCode.BeginUpdate()
        Dim stateRows As DataTable = dsStateCode.Tables(0)
        Dim drStateCode As DataRow
        For Each drStateCode In stateRows.Rows
            ' A string comparison that drops codes that are empty or sort no higher than a single
            ' space, such as "" or " ".
            If drStateCode(0) > " " Then
                clbStateCode.Items.Add(drStateCode(0))
            End If
        Next
        clbStateCode.EndUpdate()

        ' The All choice for the exempt code becomes 0 in Parameters.
        Me.rbStateExemptCode_All.Checked = True

        Me.clbAssessorGroup.BeginUpdate()
        With Me.clbAssessorGroup
            ' Assessor groups are fixed strings rather than queried; GetCodeSet passes them on as
            ' typed, so checking 1 and 3 gives "1,3".
            .Items.AddRange(New Object() {"1", "2", "3"})
        End With
        Me.clbAssessorGroup.EndUpdate()

        ' The All choice for lot becomes 0 in Parameters.
        Me.rbLot_All.Checked = True


        'Land Group Use Code
        Dim icrFactory1 As IReportFactory = CObj(Me.ParentForm).FactoryCallback
        Dim sqlSel1 As String
        sqlSel1 = "select mDescr, mTypeCode from t_systype where msystypeCategoryID = 1860 " & _
        " and  sysDate between mbegEffDate and mendEffDate" & _
        " order by mDescr"
        ' The adapter from the state-code query is reused by swapping its CommandText, and each
        ' Fill goes into a new DataSet, so Tables(0) always holds the latest query's rows.
        ada.SelectCommand.CommandText = sqlSel1

        dsLandUseGroup = New DataSet
        ada.Fill(dsLandUseGroup)
        Me.clbLandUseGroupCode.BeginUpdate()
        Dim LandUseGroupRows As DataTable = dsLandUseGroup.Tables(0)

        For Each drLandUseGroup In LandUseGroupRows.Rows
            ' Each entry is built from column 0 (description) and column 1 (code); GetCodeSet
            ' reads the item's Value when it builds the parameter string.
            clbLandUseGroupCode.Items.Add(New clsListControlItem(drLandUseGroup(0).ToString, drLandUseGroup(1).ToString))
        Next

        clbLandUseGroupCode.EndUpdate()

        'HomeOwner Code
        Dim icrFactory2 As IReportFactory = CObj(Me.ParentForm).FactoryCallback
        Dim sqlSel2 As String
        sqlSel2 = "select mDescr, mTypeCode from t_systype where msystypeCategoryID = 3500 " & _
        " and  sysDate between mbegEffDate and mendEffDate" & _
        " order by mDescr "
        ada.SelectCommand.CommandText = sqlSel2

        dsHomeOwner = New DataSet
        ada.Fill(dsHomeOwner)
        Me.clbHomeOwnerCode.BeginUpdate()
        Dim HomeOwnerRows As DataTable = dsHomeOwner.Tables(0)

        For Each drHomeOwner In HomeOwnerRows.Rows
            clbHomeOwnerCode.Items.Add(New clsListControlItem(drHomeOwner(0).ToString, drHomeOwner(1).ToString))
        Next

        clbHomeOwnerCode.EndUpdate()
        'Street Direction      
        Dim icrFactory3 As IReportFactory = CObj(Me.ParentForm).FactoryCallback
        Dim sqlSel3 As String
        ' Only the description is selected and there is no ORDER BY, so rows come in whatever
        ' order the database returns; the chosen text is passed straight into
        ' p_cAddressStreetDirection.
        sqlSel3 = "select mDescr from t_systype where msystypeCategoryID = 40 " & _
        " and  sysDate between mbegEffDate and mendEffDate "

        ada.SelectCommand.CommandText = sqlSel3

        dsStreetDirection = New DataSet
        ada.Fill(dsStreetDirection)
        Me.cmbStreetDirection.BeginUpdate()
        Dim StreetDirectionRows As DataTable = dsStreetDirection.Tables(0)

        For Each drStreetDirection In StreetDirectionRows.Rows
            cmbStreetDirection.Items.Add(drStreetDirection(0))

        Next

        cmbStreetDirection.EndUpdate()
        'Street Suffix 
        Dim icrFactory4 As IReportFactory = CObj(Me.ParentForm).FactoryCallback
        Dim sqlSel4 As String
        ' The suffix list shows codes but is sorted by description, and the chosen text goes
        ' straight into p_cAddressStreetSuffix.
        sqlSel4 = "select mTypeCode from t_systype where msystypeCategoryID = 140 " & _
        " and  sysDate between mbegEffDate and mendEffDate order by mdescr"

        ada.SelectCommand.CommandText = sqlSel4

        dsStreetSuffix = New DataSet
        ada.Fill(dsStreetSuffix)
        Me.cmbStreetSuffix.BeginUpdate()
        Dim StreetSuffixRows As DataTable = dsStreetSuffix.Tables(0)

        For Each drStreetSuffix In StreetSuffixRows.Rows
            cmbStreetSuffix.Items.Add(drStreetSuffix(0))

        Next

        cmbStreetSuffix.EndUpdate()


        ' The default sort choice, which Parameters maps to p_intSortOrder = 1.
        rbOrderDataBy_WSBL.Checked = True

        ' The lists start disabled to match the All buttons checked below; only the Specific
        ' handlers enable them again.
        clbStateCode.Enabled = False
        clbAssessorGroup.Enabled = False
        clbLandUseGroupCode.Enabled = False
        clbLandUseCode.Enabled = False
        clbHomeOwnerCode.Enabled = False

        ' With All checked, Parameters sends DBNull for these five code filters.
        rbStateCode_All.Checked = True
        rbAssessorGroup_All.Checked = True
        rbLandUseGroupCode_All.Checked = True
        rbLandUseCode_All.Checked = True
        rbHomeOwnerCode_All.Checked = True

    End Sub

    Private Sub btnStateCode_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub lblBegWard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBegWard.Click

    End Sub

    Private Sub lblEndWard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEndWard.Click

    End Sub

#Region "IMvpParameterComponent Support"

    ''' <summary>
    ''' The control hands its values over only through Parameters; ReturnsSql is False and GetSql
    ''' gives an empty string, so it contributes no SQL text.
    ''' </summary>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters

        Return True

    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql

        Return False

    End Function

    ''' <summary>
    ''' Returns the control itself so that the host can place it as a UserControl.
    ''' </summary>
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase

        Return Me

    End Function

    ''' <summary>
    ''' Get writes ward, code, exempt, lot, address and sort entries into rp and builds a summary
    ''' string along the way, for example "From Ward: 1 To Ward: 5, State Code = None, ...". Set
    ''' simply stores the object it is given.
    ''' </summary>
    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters

        Get

            Dim strCriteria As String = ""

            If rp Is Nothing Then
                rp = New ReportParameters
            End If

            ' The ward bounds go in exactly as typed; a blank box gives an empty string, not
            ' DBNull.
            rp("p_cWardBeginning") = Me.txtWardBeginning.Text
            rp("p_cWardEnding") = Me.txtWardEnding.Text
            strCriteria = "From Ward: " & Me.txtWardBeginning.Text & " To Ward: " & Me.txtWardEnding.Text


            ' All gives DBNull and "None" in the summary. Specific gives GetCodeSet's comma list,
            ' which is an empty string when nothing is checked.
            If rbStateCode_All.Checked Then
                rp("p_cStateCode") = DBNull.Value
                strCriteria = strCriteria + ", State Code = None"
            Else
                rp("p_cStateCode") = GetCodeSet(clbStateCode)
                strCriteria = strCriteria + ", State Code = " & rp("p_cStateCode")
            End If

            If rbLandUseCode_All.Checked Then
                rp("p_cLandUseCode") = DBNull.Value
                strCriteria = strCriteria + ", Land Use Code = None"
            Else
                rp("p_cLandUseCode") = GetCodeSet(clbLandUseCode)
                strCriteria = strCriteria + ", Land Use Code = " & rp("p_cLandUseCode")
            End If

            If rbLandUseGroupCode_All.Checked Then
                rp("p_cLandUseGroupCode") = DBNull.Value
                strCriteria = strCriteria + ", Land Use Group Code = None"
            Else
                rp("p_cLandUseGroupCode") = GetCodeSet(clbLandUseGroupCode)
                strCriteria = strCriteria + ", Land Use Group Code = " & rp("p_cLandUseGroupCode")
            End If

            If rbAssessorGroup_All.Checked Then
                rp("p_cAssessmentGroup") = DBNull.Value
                strCriteria = strCriteria + ", Assessment Group = None"
            Else
                rp("p_cAssessmentGroup") = GetCodeSet(clbAssessorGroup)
                strCriteria = strCriteria + ", Assessment Group = " & rp("p_cAssessmentGroup")
            End If

            ' The three exempt buttons map to 0, 1 and 2 through separate Ifs; if none is checked,
            ' p_cStateExemptCode keeps whatever rp already held.
            If rbStateExemptCode_All.Checked Then
                rp("p_cStateExemptCode") = 0
                strCriteria = strCriteria + ", State Exempt Code = All"
            End If

            If Me.rbStateExemptCode_Taxable.Checked Then
                rp("p_cStateExemptCode") = 1
                strCriteria = strCriteria + ", State Exempt Code = Taxable"
            End If

            If Me.rbStateExemptCode_Exempt.Checked Then
                rp("p_cStateExemptCode") = 2
                strCriteria = strCriteria + ", State Exempt Code = Exempt"
            End If

            ' Lot works the same way: All 0, Vacant 1, Improved 2, and the earlier value stays if
            ' no button is checked.
            If rbLot_All.Checked Then
                rp("p_cLot") = 0
                strCriteria = strCriteria + ", Lot = All"
            End If

            If Me.rbLot_Vacant.Checked Then
                rp("p_cLot") = 1
                strCriteria = strCriteria + ", Lot = Vacant"
            End If

            If Me.rbLot_Improved.Checked Then
                rp("p_cLot") = 2
                strCriteria = strCriteria + ", Lot = Improved"
            End If

            If rbHomeOwnerCode_All.Checked Then
                rp("p_cHomeOwnerCode") = DBNull.Value
                strCriteria = strCriteria + ", Home Owner Code = None"
            Else
                rp("p_cHomeOwnerCode") = GetCodeSet(clbHomeOwnerCode)
                strCriteria = strCriteria + ", Home Owner Code = " & rp("p_cHomeOwnerCode")
            End If

            'Begin Address Search
            rp("p_cAddressBeginningNumber") = Me.txtBeginningStreetNumber.Text
            strCriteria = strCriteria + ", Address Beginning Number = " & Me.txtBeginningStreetNumber.Text
            ' The address fields are passed as the raw text of each box or combo, so an empty
            ' field becomes an empty string.
            rp("p_cAddressEndingNumber") = Me.txtEndingStreetNumber.Text
            strCriteria = strCriteria + ", Address Ending Number = " & Me.txtEndingStreetNumber.Text
            rp("p_cAddressStreetDirection") = Me.cmbStreetDirection.Text
            strCriteria = strCriteria + ", Address Street Direction = " & Me.cmbStreetDirection.Text
            rp("p_cAddressStreetName") = Me.txtStreetName.Text
            strCriteria = strCriteria + ", Address Street Name = " & Me.txtStreetName.Text
            rp("p_cAddressStreetSuffix") = Me.cmbStreetSuffix.Text
            strCriteria = strCriteria + ", Address Street Suffix = " & Me.cmbStreetSuffix.Text

            ' Sort order 1, 2 or 3 follows the checked button; it is not added to the criteria
            ' summary.
            If Me.rbOrderDataBy_WSBL.Checked Then
                rp("p_intSortOrder") = 1
            End If
            If Me.rbOrderDataBy_AssessmentGroup.Checked Then
                rp("p_intSortOrder") = 2
            End If
            If Me.rbOrderDataBy_AssessorCode.Checked Then
                rp("p_intSortOrder") = 3
            End If
            ' Criteria and PayableTaxYear are written with the SingleValue type; PayableTaxYear is
            ' always a single space.
            rp("Criteria", ReportParameters.Types.SingleValue) = strCriteria
            rp("PayableTaxYear", ReportParameters.Types.SingleValue) = " "

            Return rp

        End Get
        Set(ByVal Value As ReportParameters)
            ' Later reads of Get write into this object instead of creating a new one.
            rp = Value
        End Set
    End Property

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Dim strSql As String = ""
        Return strSql
    End Function

#End Region
    ''' <summary>
    ''' Leaving Specific disables the list and clears its checks, so hidden choices cannot linger;
    ''' Parameters ignores the list anyway while All is checked.
    ''' </summary>
    Private Sub rbStateCode_Specific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStateCode_Specific.CheckedChanged
        If rbStateCode_Specific.Checked Then
            clbStateCode.Enabled = True
        Else
            clbStateCode.Enabled = False
            ClearCodeSet(clbStateCode)
        End If
    End Sub


    ''' <summary>
    ''' Follows the same rule as the state-code handler for the fixed assessor-group list.
    ''' </summary>
    Private Sub rbAssessorGroup_Specific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAssessorGroup_Specific.CheckedChanged
        If rbAssessorGroup_Specific.Checked Then
            Me.clbAssessorGroup.Enabled = True
        Else
            clbAssessorGroup.Enabled = False
            ClearCodeSet(clbAssessorGroup)
        End If
    End Sub


    ''' <summary>
    ''' Follows the same enable-and-clear rule for the land-use group list.
    ''' </summary>
    Private Sub rbLandUseGroupCode_Specific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLandUseGroupCode_Specific.CheckedChanged
        If rbLandUseGroupCode_Specific.Checked Then
            Me.clbLandUseGroupCode.Enabled = True
        Else
            Me.clbLandUseGroupCode.Enabled = False
            ClearCodeSet(clbLandUseGroupCode)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same enable-and-clear rule for the home-owner list.
    ''' </summary>
    Private Sub rbHomeOwnerCode_Specific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbHomeOwnerCode_Specific.CheckedChanged
        If rbHomeOwnerCode_Specific.Checked Then
            clbHomeOwnerCode.Enabled = True
        Else
            clbHomeOwnerCode.Enabled = False
            ClearCodeSet(clbHomeOwnerCode)
        End If
    End Sub


    Private Sub rbLandUseCode_Specific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLandUseCode_Specific.CheckedChanged
        'Code Land Use Code
        If rbLandUseCode_Specific.Checked Then
            ' The list is filled only when it is still empty, so the query runs on the first
            ' selection of Specific and not on later ones. The message box and DoEvents come
            ' before the wait cursor so the screen repaints first.
            If clbLandUseCode.Items.Count < 1 Then
                MessageBox.Show("This will take a minute.", "Please Wait", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor

                Dim icrFactory5 As IReportFactory = CObj(Me.ParentForm).FactoryCallback
                Dim Conn5 As OracleConnection
                Conn5 = icrFactory5.DataConnection
                Dim sqlSel5 As String
                Dim ada5 As OracleDataAdapter
                ' The query asks for distinct non-blank land-use codes from the inquiry table,
                ' already sorted, so no client-side filter is needed as there is for state codes.
                sqlSel5 = "select distinct(mOldLandUseCode_442) from t_sdat_real_Inquiry where mOldLandUseCode_442 > ' ' order by mOldLandUseCode_442 "

                ada5 = New OracleDataAdapter(sqlSel5, Conn5)
                Dim dsLandUseCode As New DataSet
                ada5.Fill(dsLandUseCode)
                Me.clbLandUseCode.BeginUpdate()
                Dim LandUseCodeRows As DataTable = dsLandUseCode.Tables(0)
                Dim drLandUseCode As DataRow
                For Each drLandUseCode In LandUseCodeRows.Rows
                    clbLandUseCode.Items.Add(drLandUseCode(0))
                Next
                clbLandUseCode.EndUpdate()
            End If
            ' The cursor is reset whether or not a load took place.
            Me.Cursor = Cursors.Default
            Me.clbLandUseCode.Enabled = True
        Else
            Me.clbLandUseCode.Enabled = False
            ClearCodeSet(clbLandUseCode)
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWardEnding.TextChanged

    End Sub


#Region "Interface Methods"
    ''' <summary>
    ''' Works late-bound on any object that has BeginUpdate, Items, SetItemChecked and EndUpdate,
    ''' such as the CheckedListBox controls here; it unchecks every item and always returns True.
    ''' </summary>
    Public Function ClearCodeSet(ByVal o As Object) As Boolean
        Dim bRet As Boolean = False

        o.BeginUpdate()
        For i As Integer = 0 To o.Items.Count - 1
            o.SetItemChecked(i, False)
        Next
        o.EndUpdate()
        bRet = True
        Return bRet

    End Function

    ''' <summary>
    ''' Joins checked items with commas and no spaces, using Value for clsListControlItem entries
    ''' and CStr otherwise; for example, checked codes A and C give "A,C", and no checks give "".
    ''' </summary>
    Public Function GetCodeSet(ByVal o As Object) As String
        Dim jobj As Object
        Dim strReturn As String = ""
        Dim bFirstTime As Boolean = True

        For Each jobj In o.CheckedItems
            If Not bFirstTime Then
                strReturn += ","
            End If
            bFirstTime = False
            If TypeOf jobj Is clsListControlItem Then
                Dim c_jobj As clsListControlItem = jobj
                strReturn += c_jobj.Value
            Else
                strReturn += CStr(jobj)
            End If
        Next
        Return strReturn
    End Function


#End Region


End Class

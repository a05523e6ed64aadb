' Builds and runs SQL for two jobs: reading group, panel, panel-item, control, responsibility and
' user-profile rows that are active ('A') and in effect on a given date, and deleting rows tied to
' one tax detail charge. Each method joins SQL text by string concatenation, passes it to
' logSQLStatement, then hands it to moPersist. That call either fills the caller's DataTable or
' array, or runs the statement, and its success becomes the Boolean result. The delete helpers
' that pick rows through a T_Charge subquery only find them while the matching T_Charge rows still
' exist, so they must run before deleteCharge.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.PS.Parser
Imports Norrenia.MVPTax.MD.TR.TransactionLog

Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Returns every group that is active and effective on dtEffdate, sorted by name, in dtTable.
    ''' The result is True only when execFillDataTable reports success; an empty table with True
    ''' means no group matched.
    ''' </summary>
    Public Function getAllGroup( _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
	) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mgroupId, mgroupname, mdescription, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Group"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(meffStatus = 'A')"
        ' BETWEEN includes both ends, so a row whose begin or end date equals the text
        ' parseTimeStamp makes from dtEffdate still counts as in effect.
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL & " Order By mgroupname"
        logSQLStatement("test", Now, "getAllGroup", sSQL, 0, "")

        ' "AllGroups" is the table name given to the fill. The caller receives the filled table
        ' through the ByRef dtTable.
        If moPersist.execFillDataTable("AllGroups", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Same active-and-effective filter as getAllGroup, applied to T_Panel, with parent panel id
    ''' and level columns. Rows are ordered by mPanelId rather than by name.
    ''' </summary>
    Public Function getAllPanel( _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mPanelId, mPanelname, mPaneldescription,mPanelLevel, mParentPanelId, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Panel"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL & " Order By mPanelId"
        logSQLStatement("test", Now, "getAllPanel", sSQL, 0, "")

        If moPersist.execFillDataTable("AllPanels", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Returns all active, effective panel items. There is no Order By, so the database decides the
    ''' row order, and callers that need a stable order must sort dtTable themselves.
    ''' </summary>
    Public Function getAllPanelItem( _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mpanelitemid, mpanelid, mpanelitemname, mpanelitemdescription, mformname, mparenpanelitemid, mtabnumber, mpanelitemtype, menglishname, mprimaryform, mbegEffDate, mendEffDate, meffStatus, muserId, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PanelItem"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now, "getAllPanelItem", sSQL, 0, "")


        If moPersist.execFillDataTable("AllPanelItems", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Selects the panel items that belong to one panel. The integer is spliced in unquoted, so
    ''' panelId 7 gives "(mpanelid = 7)". Unlike getAllPanelItem, the column list leaves out
    ''' mparenpanelitemid and mtabnumber.
    ''' </summary>
    Public Function getPanelByPanelId( _
	    ByVal panelId As Integer, _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mpanelitemid, mpanelid, mpanelitemname, mpanelitemdescription, mformname,  mpanelitemtype, menglishname, mprimaryform, mbegEffDate, mendEffDate, meffStatus, muserId, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PanelItem"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpanelid = " & panelId & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now, "getPanelByPanelId", sSQL, 0, "")

        If moPersist.execFillDataTable("PanelId", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Returns the panel items a role may use, through an implicit inner join of T_PanelItem with
    ''' T_RoleFunction on MPANELITEMID. An item linked by several matching role-function rows for
    ''' the same role appears once per link.
    ''' </summary>
    Public Function getPanelItemByRoleId( _
	    ByVal oRoleId As Int32, _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "T_PanelItem.MPANELITEMID, T_PanelItem.MPANELID, T_PanelItem.MPANELITEMNAME, T_PanelItem.MPANELITEMDESCRIPTION, "
        sSQL = sSQL & " T_PanelItem.MPANELITEMTYPE, T_PanelItem.MENGLISHNAME, T_PanelItem.MTABNUMBER, T_PanelItem.MFORMNAME, "
        sSQL = sSQL & " T_PanelItem.MPRIMARYFORM, T_PanelItem.MPARENPANELITEMID, T_PanelItem.MBEGEFFDATE, T_PanelItem.MENDEFFDATE, "
        sSQL = sSQL & " T_PanelItem.MUSERID, T_PanelItem.MEFFSTATUS, T_PanelItem.MCHANGETIMESTAMP "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PanelItem, T_RoleFunction"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(T_PanelItem.MPANELITEMID = T_RoleFunction.MPANELITEMID)"
        ' The role id is wrapped in quotes, so oRoleId 12 becomes MROLEID = '12' and is compared
        ' as a string literal rather than a number.
        sSQL = sSQL & " AND (T_RoleFunction.MROLEID = '" & oRoleId & "')"
        sSQL = sSQL & " AND (T_PanelItem.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_RoleFunction.meffStatus = 'A')"
        ' The effective-date test is applied twice, once for each joined table. Both the item and
        ' its role-function link must be in effect on dtEffdate.
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_PanelItem.mbegEffDate AND T_PanelItem.mendEffDate)"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_RoleFunction.mbegEffDate AND T_RoleFunction.mendEffDate)"
        logSQLStatement("test", Now, "getPanelItemByRoleId", sSQL, 0, "")

        If moPersist.execFillDataTable("PanelItem", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Works like getPanelItemByRoleId, but for the controls on the role's panel items:
    ''' T_PanelItemControl is joined to T_RoleFunction on panel item id. It also returns the
    ''' security flag and label control name columns.
    ''' </summary>
    Public Function getPanelItemControlByRoleId( _
	    ByVal oRoleId As Int32, _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "T_PanelItemControl.MPANELITEMCONTROLID, T_PanelItemControl.MPANELITEMID, T_PanelItemControl.MCONTROLNAME, T_PanelItemControl.MCONTROLTYPE, T_PanelItemControl.MCONTROLDESCRIPTION, "
        sSQL = sSQL & "T_PanelItemControl.MDISPLAYLABEL, T_PanelItemControl.MENGLISHNAME, T_PanelItemControl.MPOSITIONX, T_PanelItemControl.MPOSITIONY, "
        sSQL = sSQL & "T_PanelItemControl.MBEGEFFDATE, T_PanelItemControl.MENDEFFDATE, T_PanelItemControl.MUSERID, T_PanelItemControl.MEFFSTATUS, T_PanelItemControl.MCHANGETIMESTAMP, T_PanelItemControl.MSECURITYFLAG, "
        sSQL = sSQL & "T_PanelItemControl.MLABELCONTROLNAME "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PanelItemControl, T_RoleFunction"
        sSQL = sSQL & " Where "
        ' No status or date filter is placed on T_PanelItem here. A control is returned whenever
        ' its own row and the role-function link are active and effective, whatever the state of
        ' its panel item.
        sSQL = sSQL & "(T_PanelItemControl.MPANELITEMID = T_RoleFunction.MPANELITEMID)"
        sSQL = sSQL & " AND (T_RoleFunction.MROLEID = '" & oRoleId & "')"
        sSQL = sSQL & " AND (T_RoleFunction.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_PanelitemControl.meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_RoleFunction.mbegEffDate AND T_RoleFunction.mendEffDate)"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_PanelitemControl.mbegEffDate AND T_PanelitemControl.mendEffDate)"
        logSQLStatement("test", Now, "getPanelItemControlByRoleId", sSQL, 0, "")


        If moPersist.execFillDataTable("PanelItemControl", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Returns every active, effective control. The column set differs from
    ''' getPanelItemControlByRoleId, with parent control id and control label in place of the
    ''' display label and security flag.
    ''' </summary>
    Public Function getAllPanelItemControl( _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mpanelitemcontrolid, mpanelitemid, mcontrolname, mcontroldescription, mcontroltype, mparentcontrolid, mcontrollabel, mpositionx, mpositiony, menglishname, mbegEffDate, mendEffDate, meffStatus, muserId, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PanelItemControl"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now, "getAllPanelItemControl", sSQL, 0, "")

        If moPersist.execFillDataTable("AllPanelItemControl", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Returns the controls of a single panel item, with the same columns and filter as
    ''' getAllPanelItemControl plus an equality test on mpanelitemid.
    ''' </summary>
    Public Function getPanelControlByPanelItemId( _
	    ByVal panelItemId As Integer, _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mpanelitemcontrolid, mpanelitemid, mcontrolname, mcontroldescription, mcontroltype, mparentcontrolid, mcontrollabel, mpositionx, mpositiony, menglishname, mbegEffDate, mendEffDate, meffStatus, muserId, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PanelItemControl"
        sSQL = sSQL & " Where "
        ' panelItemId goes into the SQL as an unquoted number, for example "(mpanelitemid = 42)".
        sSQL = sSQL & "(mpanelitemid = " & panelItemId & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now, "getPanelControlByPanelItemId", sSQL, 0, "")


        If moPersist.execFillDataTable("PanelItemControl", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Looks up panel items by exact name. The returned columns match getAllPanelItem, and the
    ''' table name "PanelId" is the one getPanelByPanelId also uses.
    ''' </summary>
    Public Function getPanelByPanelItemName( _
	    ByVal panelItemName As String, _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mpanelitemid, mpanelid, mpanelitemname, mpanelitemdescription, mformname, mparenpanelitemid, mtabnumber, mpanelitemtype, menglishname, mprimaryform, mbegEffDate, mendEffDate, meffStatus, muserId, mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PanelItem"
        sSQL = sSQL & " Where "
        ' Each single quote in the name is doubled so the literal stays closed. For example,
        ' O'Brien is sent as 'O''Brien'.
        sSQL = sSQL & "(mpanelitemname = '" & Replace(panelItemName, "'", "''") & "')"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now, "getPanelByPanelItemName", sSQL, 0, "")


        If moPersist.execFillDataTable("PanelId", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function


    ''' <summary>
    ''' Returns the responsibilities, each with its home form, default flag and role id, held by one
    ''' user profile on dtEffdate.
    ''' </summary>
    Public Function getResponsibilityInfo( _
	    ByVal lUserProfileId As Integer, _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mresponsibilityId, mhomeForm, mbegEffDate, mdefault, mendEffDate, muserId, meffStatus, mchangeTimeStamp, muserProfileId, mroleId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Responsibility"
        sSQL = sSQL & " Where "
        ' The profile id is concatenated as an unquoted number, so 15 yields "(muserProfileId  =
        ' 15)".
        sSQL = sSQL & "(muserProfileId  = " & lUserProfileId & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now, "getResponsibilityInfo", sSQL, 0, "")

        If moPersist.execFillDataTable("AllResponsibilityInfo", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function


    ''' <summary>
    ''' Same columns and date filter as getResponsibilityInfo, but keyed on the role id, so it lists
    ''' every user profile holding that role on the date.
    ''' </summary>
    Public Function getResponsibilityByRoleId( _
	    ByVal lRoleId As Integer, _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    ByRef dtTable As DataTable, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mresponsibilityId, mhomeForm, mbegEffDate, mdefault, mendEffDate, muserId, meffStatus, mchangeTimeStamp, muserProfileId, mroleId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Responsibility"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mroleId  = " & lRoleId & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now, "getResponsibilityByRoleId", sSQL, 0, "")


        If moPersist.execFillDataTable("ResponsibilityByRoleId", dtTable, sSQL, Nothing) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Counts active, effective user profiles with the given external id. The count is returned in
    ''' sData, not in the Boolean. True only means the query ran, so the caller must read sData to
    ''' tell zero matches from one or more.
    ''' </summary>
    Public Function countUserProfileByUserExternalId( _
	    ByVal sUserExternalId As String, _
	    ByVal dtEffdate As Date, _
	    ByRef sData(,) As String, _
	    Optional ByRef lErrNo As Int32 = 0, _
	    Optional ByRef sErrDescr As String = "" _
    ) As Boolean
        Dim sSQL As String
        Dim bResult As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "Count("
        sSQL = sSQL & "muserExternalId)"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_UserProfile"
        sSQL = sSQL & " Where "
        ' Quotes in the external id are doubled before the id is wrapped in a string literal, the
        ' same handling as getPanelByPanelItemName.
        sSQL = sSQL & "(muserExternalId = '" & Replace(sUserExternalId, "'", "''") & "')"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        logSQLStatement("test", Now, "countUserProfileByUserExternalId", sSQL, 0, "")


        ' This is the only reader that passes lErrNo and sErrDescr on to moPersist, so its
        ' failures can come back through those ByRef arguments.
        If moPersist.execFillArray(sSQL, sData, Int32.MaxValue, False, False, lErrNo, sErrDescr) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Deletes rows of one tax detail charge whose whole span of years lies inside the given range.
    ''' With lBegTaxYear 5 and lEffTaxYear 8, a row spanning 5 to 8 goes, but rows spanning 4 to 8
    ''' or 5 to 9 stay.
    ''' </summary>
    Private Function deleteTaxDetailCharge( _
        ByVal lTaxDetailChargeId As Int32, _
        ByVal lBegTaxYear As Int32, _
        ByVal lEffTaxYear As Int32, _
        Optional ByRef lErrNo As Int32 = 0, _
        Optional ByRef sErrDescr As String = "" _
        ) As Boolean
        Dim sSQL As String

        sSQL = "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TaxDetailCharge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "("
        sSQL = sSQL & "mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        sSQL = sSQL & " AND (mbegTaxYear >= " & lBegTaxYear
        sSQL = sSQL & " AND mendTaxYear <= " & lEffTaxYear & ")"
        logSQLStatement("test", Now, "deleteTaxDetailCharge", sSQL, 0, "")


        ' The function's name variable starts as False, so a failed execBoolean returns False.
        ' Error details come back through the ByRef lErrNo and sErrDescr.
        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteTaxDetailCharge = True
        End If
    End Function

    ''' <summary>
    ''' Deletes the T_Charge rows of a tax detail charge from lBegTaxYear on. Because the
    ''' billing-detail, gross-tax, tax-credit, additional-charge and tax deletes find their rows
    ''' through these T_Charge rows, calling this first would leave those helpers nothing to match.
    ''' </summary>
    Private Function deleteCharge( _
        ByVal lTaxDetailChargeId As Int32, _
        ByVal lBegTaxYear As Int32, _
        Optional ByRef lErrNo As Int32 = 0, _
        Optional ByRef sErrDescr As String = "" _
        ) As Boolean
        Dim sSQL As String

        sSQL = "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Charge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "("
        sSQL = sSQL & "mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        ' Only the lower year bound is tested here, so charges for every later tax-detail-charge
        ' begin year are removed too.
        sSQL = sSQL & " AND (mtdcBegTaxYear >= " & lBegTaxYear & ")"
        logSQLStatement("test", Now, "deleteCharge", sSQL, 0, "")


        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteCharge = True
        End If
    End Function

    ''' <summary>
    ''' Removes billing detail rows whose charge belongs to the tax detail charge from lBegTaxYear
    ''' on. The subquery turns the tax detail charge id into a set of mchargeId values.
    ''' </summary>
    Private Function deleteBillingDetail( _
        ByVal lTaxDetailChargeId As Int32, _
        ByVal lBegTaxYear As Int32, _
        Optional ByRef lErrNo As Int32 = 0, _
        Optional ByRef sErrDescr As String = "" _
        ) As Boolean
        Dim sSQL As String

        sSQL = "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_BillingDetail"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mchargeId IN "
        sSQL = sSQL & "( Select mchargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Charge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "("
        sSQL = sSQL & "mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & "))"
        ' This outer condition refers to T_BillingDetail's own mtdcbegTaxYear column, so a row
        ' must pass the year test both on its charge and on itself.
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & ")"
        logSQLStatement("test", Now, "deleteBillingDetail", sSQL, 0, "")


        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteBillingDetail = True
        End If
    End Function

    ''' <summary>
    ''' Same two-level selection as deleteBillingDetail, applied to T_GrossTax: charges found
    ''' through T_Charge, then the table's own mtdcbegTaxYear checked against lBegTaxYear.
    ''' </summary>
    Private Function deleteGrossTax( _
        ByVal lTaxDetailChargeId As Int32, _
        ByVal lBegTaxYear As Int32, _
        Optional ByRef lErrNo As Int32 = 0, _
        Optional ByRef sErrDescr As String = "" _
        ) As Boolean
        Dim sSQL As String

        sSQL = "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_GrossTax"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mchargeId IN "
        sSQL = sSQL & "( Select mchargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Charge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "("
        sSQL = sSQL & "mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & "))"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & ")"
        logSQLStatement("test", Now, "deleteGrossTax", sSQL, 0, "")


        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteGrossTax = True
        End If
    End Function

    ''' <summary>
    ''' Removes T_TaxCredit rows tied, through T_Charge, to the tax detail charge and meeting the
    ''' begin-year bound both in the subquery and on the credit row itself.
    ''' </summary>
    Private Function deleteTaxCredit( _
        ByVal lTaxDetailChargeId As Int32, _
        ByVal lBegTaxYear As Int32, _
        Optional ByRef lErrNo As Int32 = 0, _
        Optional ByRef sErrDescr As String = "" _
        ) As Boolean
        Dim sSQL As String

        sSQL = "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TaxCredit"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mchargeId IN "
        sSQL = sSQL & "( Select mchargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Charge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "("
        sSQL = sSQL & "mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & "))"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & ")"
        logSQLStatement("test", Now, "deleteTaxCredit", sSQL, 0, "")


        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteTaxCredit = True
        End If
    End Function

    ''' <summary>
    ''' Removes T_AdditionalCharge rows through the same T_Charge subquery and outer year check as
    ''' the other charge-child deletes, and reports success as deleteCharge does.
    ''' </summary>
    Private Function deleteAdditionalCharge( _
        ByVal lTaxDetailChargeId As Int32, _
        ByVal lBegTaxYear As Int32, _
        Optional ByRef lErrNo As Int32 = 0, _
        Optional ByRef sErrDescr As String = "" _
        ) As Boolean
        Dim sSQL As String

        sSQL = "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_AdditionalCharge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mchargeId IN "
        sSQL = sSQL & "( Select mchargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Charge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "("
        sSQL = sSQL & "mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & "))"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & ")"
        logSQLStatement("test", Now, "deleteAdditionalCharge", sSQL, 0, "")


        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteAdditionalCharge = True
        End If
    End Function

    ''' <summary>
    ''' Removes T_Tax rows linked through T_Charge to the tax detail charge. Like its sibling
    ''' deletes, it only matches while the T_Charge rows are still present.
    ''' </summary>
    Private Function deleteTax( _
        ByVal lTaxDetailChargeId As Int32, _
        ByVal lBegTaxYear As Int32, _
        Optional ByRef lErrNo As Int32 = 0, _
        Optional ByRef sErrDescr As String = "" _
        ) As Boolean
        Dim sSQL As String

        sSQL = "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Tax"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mchargeId IN "
        sSQL = sSQL & "( Select mchargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Charge"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "("
        sSQL = sSQL & "mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & "))"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & ")"
        logSQLStatement("test", Now, "deleteTax", sSQL, 0, "")


        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteTax = True
        End If
    End Function


End Class

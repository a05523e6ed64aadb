Imports System.IO

''' <summary>
''' Holds one user's login session and the role-based screen permissions that are built from
''' database tables. The login path runs getSecurityLoginInfo to build the security connection
''' strings and getAllInfo to load the policy and the user profile into activeUserProfile. It then
''' compares the decrypted stored password, selects a group and role, and calls setApplicationLogin
''' to switch goOSInfo.DSN to the application's database account. Many public methods delegate to
''' activeUserProfile, so they need a profile loaded by getAllInfo first. getRoleFunctions fills the
''' Shared mDSRole DataSet, which getSecurityControls then reads to enable, disable or hide a form's
''' panel controls.
''' </summary>
Public Class SecuritySystem

    ''' <summary>
    ''' Backing field for activeUserProfile. getAllInfo sets it once a profile loads, and login,
    ''' changePassword and the delegating methods read it. While it is Nothing, those methods hit a
    ''' runtime error that their On Error handlers route to validateError.
    ''' </summary>
    Dim mactiveUserProfile As UserProfile 

    ''' <summary>
    ''' Password policy, fetched by getAllInfo only while this field is Nothing and then reused. Its
    ''' caseSensitive flag decides how login and changePassword compare passwords. Its length,
    ''' expiry, grace and uniqueness settings drive changePassword.
    ''' </summary>
    Public thePolicy As Policy  
    Public theUserProfile As Collection

    ''' <summary>
    ''' Handed to validateError by each On Error handler in this class, together with msOBJECTNAME
    ''' and the method name.
    ''' </summary>
    Dim moErrorHandler As ErrorHandler
    Const msOBJECTNAME As String = "SecuritySystem"

    ''' <summary>
    ''' These role tables and lookup objects are Shared, so every SecuritySystem instance sees the
    ''' data from the most recent getRoleFunctions call.
    ''' </summary>
    Private Shared mTableFunction As DataTable
    Private Shared mTableControl As DataTable
    Private Shared mTablePanelItem As DataTable
    Private Shared mTablePanelItemControl As DataTable
    ''' <summary>
    ''' Rebuilt from scratch by each getRoleFunctions call and read by getSecurityControls through
    ''' the table names RoleFunctions, AllRoleControls, PanelItem and PanelItemControl. Because it
    ''' is Public and Shared, the last role loaded applies to all instances.
    ''' </summary>
    Public Shared mDSRole As DataSet
    Private Shared oRoleFunction As RoleFunction
    Private Shared oRoleControl As RoleControl
    Private Shared oPanelItem As PanelItem
    Private Shared oPanelItemControl As PanelItemControl

    ''' <summary>
    ''' Builds mDSRole from four lookups that share one timestamp. A table is added only when its
    ''' lookup succeeds and returns rows. The relation needs the RoleFunctions table: if that table
    ''' was left out but control rows exist, Relations.Add throws, errHandle runs, and the function
    ''' returns False without the panel tables. The roleId argument is only read.
    ''' </summary>
    Public Function getRoleFunctions(ByRef roleId As Integer) As Boolean


        mDSRole = New DataSet
        oRoleFunction = New RoleFunction
        oRoleControl = New RoleControl
        oPanelItem = New PanelItem
        oPanelItemControl = New PanelItemControl
        oRoleFunction.theRole = New Role

        Try
            Dim dtCurrTimeStamp As Date
            ' Refreshes goOSInfo.dtCurrTimeStamp and copies it into the local, so all four lookups
            ' below use the same effective timestamp.
            goOSInfo.getCurrentTimeStamp(0, "")
            dtCurrTimeStamp = goOSInfo.dtCurrTimeStamp
            ' Only the role-function lookup is keyed by roleId here; the other three calls receive
            ' no role argument in this method.
            oRoleFunction.theRole.RoleId = roleId

            If oRoleFunction.getInfo(dtCurrTimeStamp, mTableFunction, 0, "") Then
                If mTableFunction.Rows.Count > 0 Then
                    mDSRole.Tables.Add(mTableFunction)
                End If
            End If

            If oRoleControl.getInfoByRoleFunctionId(dtCurrTimeStamp, mTableControl, 0, "") Then
                If mTableControl.Rows.Count > 0 Then
                    mDSRole.Tables.Add(mTableControl)
                    ' Links each AllRoleControls row to its RoleFunctions parent through
                    ' mRoleFunctionId. By default DataRelation also creates constraints, so parent
                    ' ids must be unique and every child id must have a parent row, or Add throws
                    ' into the Catch.
                    mDSRole.Relations.Add("AllRoleControls_RoleFunctions", mDSRole.Tables("RoleFunctions").Columns("mRoleFunctionId"), _
                                             mDSRole.Tables("AllRoleControls").Columns("mRoleFunctionId"))
                End If
            End If
            If oPanelItem.getPanelItemByRoleId(dtCurrTimeStamp, mTablePanelItem, 0, "") Then
                If mTablePanelItem.Rows.Count > 0 Then
                    mDSRole.Tables.Add(mTablePanelItem)
                End If
            End If

            If oPanelItemControl.getPanelItemControlByRoleId(dtCurrTimeStamp, mTablePanelItemControl, 0, "") Then
                If mTablePanelItemControl.Rows.Count > 0 Then
                    mDSRole.Tables.Add(mTablePanelItemControl)
                End If
            End If
            ' Reached once all four lookups have run, whether or not each one added a table.
            Return True
        Catch ex As Exception
            errHandle(ex)
        End Try

    End Function

    ''' <summary>
    ''' Applies the loaded role permissions to a form, using mDSRole from an earlier
    ''' getRoleFunctions call. oForm is late bound and must expose Name and panel2. mDataTable needs
    ''' ControlName, Subscript, Security, CanEdit, CanView and CanHide columns and is updated in
    ''' place. Form-level defaults come from the form's RoleFunctions row, and a control takes its
    ''' own flags instead when AllRoleControls holds a rule for it.
    ''' </summary>
    Public Function getSecurityControls(ByRef oForm As Object, _
                                                ByRef mDataTable As DataTable) As Boolean

        ' Create and update start as allowed and are cleared only when the form's role-function
        ' row holds 0 in mcanCreate or mcanUpdate.
        Dim canCreate As  Boolean = True
        Dim canUpdate As  Boolean = True
        ' Edit, view and hide start False. When the form has no matching PanelItem or
        ' RoleFunctions row, TranslateFunction is never called, so controls that fall back to
        ' these defaults end up disabled.
        Dim canEdit As  Boolean
        Dim canHide As  Boolean
        Dim canView As  Boolean
        Dim mrowSelect() As DataRow
        Dim mrowRoleFunc() As DataRow
        Dim mrowFunctionControl() As DataRow
        Dim mrow As DataRow
        Try

            ' dr(0)(0), the first column of the first PanelItem row with this form name, serves as
            ' the panel item id here and in the per-control lookup. If the form has no PanelItem
            ' row and mDataTable has rows, that later dr(0) access throws and ends in errHandle.
            Dim dr = mDSRole.Tables("PanelItem").Select("MFORMNAME = '" & oForm.Name & "'")
            If dr.Length > 0 Then
                mrowSelect = mDSRole.Tables("RoleFunctions").Select("mpanelItemId = '" & dr(0)(0) & "'")
                If mrowSelect.Length > 0 Then

                    If mrowSelect(0).Item("mcanCreate") = 0 Then
                        canCreate = False
                    End If

                    If mrowSelect(0).Item("mcanUpdate") = 0 Then
                        canUpdate = False
                    End If

                    ' Worked example: mcanCreate 0 and mcanUpdate 1 give canCreate False and
                    ' canUpdate True, which TranslateFunction turns into edit True, view False and
                    ' hide False.
                    Call TranslateFunction(canCreate, canUpdate, canEdit, canView, canHide)
                End If

            End If
            If mDataTable.Rows.Count > 0 Then
                For Each mrow In mDataTable.Rows
                    ' Finds the control's PanelItemControl row by panel item id and control name.
                    ' A control with no such row is left unchanged both on the form and in
                    ' mDataTable.
                    mrowRoleFunc = mDSRole.Tables("PanelItemControl").Select("MPANELITEMID = " & dr(0)(0) & " And MCONTROLNAME = '" & mrow("ControlName") & "'")

                    If mrowRoleFunc.Length > 0 Then
                        ' The first column of the PanelItemControl row is matched against
                        ' mPanelItemControlId in AllRoleControls, which holds the role's
                        ' per-control overrides.
                        mrowFunctionControl = mDSRole.Tables("AllRoleControls").Select("mPanelItemControlId = '" & mrowRoleFunc(0)(0) & "'")
                        If mrowFunctionControl.Length > 0 Then
                            ' Security "Y" marks a row whose flags came from a per-control rule
                            ' rather than from the form-level defaults.
                            mrow("Security") = "Y"
                            mrow("CanEdit") = mrowFunctionControl(0).Item("mcanEdit")
                            mrow("CanView") = mrowFunctionControl(0).Item("mcanView")
                            mrow("CanHide") = mrowFunctionControl(0).Item("mcanHide")

                        Else
                            mrow("CanEdit") = canEdit
                            mrow("CanView") = canView
                            mrow("CanHide") = canHide
                        End If

                     
                        ' Hide takes precedence: a control with CanHide True is made invisible
                        ' whatever CanEdit says, and otherwise Enabled follows CanEdit. CanView is
                        ' stored but not consulted. Subscript indexes panel2.Controls, so it must
                        ' be the control's position in that collection.
                        If mrow("CanHide") = True Then
                            oForm.panel2.Controls(mrow.Item("Subscript")).Visible = False
                        ElseIf mrow("CanEdit") = True Then
                            oForm.panel2.Controls(mrow.Item("Subscript")).Enabled = True
                        Else
                            oForm.panel2.Controls(mrow.Item("Subscript")).Enabled = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            errHandle(ex)
        End Try

    End Function

    ''' <summary>
    ''' Maps form-level rights to control flags. Either create or update gives edit True and view
    ''' False; neither gives view True and edit False; hide is False in both cases. For example,
    ''' ICreate False and IUpdate True yield OEdit True, OView False and OHide False.
    ''' </summary>
    Public Sub TranslateFunction(ByVal ICreate As Boolean, ByVal IUpdate As Boolean, ByRef OEdit As Boolean, ByRef OView As Boolean, ByRef OHide As Boolean)
        If ICreate = True Or IUpdate = True Then
            OEdit = True
            OView = False
            OHide = False
        Else
            OEdit = False
            OView = True
            OHide = False
        End If
    End Sub

    ''' <summary>
    ''' Shared diagnostic that records the first top-level item of oForm.MainMenu1 whose text is
    ''' "File", together with its direct child items, and writes them one per line to a fixed text
    ''' file. oForm is late bound and must expose Name, Tag and MainMenu1. Subsc is the index within
    ''' each item's own level, so the File entry and its first child can both show 0.
    ''' </summary>
    Public Shared Sub GetFormControls(ByRef oForm As Object)
        Dim i As Integer
        Dim x As Integer
        Dim m As Integer
        Dim n As Integer
        Dim dtCurrTimeStamp As Date
        Dim mrow As DataRow
        Dim mFormName As String
        Dim mData As DataTable
        Dim misKey As String

        Try

            m = 1
            mFormName = oForm.Name
            Dim mTag As String = oForm.Tag
            mData = New DataTable
            mData.Columns.Add("Name", GetType(String))
            mData.Columns.Add("Subsc", GetType(Int16))
            mData.Columns.Add("Enable", GetType(String))
            mData.Columns.Add("Visible", GetType(String))
            mData.Columns.Add("Security", GetType(String))


            ' Exit For stops the scan at the first "File" item, so later menus and grandchild
            ' items are never listed. If no item has that text, the table stays empty and an empty
            ' file is still written.
            For m = 0 To oForm.MainMenu1.MenuItems.Count - 1
                mrow = mData.NewRow
                If oForm.MainMenu1.MenuItems(m).Text = "File" Then

                    mrow("Name") = oForm.MainMenu1.MenuItems(m).Text
                    mrow("Subsc") = m
                    mrow("Enable") = oForm.MainMenu1.MenuItems(m).Enabled
                    mrow("Visible") = oForm.MainMenu1.MenuItems(m).Visible
                    mData.Rows.Add(mrow)

                    For n = 0 To oForm.MainMenu1.MenuItems(m).MenuItems.Count - 1
                        mrow = mData.NewRow
                        mrow("Name") = oForm.MainMenu1.MenuItems(m).MenuItems(n).Text
                        mrow("Subsc") = n
                        mrow("Enable") = oForm.MainMenu1.MenuItems(m).MenuItems(n).Enabled
                        mrow("Visible") = oForm.MainMenu1.MenuItems(m).MenuItems(n).Visible

                        mData.Rows.Add(mrow)
                    Next

                    Exit For


                End If
            Next
            ' File.CreateText overwrites an existing file. If the folder does not exist it throws,
            ' and errHandle handles the exception.
            Dim SW As StreamWriter = File.CreateText("C:\Nordelin\controls.txt")
            For i = 0 To mData.Rows.Count - 1
                ' Joins Name, Subsc, Enable and Visible with " :: ", for example "File :: 0 ::
                ' True :: True". The Security column is never filled or written.
                misKey = mData.Rows(i)("Name") & " :: " & mData.Rows(i)("Subsc") & " :: " & mData.Rows(i)("Enable") & " :: " & mData.Rows(i)("Visible")
                SW.WriteLine(misKey)
            Next

            SW.Close()

            mrow = Nothing

        Catch ex As Exception
            errHandle(ex)
        End Try

    End Sub

    
    ''' <summary>
    ''' The result reports only whether an AppFunction named sFunction loads for
    ''' goOSInfo.dtCurrDate; errors come back through lErrno and sErrDescr.
    ''' </summary>
    Function validateFunction(ByVal sFunction As String, _
                                ByRef bcanView As Boolean, _
                                ByRef bcanCreate As Boolean, _
                                ByRef bcanUpdate As Boolean, _
                                ByRef bcanDelete As Boolean, _
                                ByRef bcanExecute As Boolean, _
                                Optional ByRef lErrno As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean


        Dim oAppFunction As AppFunction = New AppFunction(sFunction)
        If oAppFunction.getInfoByName(goOSInfo.dtCurrDate, lErrno, sErrDescr) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Authenticates sUserId with sPassword, then picks the session's group and role. An empty
    ''' sRole takes the profile's default group and role; otherwise sGroup and sRole are looked up
    ''' by name. After success, setApplicationLogin switches goOSInfo.DSN to the application's
    ''' database user. If that switch fails, lErrno is set but True is still returned, so callers
    ''' must check lErrno too.
    ''' </summary>
    Function login(ByVal sUserId As String, _
            ByVal sPassword As String, _
            Optional ByRef sGroup As String = "", _
            Optional ByRef sRole As String = "", _
            Optional ByRef lErrno As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo bye

        Dim oGroup As SecurityGroup = New SecurityGroup()
        Dim oRole As Role = New Role()
        Dim oEncDec As Encdec
        Dim mbOK As Boolean
        Dim bcmp As Boolean
        Dim msgRes As MsgBoxResult
        Dim msStoredValue As String

        oEncDec = New Encdec

        mbOK = False
        ' Connection setup runs only while no profile is active on this instance; later logins
        ' reuse the DSN already held in goOSInfo.
        If activeUserProfile Is Nothing Then
            If getSecurityLoginInfo(lErrno, sErrDescr) = False Then
                lErrno = 1616
                Return mbOK
            End If
        End If
        ' getAllInfo can return True with lErrno set for a forced change, exhausted grace logons
        ' or an expired password. Login then continues, and later steps may overwrite that code.
        If getAllInfo(goOSInfo.dtCurrTimeStamp, sUserId, lErrno, sErrDescr) = False Then
            Return mbOK
        End If


        ' The stored password is decrypted and compared as plain text; a failed or empty
        ' decryption rejects the login.
        If decryptValue(activeUserProfile.UserPassword, _
                                msStoredValue, lErrno, sErrDescr) = False Then
            Return mbOK
        End If

        If msStoredValue = String.Empty Then
            Return mbOK
        End If

        ' A case-insensitive policy upper-cases both sides, so "Secret" matches "SECRET"; a
        ' case-sensitive policy needs an exact match.
        If thePolicy.caseSensitive = True Then
            bcmp = msStoredValue = sPassword
        Else
            bcmp = UCase(msStoredValue) = UCase(sPassword)
        End If

        If Not bcmp Then
            lErrno = 1614
            Return mbOK
        End If

        ' getDefaultRole can return True yet leave lErrno at 1612, which counts as failure here.
        ' If getDefaultRole returns False, mbOK stays False and the method returns False without
        ' setting lErrno itself.
        If sRole = "" Then
            If getDefaultRole(oGroup, oRole, lErrno, sErrDescr) = True Then
                If lErrno = 1612 Then

                    Return mbOK

                Else
                    activeUserProfile.activeGroup = New SecurityGroup
                    activeUserProfile.activeRole = New Role
                    activeUserProfile.activeGroup = oGroup
                    activeUserProfile.activeRole = oRole
                    mbOK = True
                End If
            End If
        Else
            ' The named lookup resolves oGroup and oRole from sGroup and sRole. Only sRole decides
            ' which branch runs, so sGroup may still be empty here.
            If activeUserProfile.getGroupRoleByName(oGroup, oRole, sGroup, sRole, lErrno, sErrDescr) Then
                activeUserProfile.activeGroup = New SecurityGroup
                activeUserProfile.activeRole = New Role
                activeUserProfile.activeGroup = oGroup
                activeUserProfile.activeRole = oRole
                mbOK = True
            Else
                lErrno = 1617
                Return mbOK
            End If
        End If

        If mbOK Then
            ' Runs only after a role has been chosen; a failure here changes lErrno but leaves
            ' mbOK True.
            If (setApplicationLogin(goOSInfo.dtCurrTimeStamp, lErrno, sErrDescr) = False) Then
                lErrno = 1616
            End If
        End If

        Return mbOK

' Any runtime error, such as a Nothing policy or profile, is passed to validateError, and mbOK is
' returned as set so far.
bye:
    	validateError(moErrorHandler, lErrno, sErrDescr, "login", msOBJECTNAME)
        Return mbOK
    End Function


    ''' <summary>
    ''' Returns the activeUserProfile reference itself, which is Nothing before a successful
    ''' getAllInfo; the bye path runs only on a runtime error.
    ''' </summary>
    Function getActiveProfile(ByRef ouserProfile As UserProfile, _
                         Optional ByRef lErrno As Integer = 0, _
                         Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo bye

        Dim mbok As Boolean = False

        ouserProfile = activeUserProfile
        Return True

bye:
      validateError(moErrorHandler, lErrno, sErrDescr, "getActiveProfile", msOBJECTNAME)
      Return mbok
    End Function

    ''' <summary>
    ''' Fills colAppFunction through activeUserProfile.getValidAppFunction, so a profile must
    ''' already be active; otherwise the call errors into validateError.
    ''' </summary>
    Function getValidAppFunction(ByRef colAppFunction As Collection, _
                        Optional ByRef lErrno As Integer = 0, _
                        Optional ByRef sErrDescr As String = "") As Boolean

        Dim mbok As Boolean = False

        On Error GoTo bye

        If Me.activeUserProfile.getValidAppFunction(colAppFunction, lErrno, sErrDescr) Then
            mbok = True
        End If


        Return True
bye:
        validateError(moErrorHandler, lErrno, sErrDescr, "getValidAppFunction", msOBJECTNAME)
        Return mbok
    End Function

    Function logout(Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    ''' <summary>
    ''' Changes sUserId's password after checks in this order: new and verify match, profile checks
    ''' for a non-active user, the current password, the length limits, the new password differing
    ''' from the old, and prior-password uniqueness. The old encrypted password is then recorded as
    ''' a prior password, and the profile and that record are persisted together. Returns True only
    ''' when persistence succeeds; every other exit, including validation failures, returns False
    ''' through bye_now.
    ''' </summary>
    Function changePassword(ByVal sUserId As String, _
                            ByVal sPassword As String, _
                            ByVal sNewPassword As String, _
                            ByVal sVerifyPassword As String, _
                            ByVal iNewPassLength As Integer, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo bye

        Dim oEncDec As Encdec
        Dim oTran As TranConnect
        Dim dtCurrTimeStamp As Date = goOSInfo.getCurrentTimeStamp(0, "")
        Dim ouserProfile As UserProfile
        Dim bDBOK As Boolean = False
        Dim sEncryptedPassword As String
        Dim sOldPassword As String
        Dim sStoredValue As String

        ' Under a case-insensitive policy all three inputs are upper-cased before any comparison,
        ' and the stored value is upper-cased the same way before the current-password check.
        If thePolicy.caseSensitive = False Then
            sPassword = UCase(sPassword)
            sNewPassword = UCase(sNewPassword)
            sVerifyPassword = UCase(sVerifyPassword)
        End If


        ' The verify check happens before any profile lookup or decryption.
        If sNewPassword <> sVerifyPassword Then
            lErrno = 1610
            GoTo bye_now
        End If

        ouserProfile = New UserProfile
        ' For the active user, the loaded profile is reused and the lock and validity checks are
        ' skipped. This line needs activeUserProfile to be set, otherwise a runtime error goes to
        ' bye.
        If activeUserProfile.UserExternalId = sUserId Then
            ouserProfile = activeUserProfile
        Else
            ouserProfile.UserExternalId = sUserId
            If ouserProfile.getInfoByUserExternalId(dtCurrTimeStamp, False, True, lErrno, sErrDescr) = False Then
                lErrno = 1601
                GoTo bye_now
            End If

            'check if userProfile is locked
            If ouserProfile.LockedOut Then
                lErrno = 1604
                GoTo bye_now
            End If
            'check if user login into the system if within the expire date
            If ouserProfile.GoodFromDate < dtCurrTimeStamp And ouserProfile.GoodUntilDate > dtCurrTimeStamp Then

            Else
                ' Also reached when the timestamp equals GoodFromDate or GoodUntilDate, because
                ' the window test above uses strict comparisons.
                lErrno = 1605
                GoTo bye_now
            End If
        End If

        oEncDec = New Encdec

        ' Encrypts the supplied current password up front; this encrypted form is what gets stored
        ' as the prior password, while the current-password check below compares plain text.
        If oEncDec.encryptPassword(sPassword, String.Empty, sOldPassword, lErrno, sErrDescr) = False Then
            GoTo bye_now
        End If

        If sOldPassword = String.Empty Then
            GoTo bye_now
        End If
        If decryptValue((ouserProfile.UserPassword), sStoredValue, lErrno, sErrDescr) = False Then
            GoTo bye_now
        End If
        If thePolicy.caseSensitive = False Then sStoredValue = UCase(sStoredValue)
        If sStoredValue <> sPassword Then
            lErrno = 1614
            GoTo bye_now
        End If
        ' iNewPassLength comes from the caller and is not measured from sNewPassword. For example,
        ' with a minimum of 6 and a maximum of 12, a length of 5 fails here and 13 fails the next
        ' check.
        If iNewPassLength < thePolicy.minPswrdLength Then
            lErrno = 1606
            GoTo bye_now
        End If

        If iNewPassLength > thePolicy.maxPswrdLength Then
            lErrno = 1607
            GoTo bye_now
        End If

        ' In case-insensitive mode the inputs are already upper-cased, so changing "Pass1" to
        ' "PASS1" is rejected as unchanged.
        If sPassword = sNewPassword Then
            lErrno = 1608
            GoTo bye_now
        End If

        If oEncDec.encryptPassword(sNewPassword, String.Empty, sEncryptedPassword, lErrno, sErrDescr) = False Then
            GoTo bye_now
        End If
        If sEncryptedPassword = String.Empty Then
            GoTo bye_now
        End If

        'uniqunesss of passwords
        If checkPriorPasswords(sEncryptedPassword, ouserProfile, lErrno, sErrDescr) Then
            ' checkPriorPasswords sets its own lErrno on a match, and this line replaces that
            ' code.
            lErrno = 1609
            GoTo bye_now
        End If

        'create a prior Password
        If ouserProfile.createNewPriorPassword(sOldPassword, lErrno, sErrDescr) = False Then
            GoTo bye_now
        End If

        'update userProfile information
        oTran = New TranConnect

        ' The new encrypted password is stored, the forced-change flag is cleared and the grace
        ' logon count is reset from the policy before saving.
        ouserProfile.UserPassword = sEncryptedPassword
        ouserProfile.ChgPswrdNextLogon = 0
        ouserProfile.GraceLogonCount = thePolicy.graceLogons
        ' With pswrdExpireDays of 90, a dated profile now expires 90 days after
        ' goOSInfo.dtCurrDate, while a profile holding the far-future "infinite" value keeps it.
        ' With 0 or less, an expiry on or before today is replaced by that far-future value.
        If thePolicy.pswrdExpireDays > 0 Then
            If ouserProfile.PswrdExpireDate <> #12/31/9999# Then       'if not infinite
                ouserProfile.PswrdExpireDate = DateAdd(DateInterval.Day, thePolicy.pswrdExpireDays, goOSInfo.dtCurrDate)
            End If
        Else
            If ouserProfile.PswrdExpireDate <= goOSInfo.dtCurrDate Then
                ouserProfile.PswrdExpireDate = #12/31/9999#
            End If
        End If
        ' Queues the profile and the last item of myPriorPasswords so that one persistObjects call
        ' saves both. This relies on the last item being the record createNewPriorPassword just
        ' added.
        oTran.colPersistObjects.Add(ouserProfile)
        oTran.colPersistObjects.Add(ouserProfile.myPriorPasswords(ouserProfile.myPriorPasswords.Count))

        If oTran.persistObjects(0, dtCurrTimeStamp, ouserProfile.UserExternalId, lErrno, sErrDescr) = False Then
            GoTo bye_now
        End If

        ' bDBOK becomes True only here, after persistence, so every earlier jump to bye_now
        ' returns False.
        bDBOK = True

        GoTo bye_now

' Runtime errors are logged through validateError and then fall through to bye_now, which releases
' the locals and returns bDBOK.
bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "changePassword", msOBJECTNAME)

bye_now:

        oEncDec = Nothing
        ouserProfile = Nothing
        oTran = Nothing
        Return bDBOK
    End Function

    ''' <summary>
    ''' Returns True, with lErrno set, when sEncryptedPassword equals one of the newest
    ''' pswrdUniqueCount prior passwords. The comparison is on encrypted text, so a match needs an
    ''' identical encryption result.
    ''' </summary>
    Private Function checkPriorPasswords(ByVal sEncryptedPassword As String, _
                                    ByRef ouserProfile As UserProfile, _
                                    Optional ByRef lErrno As Integer = 0, _
                                    Optional ByRef sErrDescr As String = "") As Boolean

        Dim colPriorPassword As Collection
        Dim lcount As Integer
        Dim bResult As Boolean = False
        Dim i As Integer

        On Error GoTo bye

        i = thePolicy.pswrdUniqueCount
        colPriorPassword = ouserProfile.myPriorPasswords
        ' Walks backwards from the newest entry. With Count 5 and a unique count of 3 it checks
        ' items 5, 4 and 3. With Count 2 it checks 2 and 1, then leaves at lcount 0. A unique
        ' count of 0 runs no iterations and returns False.
        For lcount = colPriorPassword.Count To colPriorPassword.Count - i + 1 Step -1
            If lcount < 1 Then GoTo bye_now
            If colPriorPassword.Item(lcount).priorPassword = sEncryptedPassword Then
                lErrno = 1611
                bResult = True
                Exit For
            End If
        Next

        GoTo bye_now
bye:
    	validateError(moErrorHandler, lErrno, sErrDescr, "checkPriorPasswords", msOBJECTNAME)
bye_now:
        colPriorPassword = Nothing

        Return bResult

    End Function

    ''' <summary>
    ''' Plain wrapper over mactiveUserProfile; getAllInfo replaces it on each successful profile
    ''' load.
    ''' </summary>
    Public Property activeUserProfile() As UserProfile

        Get
            Return mactiveUserProfile
        End Get

        Set(ByVal Value As UserProfile)
            mactiveUserProfile = Value
        End Set
    End Property


    ''' <summary>
    ''' Loads the policy on first use and the profile for sUserId at dtEffDate, then makes that
    ''' profile active before checking its state. A failed lookup, or one that sets lErrno, returns
    ''' False and keeps any earlier active profile. Lock and validity failures return False but
    ''' leave the new profile active. A pending forced change, no grace logons left, or an expired
    ''' password return True with lErrno set.
    ''' </summary>
    Public Function getAllInfo(ByVal dtEffDate As Date, ByVal sUserId As String, _
                Optional ByRef lErrno As Integer = 0, _
                Optional ByRef sErrDescr As String = "") As Boolean


        Dim mbOK As Boolean = False
        Dim oProfile As UserProfile
        On Error GoTo bye

        ' The policy is fetched only while thePolicy is Nothing, and later calls on this instance
        ' reuse it.
        If thePolicy Is Nothing Then
            thePolicy = New Policy
            If thePolicy.getInfo(dtEffDate, lErrno, sErrDescr) = False Then

                Return mbOK

            End If
        End If

        goOSInfo.getCurrentTimeStamp(0, "")
        oProfile = New UserProfile
        oProfile.UserExternalId = sUserId
        If oProfile.getInfoByUserExternalId(dtEffDate, False, True, lErrno, sErrDescr) = False Then
            lErrno = 1601
            oProfile = Nothing
            Return mbOK
        Else
            ' A lookup that succeeds but still reports a non-zero lErrno is treated as a failure,
            ' and the profile is dropped.
            If lErrno <> 0 Then
                oProfile = Nothing
                Return mbOK
            End If
        End If

        If Not (activeUserProfile Is Nothing) Then
            activeUserProfile = Nothing
        End If
        activeUserProfile = oProfile
        oProfile = Nothing
        If activeUserProfile.LockedOut Then
            lErrno = 1604
            Return mbOK
        End If
        ' Inclusive window: the profile is valid from GoodFromDate through GoodUntilDate, measured
        ' against goOSInfo.dtCurrTimeStamp rather than dtEffDate.
        If activeUserProfile.GoodFromDate <= goOSInfo.dtCurrTimeStamp And activeUserProfile.GoodUntilDate >= goOSInfo.dtCurrTimeStamp Then

        Else
            lErrno = 1605
            Return mbOK
        End If

        ' ChgPswrdNextLogon is used as a truth value in the Or, and a grace count of 0 or less
        ' also triggers this branch. It runs before the expiry check, so a profile that meets both
        ' conditions reports this code.
        If activeUserProfile.ChgPswrdNextLogon Or activeUserProfile.GraceLogonCount <= 0 Then
            lErrno = 1613
            Return True
        End If

        ' The password counts as expired only when its expiry falls strictly before the current
        ' timestamp.
        If activeUserProfile.PswrdExpireDate < goOSInfo.dtCurrTimeStamp Then
            lErrno = 1615
            Return True
        End If


        Return True


bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME)
        Return mbOK

    End Function
    ' *********************************************************************************************
    '   NAME:           getSecurityLoginInfo
    '   PARAMETERS :    lErrno - integer  [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:      Client Applications
    '   PURPOSE:        Get Security DSN from the registry and initialize the DSN and set oTranconnect to complete
    '   DESCRIPTION:    This function will be called at the beginning of the application
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function getSecurityLoginInfo(Optional ByRef lErrno As Integer = 0, _
                                         Optional ByRef sErrDescr As String = "") As Boolean
        Dim oRegAPI As RegAPI = New RegAPI()
        Dim bOK As Boolean = False
        Dim sPassword As String
        Dim sUId As String
        Dim sDecryptedPswrd As String
        Dim sDSN As String
        Dim sDecryptedDStore As String
        Dim sDecryptedUId As String
        Dim sTimeOut As String
        Dim sInitialCatalog As String
        Dim sProvider As String

        Try

            ' sUId is a fixed non-empty value that decryptValue processes below, so the
            ' IsNullOrEmpty test always passes.
            sUId = "SecurityUnknownPerson"

            If Not String.IsNullOrEmpty(sUId) Then
                ' The registry section is keyed by the executing assembly's ProductName, so each
                ' product reads its own "Security" settings.
                sPassword = oRegAPI.GetSetting(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName, "Security", "SecurityPassWord", String.Empty)

                If Not String.IsNullOrEmpty(sPassword) Then
                    ' Each step runs only if the previous one succeeded. bOK turns True only after
                    ' both connection strings are built and goTranconnect.setComplete succeeds.
                    If decryptValue(Trim(sPassword), sDecryptedPswrd, lErrno, sErrDescr) Then
                        If decryptValue(Trim(sUId), sDecryptedUId, lErrno, sErrDescr) Then
                            If getRegistryKeys(sDecryptedDStore, sProvider, sTimeOut, sInitialCatalog, lErrno, sErrDescr) Then
                                If parseDSN(sDecryptedUId, sDecryptedPswrd, sDecryptedDStore, sProvider, sTimeOut, sInitialCatalog, sDSN) Then

                                    goOSInfo.DSN = sDSN

                                    ' The Crystal string reuses the same user, password, data
                                    ' source and catalog, but has no provider or timeout.
                                    If parseCrystalDSN(sDecryptedUId, sDecryptedPswrd, sDecryptedDStore, sInitialCatalog, sDSN) Then

                                        goOSInfo.crystalDSN = sDSN

                                        If goTranconnect.setComplete(False, lErrno, sErrDescr) Then
                                            bOK = True
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If
            End If

            goOSInfo.DSN = System.Configuration.ConfigurationManager.ConnectionStrings("Prod").ConnectionString

        Catch ex As Exception
            ' An exception returns False at once and skips the final DSN assignment.
            errHandle(ex)
            Return False
        End Try

        Return bOK

    End Function

    ''' <summary>
    ''' Publishes this instance as the global goSecuritySystem for other code to use.
    ''' </summary>
    Public Sub setBRSecuritySystem()
        goSecuritySystem = Me
    End Sub

    ''' <summary>
    ''' Returns the global goOSInfo, which holds the timestamps and connection strings this class
    ''' sets.
    ''' </summary>
    Public Function getBROSInfo() As OSInfo

        Return goOSInfo

    End Function

    ''' <summary>
    ''' Builds the provider connection string from the given parts plus an APP tag taken from the
    ''' assembly's product name and version. It always returns True.
    ''' </summary>
    Private Function parseDSN(ByVal sUserId As String, _
                              ByVal sPassword As String, _
                              ByVal sDataSource As String, _
                              ByVal sProvider As String, _
                              ByVal sTimeOut As String, _
                              ByVal sInitialCatalog As String, _
                              ByRef sConnectString As String) As Boolean

        Dim vbbuild As String
        vbbuild = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart.ToString 'This part of the Version set automatically and incremented at each build


        ' Example: provider P, user u, password p, source S, catalog C, timeout 30, product Tax at
        ' version 2.1.37 give "PROVIDER=P;User Id=u;Password=p;Data Source=S;Initial
        ' Catalog=C;Connect Timeout=30;APP=Tax.2.1.37;".
        sConnectString = "PROVIDER=" & sProvider & ";User Id=" & sUserId & ";Password=" & sPassword & ";Data Source=" & sDataSource & ";Initial Catalog=" & sInitialCatalog & ";Connect Timeout=" & sTimeOut & ";" & _
        "APP=" & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & vbbuild & ";"

        Return True

    End Function
    ' *********************************************************************************************
    '   NAME:           parseCrystalDSN
    '   PARAMETERS :    sUserId - string [input]
    '                   sPassword - string [input]
    '                   sDataSource - string [input]
    '                   sInitialCatalog - string [input]
    '                   sConnectString - string [output]
    '
    '   CALLED BY:      getSecurityLoginInfo
    '   PURPOSE:        Parse Security password and database string to create a DSN
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Private Function parseCrystalDSN(ByVal sUserId As String, _
                              ByVal sPassword As String, _
                              ByVal sDataSource As String, _
                              ByVal sInitialCatalog As String, _
                              ByRef sConnectString As String) As Boolean

        Dim vbbuild As String
        vbbuild = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart.ToString 'This part of the Version set automatically and incremented at each build

        ' With the same example values this gives "DSN=S;UID=u;PWD=p;DSQ=C;APP=Tax.2.1.37;".
        sConnectString = "DSN=" & sDataSource & ";UID=" & sUserId & ";PWD=" & sPassword & ";" & _
                         "DSQ=" & sInitialCatalog & ";APP=" & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & vbbuild & ";"

        Return True


    End Function
    ' *********************************************************************************************
    '   NAME:           decryptValue
    '   PARAMETERS :    sStoredPassWord - string [input]
    '                   sdecryptedPassword - string [output]
    '                   lErrno - integer  [output]
    '                   sErrDescr - string [output]
    '   CALLED BY:      login
    '   PURPOSE:        decrypt value
    '   DESCRIPTION:    This function will be used for decrypting password
    '
    '   There are no errors thrown by this method.
    '*********************************************************************************************
    Private Function decryptValue(ByRef sStoredPassWord As String, _
                                  ByRef sdecryptedPassword As String, _
                                  ByRef lErrno As Integer, _
                                  ByRef sErrDescr As String) As Boolean
        ' The result is assigned through the function name, so each Exit Function returns False
        ' unless decryptPassword succeeded and produced non-empty text. A runtime error also
        ' returns False after validateError.
        Dim oEncDec As Encdec
        On Error GoTo bye

        oEncDec = New Encdec
        decryptValue = False
        sdecryptedPassword = "PASSWORD_PLACEHOLDER"

        If oEncDec.decryptPassword(sStoredPassWord, String.Empty, sdecryptedPassword, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If sdecryptedPassword = String.Empty Then
            Exit Function
        End If

        decryptValue = True
        Exit Function

bye:
        validateError(moErrorHandler, lErrno, sErrDescr, "decryptValue", msOBJECTNAME)

    End Function
    ' *********************************************************************************************
    '   NAME:           setApplicationLogin
    '   PARAMETERS :    dtEffDate - date [input]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '   CALLED BY:     
    '   PURPOSE:        apply login
    '   DESCRIPTION:    This function will login
    '
    '   There are no errors thrown by this method.
    '*********************************************************************************************
    Private Function setApplicationLogin(ByRef dtEffDate As Date, _
                                         Optional ByRef lErrno As Integer = 0, _
                                         Optional ByRef sErrDescr As String = "") As Boolean
        ' Switches the primary connection string to the application's own database account. The
        ' SecApplication record named after ProductName supplies an encrypted user id, and that
        ' user's profile supplies the stored password, which is combined with the registry
        ' connection settings. crystalDSN is not rebuilt here. A failed application lookup
        ' replaces lErrno with 99.
        On Error GoTo bye

        Dim bOK As Boolean = False
        Dim oRegAPI As RegAPI = New RegAPI()
        Dim sDecryptedPswrd As String
        Dim sDSN As String
        Dim sDecryptedDStore As String
        Dim sDecryptedUId As String
        Dim oApplication As SecApplication = New SecApplication()
        Dim ouserProfile As UserProfile = New UserProfile()
        Dim sTimeOut As String
        Dim sProvider As String
        Dim sInitialCatalog As String

        oApplication.name = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName
        If oApplication.getSecApplicationByName(dtEffDate, lErrno, sErrDescr) = False Then
            lErrno = 99
            Return bOK
        End If

        If decryptValue((oApplication.dbUserId), sDecryptedUId, lErrno, sErrDescr) = True Then
            ouserProfile.UserExternalId = sDecryptedUId

            ' This lookup passes the policy's caseSensitive flag, so thePolicy must already be
            ' loaded, as login ensures through getAllInfo.
            If ouserProfile.getInfoByUserExternalId(dtEffDate, thePolicy.caseSensitive, False, lErrno, sErrDescr) = True Then
                If decryptValue((ouserProfile.UserPassword), sDecryptedPswrd, lErrno, sErrDescr) = True Then
                    If getRegistryKeys(sDecryptedDStore, sProvider, sTimeOut, sInitialCatalog, lErrno, sErrDescr) = True Then
                        If parseDSN(sDecryptedUId, sDecryptedPswrd, sDecryptedDStore, sProvider, sTimeOut, sInitialCatalog, sDSN) = True Then

                            goOSInfo.DSN = sDSN

                            If goTranconnect.setComplete(False, lErrno, sErrDescr) Then
                                bOK = True
                            End If
                        End If
                    End If
                End If
            End If
        End If


        Return bOK

bye:
        validateError(moErrorHandler, lErrno, sErrDescr, "setApplicationLogin", msOBJECTNAME)

        Return bOK
    End Function
    ' *********************************************************************************************
    '   NAME:           getRegistryKeys
    '   PARAMETERS :    sDataSource - string [output]
    '                   sProvider - string [output]
    '                   sTimeOut - string [output]
    '                   sInitialCatalog - string [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        get Registry Keys
    '   DESCRIPTION:    This function if called will return Registers
    '
    '   There are no errors thrown by this method.
    '*********************************************************************************************
    Private Function getRegistryKeys(ByRef sDataSource As String, _
                                        ByRef sProvider As String, _
                                        ByRef sTimeOut As String, _
                                        ByRef sInitialCatalog As String, _
                                        Optional ByRef lErrno As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean

        ' Reads DataSource, Provider, TimeOut and InitialCatalog in that order and stops at the
        ' first blank value after Trim. Returns True only when all four are non-blank. Values
        ' after the first blank one are never read, so their ByRef arguments keep what the caller
        ' passed.
        On Error GoTo bye

        Dim toRet As Boolean = False

        Dim oRegAPI As RegAPI = New RegAPI()

        sDataSource = oRegAPI.GetSetting(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName, "Security", "DataSource", String.Empty)
        If Trim(sDataSource) <> String.Empty Then

            sProvider = oRegAPI.GetSetting(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName, "Security", "Provider", String.Empty)
            If Trim(sProvider) <> String.Empty Then
                sTimeOut = oRegAPI.GetSetting(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName, "Security", "TimeOut", String.Empty)
                If Trim(sTimeOut) <> String.Empty Then

                    sInitialCatalog = oRegAPI.GetSetting(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName, "Security", "InitialCatalog", String.Empty)

                    If Trim(sInitialCatalog) <> String.Empty Then
                        toRet = True
                    End If
                End If
            End If
        End If

        Return toRet

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "getRegistryKeys", msOBJECTNAME)

        Return toRet

    End Function
    ' *********************************************************************************************
    '   NAME:           getAllGroup
    '   PARAMETERS :    dtEffDate - date [input]
    '                   colGroup - collection [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        get All Groups
    '   DESCRIPTION:    This function if called will return all groups with reference date 
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function getAllGroup(ByRef dtEffDate As Date, _
                                ByRef colGroup As Collection, _
                                Optional ByRef lErrno As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean

        ' Asks a fresh SecurityGroup for all groups effective at dtEffDate; unlike the ByAdminUser
        ' variant, it does not need an active profile.
        On Error GoTo bye
        Dim oGroup As SecurityGroup = New SecurityGroup()
        Dim bOK As Boolean = False
        If oGroup.getAllInfo(dtEffDate, colGroup, lErrno, sErrDescr) Then
            bOK = True
        End If

        Return True

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "getAllGroup", msOBJECTNAME)

        Return bOK

    End Function

    ' *********************************************************************************************
    '   NAME:           getInfo
    '   PARAMETERS :    oUserProfile - object [input]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        get Info
    '   DESCRIPTION:    This function if called will return info based on userprofile reference date 
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function getInfo(ByVal ouserProfile As UserProfile, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        ' Refreshes the timestamp and fills ouserProfile by its UserExternalId. thePolicy must
        ' already be loaded for caseSensitive, or a runtime error goes to validateError. A failed
        ' lookup leaves the default False.
        On Error GoTo bye

        Dim bok As Boolean = False

        goOSInfo.getCurrentTimeStamp(0, "")
        If ouserProfile.getInfoByUserExternalId(goOSInfo.dtCurrTimeStamp, thePolicy.caseSensitive, True, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        Return True

bye:
       validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)

    End Function
    ' *********************************************************************************************
    '   NAME:           isSuperUser
    '   PARAMETERS :    bisSuperUser - boolean [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        check super user
    '   DESCRIPTION:    This function will check if user is super user
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function isSuperUser(ByRef bisSuperUser As Boolean, _
                                Optional ByRef lErrno As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean

        ' A super user is one whose active profile resolves a group and a role both named
        ' "Administrator". A True result only means the check ran; bisSuperUser carries the
        ' answer, and a failed lookup may also set lErrno.
        On Error GoTo bye

        Dim oGroup As SecurityGroup = New SecurityGroup
        Dim oRole As Role = New Role
        Dim bOK As Boolean = False

        bisSuperUser = False
        If activeUserProfile.getGroupRoleByName(oGroup, oRole, "Administrator", "Administrator", lErrno, sErrDescr) Then

            bisSuperUser = True

        Else

            bisSuperUser = False

        End If

        Return True

bye:

       validateError(moErrorHandler, lErrno, sErrDescr, "isSuperUser", msOBJECTNAME)
        Return bOK

    End Function
    ' *********************************************************************************************
    '   NAME:           getAllUserProfileByAdminUser
    '   PARAMETERS :    dtEffDate - date [input]
    '                   colUserProfile - collection [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        get all UserProfile by Admin User
    '   DESCRIPTION:    This function if called will return all User Profiles based od administrator and date
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function getAllUserProfileByAdminUser(ByRef dtEffDate As Date, _
                                                 ByRef colUserProfile As Collection, _
                                                 Optional ByRef lErrno As Integer = 0, _
                                                 Optional ByRef sErrDescr As String = "") As Boolean




        ' Delegates to activeUserProfile, so an active profile is required; colUserProfile is
        ' filled by that call.
        On Error GoTo bye
        Dim mbok As Boolean = False

        If activeUserProfile.getAllUserProfileByAdminUser(dtEffDate, colUserProfile, lErrno, sErrDescr) Then
            mbok = True
        End If

        Return True

bye:

      validateError(moErrorHandler, lErrno, sErrDescr, "getAllUserProfileByAdminUser", msOBJECTNAME)

        Return mbok
    End Function
    ' *********************************************************************************************
    '   NAME:           getAllGroupByAdminUser
    '   PARAMETERS :    dtEffDate - date [input]
    '                   colGroup - collection [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        get all Group by Admin User
    '   DESCRIPTION:    This function if called will return all Grops based od administrator and date
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function getAllGroupByAdminUser(ByRef dtEffDate As Date, _
                                           ByRef colGroup As Collection, _
                                           Optional ByRef lErrno As Integer = 0, _
                                           Optional ByRef sErrDescr As String = "") As Boolean

        ' Delegates to the active profile; if that call fails, Exit Function returns the default
        ' False.
        On Error GoTo bye
        Dim mbok As Boolean = False
        If Not activeUserProfile.getAllGroupByAdminUser(dtEffDate, colGroup, lErrno, sErrDescr) Then
            Exit Function
        End If

        Return True

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "getAllGroupByAdminUser", msOBJECTNAME)
        Return mbok
    End Function
    ' *********************************************************************************************
    '   NAME:           decryptPassword
    '   PARAMETERS :    sPassword - string [input]
    '                   sdecryptedPassword - string [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        decrypt password
    '   DESCRIPTION:    This function will decrypt password
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function decryptPassword(ByRef sPassword As String, _
                                   ByRef sdecryptedPassword As String, _
                                   Optional ByRef lErrno As Integer = 0, _
                                   Optional ByRef sErrDescr As String = "") As Boolean
        ' Returns True only when decryptValue produced non-empty plain text.
        On Error GoTo bye

        Dim bOK As Boolean = False

        If Not decryptValue(sPassword, sdecryptedPassword, lErrno, sErrDescr) Then
            Exit Function
        End If

        Return True

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "decryptPassword", msOBJECTNAME)

        Return bOK
    End Function
    ' *********************************************************************************************
    '   NAME:           encryptPassword
    '   PARAMETERS :    sPassword - string [input]
    '                   sEncryptedPassword - string [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        encrypt password
    '   DESCRIPTION:    This function will encrypt password
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function encryptPassword(ByRef sPassword As String, _
                                    ByRef sEncryptedPassword As String, _
                                   Optional ByRef lErrno As Integer = 0, _
                                   Optional ByRef sErrDescr As String = "") As Boolean

        ' Returns True only when encryptValue produced non-empty encrypted text.
        On Error GoTo bye
        Dim bOK As Boolean = False
        If Not encryptValue(sPassword, sEncryptedPassword, lErrno, sErrDescr) Then
            Exit Function
        End If

        Return True

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "enryptPassword", msOBJECTNAME)

        Return bOK
    End Function
    ' *********************************************************************************************
    '   NAME:           encryptValue
    '   PARAMETERS :    sStoredPassWord - string [input]
    '                   sEncryptedPassword - string [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '   CALLED BY:     
    '   PURPOSE:        encrypt value
    '   DESCRIPTION:    This function will encrypt value
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Private Function encryptValue(ByRef sStoredPassWord As String, _
                                    ByRef sEncryptedPassword As String, _
                                    ByRef lErrno As Integer, _
                                    ByRef sErrDescr As String) As Boolean
        ' Uses the same Encdec.encryptPassword call as changePassword with an empty second
        ' argument. An empty result counts as failure, and a runtime error returns False after
        ' validateError.
        On Error GoTo bye

        Dim oEncDec As Encdec

        oEncDec = New Encdec
        encryptValue = False


        If oEncDec.encryptPassword(sStoredPassWord, String.Empty, sEncryptedPassword, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If sEncryptedPassword = String.Empty Then
            Exit Function
        End If

        Return True

bye:
       validateError(moErrorHandler, lErrno, sErrDescr, "encryptValue", msOBJECTNAME)

    End Function

    ' *********************************************************************************************
    '   NAME:           isMultiRole
    '   PARAMETERS :    bisMultiRole - boolean [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        check is user has multi role
    '   DESCRIPTION:    This function will check if user assign to multiple roles
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function isMultiRole(ByRef bisMultiRole As Boolean, _
                               Optional ByRef lErrno As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        ' Example: a profile with 2 responsibilities sets bisMultiRole True, while 1 or 0 sets it
        ' False. An active profile is required.
        On Error GoTo bye
        Dim bOK As Boolean = False
        Dim lcount As Integer

        bisMultiRole = False
        If activeUserProfile.theResponsibility.Count > 1 Then
            bisMultiRole = True
        Else
            bisMultiRole = False
        End If

        Return True

bye:
        validateError(moErrorHandler, lErrno, sErrDescr, "isMultiRole", msOBJECTNAME)

    End Function

    ' *********************************************************************************************
    '   NAME:           loadUserGroup
    '   PARAMETERS :    mcolUserGroup - group collection [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        load user group
    '   DESCRIPTION:    This function will load user group based on activeUserProfile
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function loadUserGroup(ByRef mcolUserGroup As Collection, _
                              ByRef lErrno As Integer, _
                              ByRef sErrDescr As String) As Boolean
        ' Delegates to activeUserProfile.loadUserGroup; a runtime error, such as no active
        ' profile, returns False after validateError.
        On Error GoTo bye

        Dim bOK As Boolean = False

        If activeUserProfile.loadUserGroup(mcolUserGroup, lErrno, sErrDescr) Then

            Return True

        Else

            Return bOK

        End If

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "loadUserGroup", msOBJECTNAME)

    End Function
    ' *********************************************************************************************
    '   NAME:           getDefaultRole
    '   PARAMETERS :    oGroup - security group [output]
    '                   oRole - role [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        get default role
    '   DESCRIPTION:    This function will return default role 
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function getDefaultRole(ByRef oGroup As SecurityGroup, _
                               ByRef oRole As Role, _
                               Optional ByRef lErrno As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        ' Delegates to activeUserProfile.getDefault. login also treats lErrno 1612 after a True
        ' result as a failure.
        On Error GoTo bye

        Dim bok As Boolean = False


        If activeUserProfile.getDefault(oGroup, oRole, lErrno, sErrDescr) = False Then

            Return bok

        End If

        Return True

bye:

       validateError(moErrorHandler, lErrno, sErrDescr, "getDefaultRole", msOBJECTNAME)

        Return bok

    End Function
    ' *********************************************************************************************
    '   NAME:           getActiveRoleStartUpForm
    '   PARAMETERS :    sForm - sting [output]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        get active role start up form
    '   DESCRIPTION:    This function if called will get active role start up form from activeUserProfile
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function getActiveRoleStartUpForm(ByRef sForm As String, _
                                             Optional ByRef lErrno As Integer = 0, _
                                             Optional ByRef sErrDescr As String = "") As Boolean

        ' Fills sForm with the start-up form of the active profile's current role; if that call
        ' fails, the default False is returned.
        On Error GoTo bye
        Dim bok As Boolean = False
        If activeUserProfile.getActiveRoleStartUpForm(sForm, lErrno, sErrDescr) Then
            'nothing to do
        Else
            Exit Function
        End If

        Return True

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "getActiveRoleStartUpForm", msOBJECTNAME)

    End Function
    ' *********************************************************************************************
    '   NAME:           storeResponsibility
    '   PARAMETERS :    bdefaultGroupRole - boolean [input]
    '                   bchangedForm - boolean [input]
    '                   sDefaultForm - sting [input]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        store Responsibility
    '   DESCRIPTION:    This function if called will store responsibity of the activeUserProfile
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function storeResponsibility(ByRef bdefaultGroupRole As Boolean, _
                                        ByRef bchangedForm As Boolean, _
                                        Optional ByRef sDefaultForm As String = "", _
                                        Optional ByRef lErrno As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean

        ' All three flags pass straight to activeUserProfile.storeResponsibility, so the active
        ' profile decides what is saved.
        On Error GoTo bye
        Dim bok As Boolean = False

        If activeUserProfile.storeResponsibility(bdefaultGroupRole, bchangedForm, sDefaultForm, lErrno, sErrDescr) = False Then
            Return bok
        End If

        Return True

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "storeResponsibility", msOBJECTNAME)

        Return bok

    End Function
    ' *********************************************************************************************
    '   NAME:           countUserProfileByUserExternalId
    '   PARAMETERS :    suserExternalId - sting [input]
    '                   bisIdAvailable - boolean [output]
    '                   dtEffDate - date [input]
    '                   lErrno - integer [output]
    '                   sErrDescr - string [output]
    '
    '   CALLED BY:     
    '   PURPOSE:        count user profile by userExternalId
    '   DESCRIPTION:    This function if called will check through the activeUserProfile if the userExternalId is available
    '
    '   There are no errors thrown by this method.
    ' *********************************************************************************************
    Public Function countUserProfileByUserExternalId(ByRef suserExternalId As String, _
                                                     ByRef bisIdAvailable As Boolean, _
                                                     ByRef dtEffDate As Date, _
                                                    Optional ByRef lErrno As Integer = 0, _
                                                    Optional ByRef sErrDescr As String = "") As Boolean
        ' bisIdAvailable is set by the active profile's lookup for dtEffDate; a True result only
        ' means the lookup succeeded.
        On Error GoTo bye

        Dim bok As Boolean = False

        If activeUserProfile.countUserProfileByUserExternalId(suserExternalId, bisIdAvailable, dtEffDate, lErrno, sErrDescr) Then
            'nothing to do

        Else

            Return bok

        End If

        Return True

bye:

        validateError(moErrorHandler, lErrno, sErrDescr, "countUserProfileByUserExternalId", msOBJECTNAME)

    End Function


End Class

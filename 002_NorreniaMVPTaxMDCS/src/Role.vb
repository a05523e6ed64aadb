Option Strict Off
Option Explicit On
Public Class Role
    Inherits Norrenia.MVPTax.MD.CS.Base

	Private mcolRoleByGroup As Collection
	Public mcolRoles As Collection
	Public mcolAllRoles As Collection
	Public theResponsibility As Collection
	Public theRoleFunction As Collection
	Public theGroup As SecurityGroup
	Private mtheGroup As SecurityGroup
	Private mRole As Role
	Public Sub New()
		MyBase.New()
        msOBJECTNAME = "Role"
        msEffectiveDating = "Date"


        ' RoleId reads and writes the "id" key. The other properties use keys matching their own
        ' names.
        initializeProperty("id", 0, "mRoleId")
        initializeProperty("RoleName", "", "mRoleName")
        initializeProperty("DefaultForm", "", "mDefaultForm")
        initializeProperty("GroupId", 0, "mGroupId")
        initializeProperty("RoleDescription", "", "mroledescription")

	End Sub
	Public Property colRole() As Collection
		Get
			colRole = mcolRoleByGroup
		End Get
		Set(ByVal value As Collection)
			mcolRoleByGroup = value
		End Set
	End Property

    Public Property RoleId() As Integer
        Get
            RoleId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            ' hasChanged is set only when the new value differs from the stored one, so assigning
            ' an equal value does not mark the role changed.
            If mColProperties.Item("id") <> Value Then
                hasChanged = True
                mColProperties.Item("id") = Value
            End If
        End Set
    End Property
    Public Property RoleName() As String
        Get
            RoleName = mColProperties.Item("RoleName")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("RoleName") <> Value Then
                hasChanged = True
                mColProperties.Item("RoleName") = Value
            End If
        End Set
    End Property


    Public Property DefaultForm() As String
        Get
            DefaultForm = mColProperties.Item("DefaultForm")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("DefaultForm") <> Value Then
                hasChanged = True
                mColProperties.Item("DefaultForm") = Value
            End If
        End Set
    End Property

    Public Property GroupId() As Integer
        Get
            GroupId = mColProperties.Item("GroupId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("GroupId") <> Value Then
                hasChanged = True
                mColProperties.Item("GroupId") = Value
            End If
        End Set
    End Property

    Public Property RoleDescription() As String
        Get
            RoleDescription = mColProperties.Item("RoleDescription")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("RoleDescription") <> Value Then
                hasChanged = True
                mColProperties.Item("RoleDescription") = Value
            End If
        End Set
    End Property

    Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Role
        ' **********************************************************************************
        '   Description:  Instantiate and populate a Role object.
        '       Parameters:   -1 - lErrno - the Visual Basic Err.Number if
        '   types:  in       0 - sErrDescr - the Visual Basic
        '                                      Err.Description if an error occurs in the
        '                                      function.
        '       Returns:  a populated Role object
        '   Date Coded:   08/06/2002
        '   Modification
        '       History:  Date      Reason
        '                 08/06/2002 Isolate special cases.
        '
        ' **********************************************************************************

        On Error GoTo ErrorHandler

        ' RoleId is not copied, so the clone keeps the id set by its own constructor.
        Dim thisClone As New Role
        With thisClone
            .RoleName = Me.RoleName
            .DefaultForm = Me.DefaultForm
            .GroupId = Me.GroupId
            .RoleDescription = Me.RoleDescription
            ' The change time stamp is carried across along with the four data properties.
            .changeTimeStamp = Me.changeTimeStamp
        End With

        clone = thisClone

        Exit Function

' validateError fills lErrno and sErrDescr. The function result stays at the False set on entry.
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "clone", msOBJECTNAME)
        Exit Function
    End Function


    Public Function getInfo(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        ' *   Date Coded:
        ' *   Modification
        ' *       History:  Date ' *Reason
        '                 20020712 Rewrite for Framework 2.1
        ' *
        ' **********************************************************************************


        On Error GoTo ErrorHandler
        Dim sData(,) As String

        getInfo = False


        'Call the stored procedure
        If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then Exit Function
        ' The first failing call ends the function with lErrno and sErrDescr as that call set
        ' them.
        If Not goTranconnect.tran.getRole(RoleId, dtEffDate, sData, lErrno, sErrDescr) Then Exit Function
        RoleName = sData(1, 0)
        DefaultForm = sData(2, 0)
        GroupId = CInt(sData(8, 0))
        RoleDescription = sData(9, 0)
        begEffDate = sData(3, 0)
        endEffDate = sData(4, 0)
        changeTimeStamp = sData(7, 0)
        isNew = False
        hasChanged = False
        ' Then the group and the role functions, from the group id in sData.
        getInfo = getRemainingParts(dtEffDate, Nothing, sData, lErrno, sErrDescr)

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)

    End Function

    Public Function getInfoByIds(ByRef lAppFunctionId As Integer, ByRef bcanView As Boolean, ByRef bcanCreate As Boolean, ByRef bcanUpdate As Boolean, ByRef bcanDelete As Boolean, ByRef bcanExecute As Boolean, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        ' *      Function is for WEB USE ONLY
        ' *   Date Coded:
        ' *   Modification
        ' *       History:  Date ' *Reason
        '                 20020712 Rewrite for Framework 2.1
        '                 20020717 Rewrite for Persistence
        ' *
        ' **********************************************************************************


        On Error GoTo ErrorHandler
        getInfoByIds = False

        ' get results
        Dim lCount As Integer

        ' theRoleFunction must already be loaded, for example by getRoleFunctionInfo. If it is
        ' Nothing, the error handler runs and the result is False. The first entry matching both
        ' ids wins. When nothing matches, the ByRef flags keep their incoming values.
        For lCount = 1 To theRoleFunction.Count
            If (theRoleFunction(lCount).theAppFunction.appFunctionId = lAppFunctionId) And (theRoleFunction(lCount).theRole.roleId = RoleId) Then
                bcanView = theRoleFunction(lCount).canView
                bcanCreate = theRoleFunction(lCount).canCreate
                bcanUpdate = theRoleFunction(lCount).canUpdate
                bcanDelete = theRoleFunction(lCount).canDelete
                bcanExecute = theRoleFunction(lCount).canExecute
                Return True
            End If
        Next

        getInfoByIds = False
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByIds", msOBJECTNAME)

    End Function

    Public Function lockMe(ByVal dtBegEffDate As Date, ByVal sMachineId As String, ByVal sLockingFunction As String, ByVal sUserId As String, ByRef sLockedUserId() As String, ByVal iLockType As Integer, ByRef iReturnLockType As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Return Nothing
    End Function


    Public Function getValidAppFunction(ByRef colAppFunction As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        '   Function:   getValidAppFunction
        '   Description:  This function returns a collection of navigational application functions.
        '       Parameters:   -1 - lErrno - the Visual Basic Err.Number if
        '   types:  in       0 - sErrDescr - the Visual Basic
        '                                      Err.Description if an error occurs in the
        '                                      function.
        '   Date Coded:   03/14/2000
        '   Modification
        '       History:  Date      Reason
        '                 03/14/2000 Original
        '                 20020712 Rewrite for Framework 2.1

        Dim rpcrsRoleFunction As Integer
        ' **********************************************************************************
        On Error GoTo ErrorHandler
        getValidAppFunction = False
        'loop through role functions
        For rpcrsRoleFunction = 1 To theRoleFunction.Count
            ' Only navigational functions are added. The caller must supply an instantiated
            ' colAppFunction, because it is not created here.
            If theRoleFunction(rpcrsRoleFunction).theAppFunction.navigational Then
                ' The key is the appFunctionId as text. A repeated id raises a duplicate-key
                ' error, which ends the loop with the earlier functions already added.
                colAppFunction.Add(theRoleFunction(rpcrsRoleFunction).theAppFunction, theRoleFunction(rpcrsRoleFunction).theAppFunction.appFunctionId)
                ' The result is True only if at least one navigational function was added.
                getValidAppFunction = True
            End If
        Next rpcrsRoleFunction
        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "getValidAppFunction", msOBJECTNAME)
    End Function

    Private Function unPackDates(ByRef sData(,) As String, ByRef dtBegEffDate As Date, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        ' *  Function: unPackDates
        ' *      Description:  This function unpacks Effective Date information from the
        ' *      data array.
        ' *       Parameters:   -1 - sData - array of type character containing the
        ' *      detailed Line Item record.
        ' *          types:   0 - lErrno - the Visual Basic Err.Number if
        ' *                   0 - sErrDescr - the Visual Basic
        ' *                                      Err.Description if an error occurs in the
        ' *                                      function.
        ' *   Date Coded:
        ' *   Modification
        ' *       History:  Date ' *Reason
        '                 20020712 Rewrite for Framework 2.1
        ' *
        ' **********************************************************************************
        Dim iLoop As Integer
        On Error GoTo ErrorHandler

        unPackDates = False
        For iLoop = LBound(sData, 2) To UBound(sData, 2)
            ' Only column 0 of sData is read. The loop exits as soon as iLoop passes 0.
            If iLoop > 0 Then Exit For
            sUserId = sData(5, iLoop)
            sEffStatus = sData(6, iLoop)
            ' A value that CDate cannot convert jumps to the error handler, which leaves
            ' unPackDates False.
            dtChangeTimeStamp = CDate(sData(7, iLoop))
        Next
        unPackDates = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "unPackDates", msOBJECTNAME)

    End Function

    Public Function releaseLock(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Return Nothing
    End Function

    Public Function getRoleFunctionInfo(ByVal dtEffDate As Date, ByRef dtTable As DataTable, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        ' *  Description:  Given a Role object and an effective date, this function
        ' *  returns all associated role functions.
        ' *   Date Coded: 12/12/2001
        ' *   Modification
        ' *       History:  Date ' *Reason
        ' *
        ' **********************************************************************************


        On Error GoTo ErrorHandler
        getRoleFunctionInfo = False
        Dim RoleFunctionS As RoleFunction
        ' The collection is reset first, so a failed or empty lookup never leaves another role's
        ' functions behind.
        theRoleFunction = New Collection

        RoleFunctionS = New RoleFunction
        ' Pointing the lookup at Me makes it fetch functions for this role's RoleId.
        RoleFunctionS.theRole = Me
        If RoleFunctionS.getInfo(dtEffDate, dtTable, lErrno, sErrDescr) Then
            theRoleFunction = RoleFunctionS.colRoleFunction
            getRoleFunctionInfo = True
        Else
            ' A False result with lErrno still 0 is taken to mean the role has no functions. This
            ' counts as success and leaves an empty collection.
            If lErrno = 0 Then
                getRoleFunctionInfo = True
            End If
        End If

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "getRoleFunctionInfo", msOBJECTNAME)

    End Function

    Public Function getAllInfo(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        ' *      METHOD  : getAllInfo
        ' *      ACCESS  : Public
        ' *      ARGUMENTS:       -1 - lErrno - the Visual Basic Err.Number if
        ' *                       Return - sErrDescr - the Visual Basic
        ' *                                      Err.Description if an error occurs in the
        ' *                                      function.
        ' *  Description:  Given a effective date, this method returns a list of all the
        ' *      valid Roles of the group as of the passed date.
        ' *      The method returns a populated collection of Roles in the Roles
        ' *      collection.
        ' *   Date Coded: 20020717
        ' *   Modification
        ' *       History:  Date ' *Reason
        ' *
        ' **********************************************************************************


        Dim iLoop As Integer
        On Error GoTo ErrorHandler

        Dim sData(,) As String
        Dim Role As Role

        Dim dTable As DataTable
        ' mcolRoles is rebuilt on every call, so roles from an earlier group or date are
        ' discarded. theGroup must be set before calling.
        mcolRoles = New Collection
        getAllInfo = False
        If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then Exit Function
        If Not goTranconnect.tran.getAllRolesByGroup(theGroup.GroupId, dtEffDate, sData, dTable, lErrno, sErrDescr) Then Exit Function
        If dTable.Rows.Count > 0 Then
            For iLoop = 0 To dTable.Rows.Count - 1
                Role = New Role
                ' Rows that fail to unpack are skipped. getAllInfo is True only if at least one
                ' row was added.
                If unPack(Role, sData, dTable.Rows(iLoop), 0, lErrno, sErrDescr) Then
                    ' Roles are keyed by RoleId as text. A duplicate id raises an error and stops
                    ' the load.
                    mcolRoles.Add(Role, CStr(Role.RoleId))
                    getAllInfo = True
                End If
            Next
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME)

    End Function

    Public Function getRemainingParts(ByVal dtEffDate As Date, ByRef dtTable As DataTable, ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        ' *  Description:  Having gone through a Role object to obtain the role id,
        ' *      this function uses that Role id to obtain the other associated data
        ' *      attached to this particular object.
        ' *   Date Coded:
        ' *   Modification
        ' *       History:  Date ' *Reason
        ' *
        ' **********************************************************************************



        On Error GoTo ErrorHandler

        getRemainingParts = False
        theGroup = New SecurityGroup
        ' sData must hold at least nine entries in the first dimension of column 0. theGroup is
        ' replaced by a new SecurityGroup on each call.
        theGroup.GroupId = sData(8, 0)
        If Not theGroup.getInfo(dtEffDate, lErrno, sErrDescr) Then Exit Function


        ' Group details are loaded before role functions. If the group lookup fails, role
        ' functions are not fetched.
        If getRoleFunctionInfo(dtEffDate, dtTable, lErrno, sErrDescr) Then
            getRemainingParts = True
        Else
            Exit Function
        End If
        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "getRemainingParts", msOBJECTNAME)

    End Function


    Public Function getAllRolesForGroup(ByVal dtEffDate As Date, ByVal iGroupId As Integer, ByRef mcolRole As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        ' *      METHOD  : getAllRolesForGroup
        ' *      ACCESS  : Public
        ' *      ARGUMENTS:  ARG1 - effective date
        ' *                  ARG2 - Group Id
        ' *                  -1 - lErrno - the Visual Basic Err.Number if
        ' *                   Return - sErrDescr - the Visual Basic
        ' *                                      Err.Description if an error occurs in the
        ' *                                      function.
        ' *  Description:  Given a effective date and a group Id, this method returns a list
        ' *      of all the valid Roles as of the passed date.
        ' *      The method returns a populated collection of Roles in the Roles
        ' *      collection.
        ' *   Date Coded: 20020717
        ' *   Modification
        ' *       History:  Date ' *Reason
        ' *
        ' **********************************************************************************


        Dim iLoop As Integer
        On Error GoTo ErrorHandler

        Dim sData(,) As String
        Dim Role As Role
        Dim dTable As DataTable
        ' The caller's collection is replaced, not appended to. On any failure the caller gets an
        ' empty collection.
        mcolRole = New Collection
        getAllRolesForGroup = False

        If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then Exit Function
        If Not goTranconnect.tran.getAllRolesByGroup(iGroupId, dtEffDate, sData, dTable, lErrno, sErrDescr) Then Exit Function

        If dTable.Rows.Count > 0 Then
            For iLoop = 0 To dTable.Rows.Count - 1
                Role = New Role
                If unPack(Role, sData, dTable.Rows(iLoop), 0, lErrno, sErrDescr) Then
                    ' Roles are keyed by RoleId as text, so each id can appear only once.
                    mcolRole.Add(Role, CStr(Role.RoleId))
                    getAllRolesForGroup = True
                End If
            Next
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "getAllRolesForGroup", msOBJECTNAME)


    End Function

    Public Function deleteRole(ByVal mRoleId As Norrenia.MVPTax.MD.CS.Role, ByVal dtEffDate As Date, ByVal miTaxYear As Integer, ByVal WinUserName As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **********************************************************************************
        ' *  Function: deleteRole
        ' *  Description:  given a instantiated Role object, this function deletes all children
        ' *      associated with that particular role from the database.
        ' *   Date Coded: 20020723
        ' *   Modification
        ' *       History:   Date   ' *Reason
        ' *
        ' **********************************************************************************

        Dim i As Integer
        Dim iLoop As Integer
        Dim colResp As Collection
        Dim colRoleFunction As Collection
        Dim dTable As DataTable
        Dim dTableF As DataTable
        On Error GoTo ErrorHandler

        deleteRole = False

        'make a savepoint
        goTranconnect.setContext(True, lErrno, sErrDescr)


        ' Now Set all child records isDeleted flag to true.

        ' delete all users that have this role
        Dim theResponsibility As Responsibility
        theResponsibility = New Responsibility
        theResponsibility.theRole = mRoleId
        ' The user is asked to confirm only when this lookup returns True. When it returns False,
        ' deletion goes on without a prompt.
        If theResponsibility.getInfoByRoleId(dtEffDate, colResp, lErrno, sErrDescr) Then
            'delete responsibility from selected Role
            Dim rc As Integer = MsgBox("This Role has been assigned to " & colResp.Count & " User(s) " & vbCr & vbCr & "Do you wish to proceed?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Warning Roles Assigned Found")
            ' 6 is the value MsgBox returns for Yes. Any other answer, including the default No
            ' button, cancels the delete.
            If rc = "6" Then 'user selected Yes proceed
                For iLoop = 1 To colResp.Count
                    colResp(iLoop).isDeleted = True
                    colResp(iLoop).persist(goTranconnect, miTaxYear, dtEffDate, WinUserName)
                Next
            Else 'user selected no, do not delete the role.
                ' Nothing has been persisted yet on this path, so the role and its children stay
                ' as they were, and deleteRole returns False.
                goTranconnect.setComplete(True)
                Exit Function
            End If
        End If

        'delete role function from role
        Dim theRoleFunction As RoleFunction
        ' Children are marked deleted before their parents: user assignments first, then each
        ' function's controls, then the function, then the role itself.
        theRoleFunction = New RoleFunction
        theRoleFunction.theRole = mRoleId
        If theRoleFunction.getInfo(dtEffDate, dTableF, lErrno, sErrDescr) Then
            colRoleFunction = theRoleFunction.colRoleFunction
            'delete role control from each function
            Dim theRoleControl As RoleControl
            ' One RoleControl is reused for every function. theFunction is reassigned on each
            ' pass, so each lookup uses only the current function.
            theRoleControl = New RoleControl
            For i = 1 To colRoleFunction.Count
                theRoleControl.theFunction = colRoleFunction(i)
                If theRoleControl.getInfo(dtEffDate, dTable, lErrno, sErrDescr) Then
                    'delete role control from this function
                    Dim colControls As Collection
                    colControls = theRoleControl.colRoleControl
                    For iLoop = 1 To colControls.Count
                        colControls(iLoop).isDeleted = True
                        colControls(iLoop).persist(goTranconnect, miTaxYear, dtEffDate, WinUserName)
                    Next
                End If
                'delete role function from this Role
                colRoleFunction(i).isDeleted = True
                ' The function is persisted only after all of its controls have been marked
                ' deleted and persisted.
                colRoleFunction(i).persist(goTranconnect, miTaxYear, dtEffDate, WinUserName)
            Next
        End If

        ' mRoleId is the Role object being removed. It is flagged last so it is persisted after
        ' all of its children.
        mRoleId.isDeleted = True

        'cascade deletes and then delete yourself last

        mRoleId.persist(goTranconnect, miTaxYear, dtEffDate, WinUserName)

        'call commit
        deleteRole = True
        ' This is reached only when no error was raised. On an error the handler runs instead and
        ' deleteRole stays False.
        goTranconnect.setComplete(True)
        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrDescr, "deleteRole", msOBJECTNAME)

    End Function

End Class

' Represents a user account whose scalar fields live in the inherited property collection, and
' loads, unpacks and inspects such accounts and their security assignments. Query results arrive
' from goTranconnect.tran as a two-dimensional string array whose first index is the field and
' second the record. unPackMe copies one record into a profile, clears its change flags and
' attaches its prior-password history. getResponsibilityInfo fills theResponsibility, which the
' group, role and home-form methods then read, so it must run first; getActiveRoleStartUpForm and
' storeResponsibility also need activeRole set. The methods report failure through a False result
' plus the ByRef lErrNo and sErrDescr pair, which validateError fills when a runtime error is
' trapped.
Imports MVPTax.MD.TR

Public Class UserProfile
    Inherits Base

    ''' <summary>
    ''' Backing store for the mcolUser property; it is a separate field from the public colUser
    ''' despite the similar name.
    ''' </summary>
    Private mcolUserProfile As Collection
    Public colUser As Collection
    ''' <summary>
    ''' Shared by getAllInfo across every profile it loads; getResponsibilityInfo uses its own local
    ''' Responsibility instead.
    ''' </summary>
    Public mcolResponsibility As Responsibility
    Private muserExternalId As String
    Private mpswrdExpireDate As Date
    Private mactiveGroup As SecurityGroup
    Private mactiveRole As Role
    ''' <summary>
    ''' Filled by getResponsibilityInfo; methods that loop over it while it is still Nothing raise a
    ''' runtime error, which their handlers pass to validateError.
    ''' </summary>
    Public theResponsibility As Collection
    ''' <summary>
    ''' Created up front so that unPackMe's For Each and createNewPriorPassword work on a profile
    ''' that has no stored history.
    ''' </summary>
    Private mmyPriorPasswords As New Collection

    Public Property myPriorPasswords() As Collection
        Get
            myPriorPasswords = mmyPriorPasswords
        End Get
        Set(ByVal value As Collection)
            mmyPriorPasswords = value
        End Set
    End Property

    Public Property activeRole() As Role
        Get
            activeRole = mactiveRole
        End Get
        Set(ByVal value As Role)
            If IsReference(value) Then
                mactiveRole = value
            Else
                mactiveRole = value
            End If
        End Set
    End Property


    Public Property activeGroup() As SecurityGroup
        Get
            activeGroup = mactiveGroup
        End Get
        Set(ByVal value As SecurityGroup)
            If IsReference(value) Then
                mactiveGroup = value
            Else
                mactiveGroup = value
            End If
        End Set
    End Property
    Public Property mcolUser() As Collection
        Get
            mcolUser = mcolUserProfile
        End Get
        Set(ByVal value As Collection)
            mcolUserProfile = value
        End Set
    End Property

    ''' <summary>
    ''' Each data property from here on reads and writes the mColProperties entry whose key New
    ''' registered; the setter sets hasChanged only when the value differs, so assigning the current
    ''' value leaves the object unchanged.
    ''' </summary>
    Public Property UserProfileId() As Integer
        Get
            UserProfileId = CInt(mColProperties.Item("id"))
        End Get

        Set(ByVal value As Integer)
            If CInt(mColProperties.Item("id")) <> value Then
                hasChanged = True
                mColProperties.Item("id") = value
            End If
        End Set
    End Property
    Public Property UserName() As String
        Get
            UserName = mColProperties.Item("UserName").ToString
        End Get

        Set(ByVal value As String)
            If mColProperties.Item("UserName").ToString <> value Then
                hasChanged = True
                mColProperties.Item("UserName") = value
            End If
        End Set
    End Property
    Public Property GoodFromDate() As Date
        Get
            GoodFromDate = CDate(mColProperties.Item("GoodFromDate"))
        End Get

        Set(ByVal value As Date)
            If CDate(mColProperties.Item("GoodFromDate")) <> value Then
                hasChanged = True
                mColProperties.Item("GoodFromDate") = value
            End If
        End Set
    End Property
    Public Property GoodUntilDate() As Date
        Get
            GoodUntilDate = CDate(mColProperties.Item("GoodUntilDate"))
        End Get

        Set(ByVal value As Date)
            If CDate(mColProperties.Item("GoodUntilDate")) <> value Then
                hasChanged = True
                mColProperties.Item("GoodUntilDate") = value
            End If
        End Set
    End Property
    Public Property UserExternalId() As String
        Get
            UserExternalId = mColProperties.Item("UserExternalId").ToString
        End Get

        Set(ByVal value As String)
            If mColProperties.Item("UserExternalId").ToString <> value Then
                hasChanged = True
                mColProperties.Item("UserExternalId") = value
            End If
        End Set
    End Property
    Public Property UserPassword() As String
        Get
            UserPassword = mColProperties.Item("UserPassword").ToString
        End Get

        Set(ByVal value As String)
            If mColProperties.Item("UserPassword").ToString <> value Then
                hasChanged = True
                mColProperties.Item("UserPassword") = value
            End If
        End Set
    End Property
    Public Property PswrdExpireDate() As Date
        Get
            PswrdExpireDate = CDate(mColProperties.Item("PswrdExpireDate"))
        End Get

        Set(ByVal value As Date)
            If CDate(mColProperties.Item("PswrdExpireDate")) <> value Then
                hasChanged = True
                mColProperties.Item("PswrdExpireDate") = value
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Description = mColProperties.Item("Description").ToString
        End Get

        Set(ByVal value As String)
            If mColProperties.Item("Description").ToString <> value Then
                hasChanged = True
                mColProperties.Item("Description") = value
            End If
        End Set
    End Property
    Public Property LockedOut() As Integer
        Get
            LockedOut = CInt(mColProperties.Item("LockedOut"))
        End Get

        Set(ByVal value As Integer)
            If CInt(mColProperties.Item("LockedOut")) <> value Then
                hasChanged = True
                mColProperties.Item("LockedOut") = value
            End If
        End Set
    End Property

    Public Property ChgPswrdNextLogon() As Integer
        Get
            ChgPswrdNextLogon = CInt(mColProperties.Item("ChgPswrdNextLogon"))
        End Get

        Set(ByVal value As Integer)
            If CInt(mColProperties.Item("ChgPswrdNextLogon")) <> value Then
                hasChanged = True
                mColProperties.Item("ChgPswrdNextLogon") = value
            End If
        End Set
    End Property


    Public Property GraceLogonCount() As Integer
        Get
            GraceLogonCount = CInt(mColProperties.Item("GraceLogonCount"))
        End Get

        Set(ByVal value As Integer)
            If CInt(mColProperties.Item("GraceLogonCount")) <> value Then
                hasChanged = True
                mColProperties.Item("GraceLogonCount") = value
            End If
        End Set
    End Property
    Public Property PwsrdChngInDays() As Integer
        Get
            PwsrdChngInDays = CInt(mColProperties.Item("PwsrdChngInDays"))
        End Get

        Set(ByVal value As Integer)
            If CInt(mColProperties.Item("PwsrdChngInDays")) <> value Then
                hasChanged = True
                mColProperties.Item("PwsrdChngInDays") = value
            End If
        End Set
    End Property
    Public Property DefaultLogins() As Integer
        Get
            DefaultLogins = CInt(mColProperties.Item("DefaultLogins"))
        End Get

        Set(ByVal value As Integer)
            If CInt(mColProperties.Item("DefaultLogins")) <> value Then
                hasChanged = True
                mColProperties.Item("DefaultLogins") = value
            End If
        End Set
    End Property
    Public Property DaysToExpire() As Integer
        Get
            DaysToExpire = CInt(mColProperties.Item("DaysToExpire"))
        End Get

        Set(ByVal value As Integer)
            If CInt(mColProperties.Item("DaysToExpire")) <> value Then
                hasChanged = True
                mColProperties.Item("DaysToExpire") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Registers every key the data properties use, with its starting value, so their getters never
    ''' look up a missing key; the three date fields start at dtNow and the numeric ones at 0.
    ''' </summary>
    Sub New()

        msOBJECTNAME = "UserProfile"
        msEffectiveDating = "Date"
        Call initializeProperty("id", 0, "muserprofileid")
        Call initializeProperty("UserName", "", "musername")
        Call initializeProperty("GoodFromDate", dtNow, "mgoodfromdate")
        Call initializeProperty("GoodUntilDate", dtNow, "mgooduntildate")
        Call initializeProperty("UserExternalId", "", "muserexternalid")
        Call initializeProperty("UserPassword", "", "muserpassword")
        Call initializeProperty("PswrdExpireDate", dtNow, "mpswrdexpiredate")
        Call initializeProperty("Description", "", "mdescription")
        Call initializeProperty("LockedOut", 0, "mlockedout")
        Call initializeProperty("ChgPswrdNextLogon", 0, "mchgpswrdnextlogon")
        Call initializeProperty("GraceLogonCount", 0, "mgracelogoncount")
        Call initializeProperty("PwsrdChngInDays", 0, "mpswrdchngindays")
        Call initializeProperty("DefaultLogins", 0, "mdefaultlogins")
        Call initializeProperty("DaysToExpire", 0, "mnumofdaystoexpire")
    End Sub

    ''' <summary>
    ''' Replaces colUser with one new profile per returned row, keyed by its id as a string, and
    ''' loads each profile's responsibilities as it goes; returns True once at least one row
    ''' unpacks.
    ''' </summary>
    Public Function getAllInfo(ByVal dtEffDate As Date, ByRef colUser As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "", _
Optional ByVal sKey As String = "") As Boolean
        On Error GoTo getAllInfoErr


        Dim dtGen As DataTable
        Dim i As Integer
        Dim oUserProfile As UserProfile
        Dim sData(,) As String

        ' The ByRef collection is replaced, not appended to, so anything the caller passed in is
        ' dropped.
        colUser = New Collection
        mcolResponsibility = New Responsibility

        getAllInfo = False

        If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
            Exit Function
        End If

        ' Fills both sData and dtGen; the loop below walks the rows of dtGen and hands unPack the
        ' matching row.
        If Not goTranconnect.tran.getAllUserProfile(dtEffDate, sData, dtGen, lErrno, sErrDescr, sKey) Then
            Exit Function
        End If


        'set objects of array
        If dtGen.Rows.Count > 0 Then
            For i = 0 To dtGen.Rows.Count - 1
                oUserProfile = New UserProfile
                ' A row that fails to unpack is skipped without stopping the loop; a repeated id
                ' makes Collection.Add raise, which jumps to the handler and leaves colUser partly
                ' filled.
                If unPack(oUserProfile, sData, dtGen.Rows(i), 0, lErrno, sErrDescr) Then
                    colUser.Add(oUserProfile, CStr(oUserProfile.UserProfileId))
                    getAllInfo = True

                    ' The same Responsibility object is pointed at each profile in turn before its
                    ' getInfo call, so after the loop it refers to the last profile.
                    mcolResponsibility.theUserProfile = oUserProfile
                    Call mcolResponsibility.getInfo(dtEffDate, lErrno, sErrDescr)

                End If
            Next i

        End If

        Exit Function

getAllInfoErr:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Only checks whether the name exists on the effective date: no fields are copied into this
    ''' object, and the result is True only when the query returns at least one row.
    ''' </summary>
    Public Function getUserByName(ByVal dtEffDate As Date, ByRef userName As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "", _
Optional ByVal sKey As String = "") As Boolean
        Dim dtGen As DataTable
        Dim sData(,) As String

        On Error GoTo getUserByNameErr


        getUserByName = False

        If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
            Exit Function
        End If

        If Not goTranconnect.tran.getUserByName(userName, dtEffDate, sData, dtGen, lErrno, sErrDescr) Then
            Exit Function
        End If

        If (dtGen.Rows.Count > 0) Then
            getUserByName = True
        Else
            getUserByName = False
        End If

        Exit Function
getUserByNameErr:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getUserByName", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Looks up by the UserExternalId already set on this object, so the caller assigns it first;
    ''' on success row 0 is unpacked into Me, overwriting its current fields.
    ''' </summary>
    Public Function getInfoByUserExternalId(ByVal dtEffDate As Date, ByVal bCaseSensitive As Boolean, ByVal bExpand As Boolean, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String

        On Error GoTo getInfoByUserExternalIdErr

        getInfoByUserExternalId = False

        If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If goTranconnect.tran.getUserProfileByUserExternalId(UserExternalId, dtEffDate, sData, bCaseSensitive, lErrNo, sErrDescr) Then
            If unPackMe(Me, sData, 0, lErrNo, sErrDescr) Then

                ' With bExpand the responsibilities are also loaded; a False result with no error
                ' code is turned into 1612 while the function still returns True.
                If bExpand Then
                    If getResponsibilityInfo(dtEffDate, lErrNo, sErrDescr) Then
                    ElseIf lErrNo <> 0 Then
                        Exit Function
                    Else
                        '' inconsistent setting on database, assigned and triggered
                        lErrNo = 1612
                    End If
                End If

                getInfoByUserExternalId = True
                Exit Function
            End If
        Else
            ' A failed lookup with no error code still returns True but sets lErrNo to 1601, so
            ' callers must check lErrNo and not just the result.
            If lErrNo <> 0 Then
                Exit Function
            End If

            getInfoByUserExternalId = True
            lErrNo = 1601

        End If

        Exit Function
getInfoByUserExternalIdErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByUserExternalId", msOBJECTNAME)
    End Function


    ''' <summary>
    ''' Copies record iIndex of sData into oUserProfile, which can be Me or a new instance, and
    ''' marks the result as loaded and unchanged.
    ''' </summary>
    Public Function unPackMe(ByRef oUserProfile As UserProfile, ByRef sData(,) As String, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo unpackmeErr

        Dim oPriorPassword As PriorPassword
        With oUserProfile
            ' Field order is fixed by the column positions 0 to 15; the string values are
            ' converted implicitly to each property's type, and PwsrdChngInDays, DefaultLogins and
            ' DaysToExpire are not filled here, so they keep their existing values.
            .UserProfileId = sData(0, iIndex)
            .begEffDate = sData(1, iIndex)
            .endEffDate = sData(2, iIndex)
            .UserName = sData(3, iIndex)
            .GoodFromDate = sData(4, iIndex)
            .GoodUntilDate = sData(5, iIndex)
            .UserExternalId = sData(6, iIndex)
            .UserPassword = sData(7, iIndex)
            .PswrdExpireDate = sData(8, iIndex)
            .Description = sData(9, iIndex)
            .LockedOut = sData(10, iIndex)
            .ChgPswrdNextLogon = sData(11, iIndex)
            .GraceLogonCount = sData(12, iIndex)
            .userId = sData(13, iIndex)
            .effStatus = sData(14, iIndex)
            .changeTimeStamp = sData(15, iIndex)
            ' These flags are reset after the assignments above, because each property setter may
            ' have set hasChanged while the values were copied in.
            .isNew = False
            .isDeleted = False
            .hasChanged = False
            oPriorPassword = New PriorPassword
            ' On success the history collection is replaced by the one just loaded; a False result
            ' with lErrNo 0 keeps the existing, possibly empty, collection and carries on.
            If oPriorPassword.getAllInfoByUserProfileId(.UserProfileId, lErrNo, sErrDescr) Then

                .myPriorPasswords = oPriorPassword.colPriorPasswords

            ElseIf lErrNo <> 0 Then
                GoTo EndProc
            End If
            ' Each prior password gets a back reference to its owning profile, whether the
            ' collection was just loaded or kept.
            For Each oPriorPassword In .myPriorPasswords
                oPriorPassword.theUserProfile = oUserProfile
            Next

        End With
        unPackMe = True
        GoTo EndProc

unpackmeErr:

        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unpackme", msOBJECTNAME)
EndProc:
        oPriorPassword = Nothing
    End Function

    ''' <summary>
    ''' Appends a new history entry for sPassword that points back to this profile.
    ''' </summary>
    Public Function createNewPriorPassword(ByVal sPassword As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo createNewPriorPasswordErr

        Dim oPriorPassword As PriorPassword
        createNewPriorPassword = False
        oPriorPassword = New PriorPassword
        oPriorPassword.priorPassword = sPassword
        oPriorPassword.theUserProfile = Me
        ' Entries are added without a key, so the same
        ' password can appear more than once.
        Call mmyPriorPasswords.Add(oPriorPassword)
        createNewPriorPassword = True
        GoTo EndProc
createNewPriorPasswordErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "createNewPriorPassword", msOBJECTNAME)
EndProc:
        oPriorPassword = Nothing
    End Function

    ''' <summary>
    ''' Delegates entirely to activeRole, so activeRole must be set first; any failure leaves the
    ''' result False.
    ''' </summary>
    Public Function getValidAppFunction(ByRef colAppFunction As Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getValidAppFunctionErr

        If Not activeRole.getValidAppFunction(colAppFunction, lErrNo, sErrDescr) Then
            Exit Function
        End If
        getValidAppFunction = True

        Exit Function

getValidAppFunctionErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getValidAppFunction", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Returns through oRole and oGroup the role of the first responsibility and that role's group;
    ''' the loop exits on its first pass, so for a list of three entries item 1 is always chosen.
    ''' </summary>
    Public Function getDefault(ByRef oGroup As SecurityGroup, ByRef oRole As Role, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getDefaultErr
        Dim i As Integer

        getDefault = False

        ' With no responsibilities the error code is set directly and the ByRef outputs are left
        ' untouched.
        If theResponsibility.Count = 0 Then
            lErrNo = 1612
            Exit Function
        End If

        For i = 1 To theResponsibility.Count
            oRole = theResponsibility.Item(i).theRole
            oGroup = theResponsibility.Item(i).theRole.theGroup
            getDefault = True
            Exit For
        Next
        If getDefault Then
            Exit Function
        End If


        oRole = theResponsibility.Item(1).theRole
        oGroup = theResponsibility.Item(1).theRole.theGroup
        getDefault = True
        Exit Function

getDefaultErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getDefault", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Finds the first responsibility whose role name equals sRole and whose group name equals
    ''' sGroup; both must match, and when none does the result is False and oGroup and oRole are
    ''' unchanged.
    ''' </summary>
    Public Function getGroupRoleByName(ByRef oGroup As SecurityGroup, ByRef oRole As Role, ByRef sGroup As String, ByRef sRole As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getGroupRoleByNameErr
        Dim i As Integer

        getGroupRoleByName = False

        With theResponsibility

            For i = 1 To .Count
                If .Item(i).theRole.RoleName = sRole AndAlso .Item(i).theRole.theGroup.GroupName = sGroup Then
                    oRole = .Item(i).theRole
                    oGroup = .Item(i).theRole.theGroup
                    getGroupRoleByName = True
                    Exit Function
                End If
            Next
        End With

        Exit Function

getGroupRoleByNameErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getGroupRoleByName", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Loads this profile's responsibilities for the effective date through a Responsibility that
    ''' points back to Me, then keeps its collection as theResponsibility.
    ''' </summary>
    Public Function getResponsibilityInfo(ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getResponsibilityInfoErr
        Dim oResponsibility As Responsibility

        getResponsibilityInfo = False

        oResponsibility = New Responsibility
        oResponsibility.theUserProfile = Me
        If Not oResponsibility.getInfo(dtEffDate, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' Reached only when getInfo succeeded, so a failed load keeps the previous
        ' theResponsibility.
        theResponsibility = oResponsibility.mcolResponsibility


        getResponsibilityInfo = True
        Exit Function
getResponsibilityInfoErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getResponsibilityInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Adds to colUserProfile every profile returned for this profile's UserProfileId as the
    ''' administering user; the caller must supply an existing collection, since it is not created
    ''' here.
    ''' </summary>
    Public Function getAllUserProfileByAdminUser(ByVal dtEffDate As Date, ByRef colUserProfile As Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String

        On Error GoTo getAllUserProfileByAdminUserErr

        getAllUserProfileByAdminUser = False


        If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goTranconnect.tran.getAllUserProfileByAdminUser(UserProfileId, dtEffDate, sData, lErrNo, sErrDescr) Then
            Exit Function
        End If

        Dim i As Integer
        Dim oUserProfile As UserProfile
        ' Dimension 2 holds the records, so this visits each returned row; an empty or unset sData
        ' makes the bounds call raise and go to the handler.
        For i = LBound(sData, 2) To UBound(sData, 2)

            oUserProfile = New UserProfile
            If unPackMe(oUserProfile, sData, i, lErrNo, sErrDescr) Then
                ' Keyed by the raw id string in column 0; a key already in the caller's collection
                ' makes Add raise.
                colUserProfile.Add(oUserProfile, sData(0, i))
                getAllUserProfileByAdminUser = True
            End If
        Next i

        Exit Function
getAllUserProfileByAdminUserErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getAllUserProfileByAdminUser", msOBJECTNAME)


    End Function

    ''' <summary>
    ''' Collects the group of each responsibility whose role is named Administrator, once per
    ''' GroupId, with that group's related roles loaded; returns True if at least one group was
    ''' added.
    ''' </summary>
    Public Function getAllGroupByAdminUser(ByVal dtEffDate As Date, ByRef colGroup As Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getAllGroupByAdminUserErr

        getAllGroupByAdminUser = False


        Dim i As Integer

        Dim oGroup As SecurityGroup

        With theResponsibility
            For i = 1 To .Count
                If .Item(i).theRole.RoleName = "Administrator" Then
                    ' checkCollection is used to skip groups already present, which also protects
                    ' groups the caller put in colGroup before the call.
                    If Not checkCollection(colGroup, CStr(.Item(i).theRole.theGroup.GroupId)) Then

                        oGroup = New SecurityGroup
                        oGroup = .Item(i).theRole.theGroup

                        ' The group object from the responsibility is passed in to have its roles
                        ' loaded; if that fails the group is left out and the loop continues.
                        If oGroup.getRelatedRoles(dtEffDate, oGroup, lErrNo, sErrDescr) Then
                            colGroup.Add(oGroup, CStr(.Item(i).theRole.theGroup.GroupId))
                            getAllGroupByAdminUser = True
                        End If
                    End If
                End If
            Next i
        End With

        Exit Function
getAllGroupByAdminUserErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getAllGroupByAdminUser", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Builds a map of group to roles: each group is keyed by GroupId, and its TheRole collection
    ''' holds its roles keyed by RoleId.
    ''' </summary>
    Public Function loadUserGroup(ByRef mcolUserGroup As Collection, ByRef lErrNo As Integer, ByRef sErrDescr As String) As Boolean
        On Error GoTo loadUserGroupErr
        Dim i As Integer, bReturn As Boolean
        Dim oResponsibility As Responsibility

        loadUserGroup = False

        For i = 1 To theResponsibility.Count
            ' Set only inside the loop, so an empty theResponsibility returns False.
            bReturn = True

            oResponsibility = theResponsibility.Item(i)

            ' A group seen before only gains another role; the same RoleId twice under one group
            ' makes Add raise and go to the handler.
            If checkCollection(mcolUserGroup, CStr(oResponsibility.theRole.theGroup.GroupId)) Then
                mcolUserGroup.Item(CStr(oResponsibility.theRole.theGroup.GroupId)).TheRole.Add(oResponsibility.theRole, CStr(oResponsibility.theRole.RoleId))
            Else
                ' On first sight the group object shared with the responsibility is added and its
                ' TheRole is replaced with a new collection before the role is added.
                mcolUserGroup.Add(oResponsibility.theRole.theGroup, CStr(oResponsibility.theRole.theGroup.GroupId))
                mcolUserGroup.Item(CStr(oResponsibility.theRole.theGroup.GroupId)).TheRole = New Collection
                mcolUserGroup.Item(CStr(oResponsibility.theRole.theGroup.GroupId)).TheRole.Add(oResponsibility.theRole, CStr(oResponsibility.theRole.RoleId))
            End If
            oResponsibility = Nothing
        Next
        loadUserGroup = bReturn
        Exit Function
loadUserGroupErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "loadUserGroup", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Returns in sForm the HomeForm of the first responsibility whose RoleId equals activeRole's;
    ''' with no match the result is False and sForm is unchanged.
    ''' </summary>
    Public Function getActiveRoleStartUpForm(ByRef sForm As String, ByRef lErrNo As Integer, ByRef sErrDescr As String) As Boolean
        On Error GoTo getActiveRoleStartUpFormErr

        Dim i As Integer
        Dim oResponsibility As Responsibility


        getActiveRoleStartUpForm = False

        For i = 1 To theResponsibility.Count
            oResponsibility = theResponsibility.Item(i)
            If activeRole.RoleId = oResponsibility.theRole.RoleId Then
                getActiveRoleStartUpForm = True
                sForm = oResponsibility.HomeForm
                Exit Function
            End If
            oResponsibility = Nothing
        Next
        Exit Function

getActiveRoleStartUpFormErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getActiveRoleStartUpForm", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Marks the responsibilities of the active role and, when bchangedForm is set, writes
    ''' sDefaultForm into their HomeForm; the result is True if at least one responsibility matched.
    ''' </summary>
    Public Function storeResponsibility(ByRef bdefaultGroupRole As Boolean, ByRef bchangedForm As Boolean, Optional ByRef sDefaultForm As String = "", Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo storeResponsibilityErr

        Dim i As Integer
        Dim oResponsibility As Responsibility


        storeResponsibility = False

        For i = 1 To theResponsibility.Count
            oResponsibility = theResponsibility.Item(i)
            ' The loop does not stop at a match, so every responsibility with the active RoleId is
            ' updated.
            If activeRole.RoleId = oResponsibility.theRole.RoleId Then

                If bchangedForm Then

                    oResponsibility.HomeForm = sDefaultForm

                End If

                storeResponsibility = True
            End If
            oResponsibility = Nothing
        Next

        Exit Function
storeResponsibilityErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "storeResponsibility", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Sets bisIdAvailable to True only when no profile with suserExternalId exists on the
    ''' effective date; the function result tells whether the count query itself ran.
    ''' </summary>
    Public Function countUserProfileByUserExternalId(ByRef suserExternalId As String, ByRef bisIdAvailable As Boolean, ByRef dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo countUserProfileByUserExternalIdErr
        Dim icount As Integer, data(,) As String

        countUserProfileByUserExternalId = False


        If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Cleared before the query, so a failed query leaves the id reported as not available.
        bisIdAvailable = False

        If Not goTranconnect.tran.countUserProfileByUserExternalId(suserExternalId, dtEffDate, data, lErrNo, sErrDescr) Then
            Exit Function
        End If

        countUserProfileByUserExternalId = True
        ' The query returns the count as a single value in row 0, column 0; for example a count of
        ' 0 makes the id available, while 1 or more leaves it False.
        icount = CInt(data(0, 0))
        If icount = 0 Then
            bisIdAvailable = True
        End If

        Exit Function
countUserProfileByUserExternalIdErr:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "countUserProfileByUserExternalId", msOBJECTNAME)

    End Function

End Class

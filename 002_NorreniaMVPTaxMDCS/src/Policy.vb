' Loads one policy row from the transaction layer for a given effective date and exposes its
' fields as typed properties. getInfo sets the shared connection context through goTranconnect,
' asks it for the row as a two-dimensional string array, and hands that array to unPack. unPack
' converts each string cell into the matching private field through the public properties. The
' properties only store and return values and track no changes. Every member marked Obsolete with
' the error flag cannot be called at all.
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS

Public Class Policy


    ''' <summary>
    ''' The fields below back the properties of the Get/Set region one to one. Within this class,
    ''' unPack or direct property sets are the only way they get filled.
    ''' </summary>
    Private mpolicyId As Integer

    Private mloginLockout As Integer

    Private mvalidTillCancel As Boolean

    Private muserProfileExpireDays As Integer

    Private mcaseSensitive As Boolean

    Private mminPswrdLength As Integer

    Private mmaxPswrdLength As Integer

    Private mminUserIdLength As Integer

    Private mmaxUserIdLength As Integer

    Private mpswrdUniqueCount As Integer

    Private menforcePswrdMask As Boolean

    Private mtimeOutMinutes As Integer

    Private mchgPswrdNextLogon As Boolean

    Private mpswrdExpireDays As Integer

    Private mgraceLogons As Integer

    Private mstrictEnforce As Boolean

    ''' <summary>
    ''' The two effective dates come from string cells through implicit Date conversion in unPack,
    ''' so their format depends on what the transaction layer returns.
    ''' </summary>
    Private mbegEffDate As Date

    Private mendEffDate As Date

    Private muserId As String

    Private meffStatus As String

    Private mchangeTimeStamp As Date

    ''' <summary>
    ''' State flags read and written only through the bHasChanged, bIsNew, bIsDeleted and bIsLoaded
    ''' properties. Neither getInfo nor unPack touches them.
    ''' </summary>
    Private mbHasChanged As Boolean

    Private mbIsNew As Boolean

    Private mbIsDeleted As Boolean

    Private mbIsLoaded As Boolean

    Private mbSaveIsNew As Boolean

    Private mbSaveIsDeleted As Boolean

    Private mbSaveHasChanged As Boolean

    Private mdtSaveChangeTimeStamp As Date

    Private mdtSaveBegEffDate As Date

    'UPGRADE_NOTE: Const msOBJECTNAME ist jetzt als privat deklariert. Klicken Sie hier, um weitere Informationen zu erhalten. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    Private Const msOBJECTNAME As String = "Policy"

    ''' <summary>
    ''' Handler passed to validateError by getInfo and unPack when an error jumps to Function_Error.
    ''' </summary>
    Private moErrorHandler As ErrorHandler

    ''' <summary>
    ''' Obsolete with the error argument set to True, so any call to this member is a compile error.
    ''' </summary>
    <Obsolete("I Don't Actually Return Anything!", True)>
    Public Sub validateMask()
    End Sub

    ''' <summary>
    ''' Obsolete as an error, so any call fails to compile and no copy can be made through this
    ''' member.
    ''' </summary>
    <Obsolete("I Don't Actually Return Anything!", True)>
    Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Policy
    End Function

    ''' <summary>
    ''' Returns True only when the context is set, the lookup succeeds and unPack succeeds. Every
    ''' early Exit Function leaves the Boolean at its default, False, with lErrno and sErrDescr as
    ''' filled by the failing call.
    ''' </summary>
    Public Function getInfo(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo Function_Error

        Dim ConvertedTo2Dim(,) As String

        'Setting the transaction connection context
        If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then Exit Function

        ' The lookup fills ConvertedTo2Dim with field cells in the first dimension and rows in the
        ' second, which is the shape unPack reads.
        If Not (goTranconnect.tran.getPolicy(dtEffDate, ConvertedTo2Dim, lErrno, sErrDescr)) Then Exit Function

        ' Nothing passed as the Integer index becomes 0, so only the first returned row is loaded
        ' into this instance.
        Return unPack(Me, ConvertedTo2Dim, Nothing, lErrno, sErrDescr)

' Reached only through On Error. The function then ends without a Return, so it yields False after
' validateError has filled the error outputs.
Function_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    <Obsolete("I Don't Actually Return Anything!", True)>
    Public Function lockMe(ByVal dtBegEffDate As Date, ByVal sMachineId As String, ByVal sLockingFunction As String, ByVal sUserId As String, ByRef sLockedUserId() As String, ByVal iLockType As Integer, ByRef iReturnLockType As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    <Obsolete("I Don't Actually Return Anything!", True)>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal dtBegEffDate As Date, ByVal sUserId As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    <Obsolete("I Don't Actually Return Anything!", True)>
    Public Function resetSavedValues(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

    ''' <summary>
    ''' Reads column iIndex of sData, with field numbers 0 to 20 in the first dimension, into
    ''' oPolicy through its property setters. Any failed conversion jumps to Function_Error and the
    ''' result is False. The fields set before the failure keep their new values.
    ''' </summary>
    Private Function unPack(ByRef oPolicy As Policy, ByRef sData(,) As String, ByVal iIndex As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo Function_Error

        With oPolicy
            ' The string goes to the Integer property by implicit conversion, so a non-numeric id
            ' raises an error and ends the unpack here.
            .policyId = sData(0, iIndex)
            ' CShort limits these counters to -32768 through 32767. For example, "5" becomes 5,
            ' while "40000" overflows and goes to Function_Error.
            .loginLockout = CShort(sData(1, iIndex))
            ' The string cell becomes a Boolean by implicit conversion: "True" or "False", or a
            ' numeric string where "0" means False and any other number means True.
            .validTillCancel = sData(2, iIndex)
            .caseSensitive = sData(3, iIndex)
            .userProfileExpireDays = CShort(sData(4, iIndex))
            .minPswrdLength = CShort(sData(5, iIndex))
            .maxPswrdLength = CShort(sData(6, iIndex))
            .minUserIdLength = CShort(sData(7, iIndex))
            .maxUserIdLength = CShort(sData(8, iIndex))
            .pswrdUniqueCount = CShort(sData(9, iIndex))
            .enforcePswrdMask = sData(10, iIndex)
            .timeOutMinutes = CShort(sData(11, iIndex))
            .chgPswrdNextLogon = sData(12, iIndex)
            .pswrdExpireDays = CShort(sData(13, iIndex))
            .graceLogons = CShort(sData(14, iIndex))
            .strictEnforce = sData(15, iIndex)
            ' The begin and end effective dates are parsed from string cells through implicit Date
            ' conversion.
            .begEffDate = sData(16, iIndex)
            .endEffDate = sData(17, iIndex)
            .userId = sData(18, iIndex)
            .effStatus = sData(19, iIndex)
            .changeTimeStamp = sData(20, iIndex)

        End With

        ' Returning here keeps the success path from running into the error label below.
        Return True

Function_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "unpack", msOBJECTNAME)

    End Function

    <Obsolete("I Don't Actually Return Anything!", True)>
    Public Function releaseLock(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
    End Function

#Region "Get/Set Properties"

    ''' <summary>
    ''' Plain stored flag. No member of this class sets it, including getInfo after a successful
    ''' load.
    ''' </summary>
    Public Property bIsLoaded() As Boolean
        Get
            Return mbIsLoaded
        End Get
        Set(ByVal Value As Boolean)

            mbIsLoaded = Value

        End Set
    End Property


    Public Property bIsDeleted() As Boolean
        Get
            'return the property value
            Return mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)

            mbIsDeleted = Value

        End Set
    End Property


    Public Property bIsNew() As Boolean
        Get
            'return the property value
            Return mbIsNew
        End Get
        Set(ByVal Value As Boolean)

            mbIsNew = Value

        End Set
    End Property


    Public Property bHasChanged() As Boolean
        Get
            'return the property value
            Return mbHasChanged
        End Get
        Set(ByVal Value As Boolean)

            mbHasChanged = Value

        End Set
    End Property


    ''' <summary>
    ''' The timestamp is filled by unPack from cell 20, like the other date properties.
    ''' </summary>
    Public Property changeTimeStamp() As Date
        Get
            'return the property value
            Return mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)

            mchangeTimeStamp = Value

        End Set
    End Property


    Public Property effStatus() As String
        Get
            'return the property value
            Return meffStatus
        End Get
        Set(ByVal Value As String)

            meffStatus = Value

        End Set
    End Property


    Public Property userId() As String
        Get
            'return the property value
            Return muserId
        End Get
        Set(ByVal Value As String)

            muserId = Value

        End Set
    End Property


    Public Property endEffDate() As Date
        Get
            'return the property value
            Return mendEffDate
        End Get
        Set(ByVal Value As Date)

            mendEffDate = Value

        End Set
    End Property


    Public Property begEffDate() As Date
        Get
            'return the property value
            Return mbegEffDate
        End Get
        Set(ByVal Value As Date)

            mbegEffDate = Value

        End Set
    End Property


    Public Property strictEnforce() As Boolean
        Get
            'return the property value
            Return mstrictEnforce
        End Get
        Set(ByVal Value As Boolean)

            mstrictEnforce = Value

        End Set
    End Property


    Public Property graceLogons() As Integer
        Get
            'return the property value
            Return mgraceLogons
        End Get
        Set(ByVal Value As Integer)

            mgraceLogons = Value

        End Set
    End Property


    Public Property pswrdExpireDays() As Integer
        Get
            'return the property value
            Return mpswrdExpireDays
        End Get
        Set(ByVal Value As Integer)

            mpswrdExpireDays = Value

        End Set
    End Property


    Public Property chgPswrdNextLogon() As Boolean
        Get
            'return the property value
            Return mchgPswrdNextLogon
        End Get
        Set(ByVal Value As Boolean)

            mchgPswrdNextLogon = Value

        End Set
    End Property


    Public Property timeOutMinutes() As Integer
        Get
            'return the property value
            Return mtimeOutMinutes
        End Get
        Set(ByVal Value As Integer)

            mtimeOutMinutes = Value

        End Set
    End Property


    Public Property enforcePswrdMask() As Boolean
        Get
            'return the property value
            Return menforcePswrdMask
        End Get
        Set(ByVal Value As Boolean)

            menforcePswrdMask = Value

        End Set
    End Property


    Public Property pswrdUniqueCount() As Integer
        Get
            'return the property value
            Return mpswrdUniqueCount
        End Get
        Set(ByVal Value As Integer)

            mpswrdUniqueCount = Value

        End Set
    End Property


    Public Property maxUserIdLength() As Integer
        Get
            'return the property value
            Return mmaxUserIdLength
        End Get
        Set(ByVal Value As Integer)

            mmaxUserIdLength = Value

        End Set
    End Property


    Public Property minUserIdLength() As Integer
        Get
            'return the property value
            Return mminUserIdLength
        End Get
        Set(ByVal Value As Integer)

            mminUserIdLength = Value

        End Set
    End Property


    Public Property maxPswrdLength() As Integer
        Get
            'return the property value
            Return mmaxPswrdLength
        End Get
        Set(ByVal Value As Integer)

            mmaxPswrdLength = Value

        End Set
    End Property


    Public Property minPswrdLength() As Integer
        Get
            'return the property value
            Return mminPswrdLength
        End Get
        Set(ByVal Value As Integer)

            mminPswrdLength = Value

        End Set
    End Property


    Public Property caseSensitive() As Boolean
        Get
            'return the property value
            Return mcaseSensitive
        End Get
        Set(ByVal Value As Boolean)

            mcaseSensitive = Value

        End Set
    End Property


    Public Property userProfileExpireDays() As Integer
        Get
            'return the property value
            Return muserProfileExpireDays
        End Get
        Set(ByVal Value As Integer)

            muserProfileExpireDays = Value

        End Set
    End Property


    Public Property validTillCancel() As Boolean
        Get
            'return the property value
            Return mvalidTillCancel
        End Get
        Set(ByVal Value As Boolean)

            mvalidTillCancel = Value

        End Set
    End Property


    Public Property loginLockout() As Integer
        Get
            'return the property value
            Return mloginLockout
        End Get
        Set(ByVal Value As Integer)

            mloginLockout = Value

        End Set
    End Property


    ''' <summary>
    ''' The id is filled by unPack from cell 0 through implicit string conversion.
    ''' </summary>
    Public Property policyId() As Integer
        Get
            'return the property value
            Return mpolicyId
        End Get
        Set(ByVal Value As Integer)

            mpolicyId = Value

        End Set
    End Property

#End Region
End Class

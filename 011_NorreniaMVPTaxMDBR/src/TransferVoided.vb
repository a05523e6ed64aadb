''' <summary>
''' Holds one voided transfer record in the property collection managed by Base; the constructor
''' registers each property with a default value, and typed properties read and write them. Every
''' setter except transferVoidedId compares the new value with the stored one and sets HasChanged
''' when they differ. The lookup methods call setContext on the shared goTranConnect, and clone
''' copies the stored values into a new instance.
''' </summary>
Public Class TransferVoided

    Inherits Base

#Region "Private Declarations"
    ''' <summary>
    ''' Related TransferVoided objects exposed through colTransferVoided. clone does not copy this
    ''' collection, so a clone starts with its own empty one.
    ''' </summary>
    Private mcolTransferVoided As Collection

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Base needs msOBJECTNAME and msEffectiveDating set here. Each InitializeProperty call
    ''' registers a key in mColProperties with its starting value, and clone relies on the order of
    ''' these calls.
    ''' </summary>
    Sub New()

        'Need to Initialize the Object Name
        msOBJECTNAME = "TransferVoided"

        'Need to Initialize the effective dating
        msEffectiveDating = "Date"

        mcolTransferVoided = New Collection

        'Initialize the Properties/Values to the Collection
        InitializeProperty("id", 0, "mTransferVoidedId")
        InitializeProperty("mRecordedDate", dtNow, "mRecordedDate")
        InitializeProperty("mRecordedUserId", "", "mRecordedUserId")
        InitializeProperty("mVoidedDate", dtNow, "mVoidedDate")
        InitializeProperty("mVoidedUserId", "", "mVoidedUserId")
        InitializeProperty("mInstrumentNumber", "", "mInstrumentNumber")
        InitializeProperty("mPropertyId", 0, "mPropertyId")
        InitializeProperty("mPropertyNumber", "", "mPropertyNumber")
        InitializeProperty("mRecordingInfoId", 0, "mRecordingInfoId")
        InitializeProperty("mPropertyType", 0, "mPropertyType")

    End Sub

#End Region

#Region "Public Properties"
    Public Property colTransferVoided() As Collection
        Get
            colTransferVoided = mcolTransferVoided

        End Get
        Set(ByVal value As Collection)
            mcolTransferVoided = value

        End Set
    End Property
    Public Property transferVoidedId() As Integer
        Get
            transferVoidedId = CInt(mColProperties.Item("id"))

        End Get
        Set(ByVal value As Integer)
            ' This setter never sets HasChanged, so changing only the id leaves the object marked
            ' unchanged.
            mColProperties.Item("id") = value

        End Set
    End Property
    Public Property recordedDate() As Date
        Get
            recordedDate = CDate(mColProperties.Item("mRecordedDate"))
        End Get
        Set(ByVal value As Date)
            ' HasChanged is set only when the value differs, but the value is stored either way.
            If value <> mColProperties.Item("mRecordedDate") Then
                HasChanged = True
            End If
            mColProperties.Item("mRecordedDate") = value
        End Set
    End Property

    Public Property recordedUserId() As String
        Get
            recordedUserId = CStr(mColProperties.Item("mRecordedUserId"))
        End Get
        Set(ByVal value As String)
            If value <> mColProperties.Item("mRecordedUserId") Then
                HasChanged = True
            End If
            mColProperties.Item("mRecordedUserId") = value
        End Set
    End Property

    Public Property voidedDate() As Date
        Get
            voidedDate = CDate(mColProperties.Item("mVoidedDate"))
        End Get
        Set(ByVal value As Date)
            If value <> mColProperties.Item("mVoidedDate") Then
                HasChanged = True
            End If
            mColProperties.Item("mVoidedDate") = value
        End Set
    End Property

    Public Property voidedUserId() As String
        Get
            voidedUserId = CStr(mColProperties.Item("mVoidedUserId"))
        End Get
        Set(ByVal value As String)
            If value <> mColProperties.Item("mVoidedUserId") Then
                HasChanged = True
            End If
            mColProperties.Item("mVoidedUserId") = value
        End Set
    End Property

    Public Property instrumentNumber() As String
        Get
            instrumentNumber = CStr(mColProperties.Item("mInstrumentNumber"))
        End Get
        Set(ByVal value As String)
            ' Values longer than ten characters keep only their first ten. For example,
            ' ABCDEFGHIJKL is stored as ABCDEFGHIJ, and the change check below compares the
            ' shortened text.
            If Len(value) > 10 Then
                value = Mid(value, 1, 10)
            End If
            If value <> mColProperties.Item("mInstrumentNumber") Then
                HasChanged = True
                ' Unlike the other setters, this one writes the value only when it differs; the
                ' stored result is the same either way.
                mColProperties.Item("mInstrumentNumber") = value
            End If
        End Set
    End Property
    Public Property propertyId() As Integer
        Get
            propertyId = CInt(mColProperties.Item("mPropertyId"))
        End Get
        Set(ByVal value As Integer)
            If value <> mColProperties.Item("mPropertyId") Then
                HasChanged = True
            End If
            mColProperties.Item("mPropertyId") = value
        End Set
    End Property
    Public Property propertyNumber() As String
        Get
            propertyNumber = CStr(mColProperties.Item("mPropertyNumber"))
        End Get
        Set(ByVal value As String)
            If value <> mColProperties.Item("mPropertyNumber") Then
                HasChanged = True
            End If
            mColProperties.Item("mPropertyNumber") = value
        End Set
    End Property
    Public Property recordingInfoId() As Integer
        Get
            recordingInfoId = CInt(mColProperties.Item("mRecordingInfoId"))
        End Get
        Set(ByVal value As Integer)
            If value <> mColProperties.Item("mRecordingInfoId") Then
                HasChanged = True
            End If
            mColProperties.Item("mRecordingInfoId") = value
        End Set
    End Property
    Public Property propertyType() As Integer
        Get
            propertyType = CInt(mColProperties.Item("mPropertyType"))
        End Get
        Set(ByVal value As Integer)
            If value <> mColProperties.Item("mPropertyType") Then
                HasChanged = True
            End If
            mColProperties.Item("mPropertyType") = value
        End Set
    End Property
#End Region

#Region "Public Methods "

    Public Function getInfo(ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError

        getInfo = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        Exit Function
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' The error number and text are passed by reference, so anything set here is returned to the
    ''' caller.
    ''' </summary>
    Public Function getAllInfo(ByVal lDeededOwnerId() As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Long = 0, Optional ByRef sErrDescr As String = "") As Boolean


        On Error GoTo hError
        Dim theDeededOwner As DeededOwner
        Dim lErr As Integer
        Dim sErr As String = ""


        getAllInfo = False

        ' Errors from setContext land in the local lErr and sErr and are copied to the parameters.
        If Not goTranConnect.setContext(False, lErr, sErr) Then
            lErrNo = lErr
            sErrDescr = sErr
            GoTo hExit
        End If
        getAllInfo = True

        GoTo hExit
hError:
        ' lErrNo is a Long here, while validateError takes an Integer, so the number is copied
        ' into lErr and back again after the call.
        lErr = CInt(lErrNo)
        validateError(Me.moErrorHandler, lErr, sErrDescr, "getAllInfo", msOBJECTNAME)
        lErrNo = lErr
hExit:
        theDeededOwner = Nothing

    End Function


    ''' <summary>
    ''' lErrNo and sErrDescr are passed by value here, so anything setContext or validateError puts
    ''' in them stays inside this function.
    ''' </summary>
    Public Function getInfoByName(ByVal dtEffDate As Date, Optional ByVal lErrNo As Long = 0, Optional ByVal sErrDescr As String = "") As Boolean
        On Error GoTo hError
        Dim lErr As Integer

        getInfoByName = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        Exit Function
hError:
        lErr = CInt(lErrNo)
        validateError(Me.moErrorHandler, lErr, sErrDescr, "getInfo", msOBJECTNAME)
        lErrNo = lErr

    End Function

    ''' <summary>
    ''' Sets the state flags for a record read from storage (not new, unchanged and loaded), then
    ''' returns True.
    ''' </summary>
    Public Function unpackForProperty(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError
        unpackForProperty = False

        IsNew = False
        HasChanged = False
        IsLoaded = True

        Return True
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "unPackForProperty", msOBJECTNAME)

    End Function

    Public Function createNew(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim theRandom As New Random
        On Error GoTo hError
        createNew = False
        createNew = True

        GoTo hExit
hError:
        validateError(Me.moErrorHandler, lErrNo, sErrDescr, "createNew", msOBJECTNAME)
hExit:
        theRandom = Nothing

    End Function

    ''' <summary>
    ''' Builds a new TransferVoided, whose constructor registers the same keys in the same order,
    ''' then copies each stored value by position into its Properties collection, so the clone holds
    ''' the same values.
    ''' </summary>
    Public Function clone() As TransferVoided

        Dim i As Integer
        Dim theTransferVoided As New TransferVoided

        With Me
            For i = 0 To .mColProperties.Count - 1
                theTransferVoided.Properties.Item(i) = .mColProperties.Item(i)


            Next i
        End With
        clone = theTransferVoided

        theTransferVoided = Nothing
    End Function

#End Region


End Class

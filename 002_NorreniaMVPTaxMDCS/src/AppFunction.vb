Option Strict Off
Option Explicit On
''' <summary>
''' One application function of T_AppFunction, looked up by its name. Role functions and role
''' controls refer to it.
''' </summary>
Public Class AppFunction
    Inherits Base

    ''' <summary>
    ''' The three keys given to initializeProperty are the ones the properties below read from
    ''' mColProperties. id and navigational start at 0 until getInfoByName loads them.
    ''' </summary>
    Public Sub New(ByVal sName As String)
        MyBase.New()
        msOBJECTNAME = "AppFunction"
        msEffectiveDating = "Date"
        initializeProperty("id", 0, "mappFunctionId")
        initializeProperty("name", sName, "mname")
        initializeProperty("navigational", 0, "mnavigational")
    End Sub

    Public Property appFunctionId() As Integer
        Get
            appFunctionId = CInt(mColProperties.Item("id"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property name() As String
        Get
            name = CStr(mColProperties.Item("name"))
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("name") = Value
        End Set
    End Property

    Public ReadOnly Property navigational() As Boolean
        Get
            ' The property is read-only, so only getInfoByName sets the stored Integer that
            ' convertIntToBln turns into the Boolean.
            navigational = convertIntToBln(CInt(mColProperties.Item("navigational")))
        End Get
    End Property

    ''' <summary>
    ''' Loads the function named in New as of dtEffDate. False when no such function is active.
    ''' </summary>
    Public Function getInfoByName(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String

        On Error GoTo ErrorHandler
        getInfoByName = False

        ' If either call returns False, the function exits still returning False, with no message
        ' and no call to validateError.
        If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then Exit Function
        If Not goTranconnect.tran.getAppFunctionByName(name, dtEffDate, sData, lErrno, sErrDescr) Then Exit Function

        ' Only the first row of sData is read: (0, 0) gives the id and (4, 0) the navigational
        ' value. A value CInt cannot convert raises and goes to ErrorHandler.
        appFunctionId = CInt(sData(0, 0))
        mColProperties.Item("navigational") = CInt(sData(4, 0))
        isNew = False
        isLoaded = True
        getInfoByName = True
        Exit Function
ErrorHandler:
        ' validateError's answer is dropped, and the result stays the False set before the lookup.
        validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByName", msOBJECTNAME)
    End Function
End Class

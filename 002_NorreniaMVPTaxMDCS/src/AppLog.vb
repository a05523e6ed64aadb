' Holds one application log entry and saves it to, or removes it from, the store through
' TranConnect. Callers fill the properties, set IsNew or isDeleted, and then call persist, which
' sends a new entry to create and a deleted one to retire. create draws a random id, checks it
' with isIdAvailable and inserts every property through the module-wide goTranconnect. retire
' deletes by id through the TranConnect that was handed to persist. getAllInfo reads every stored
' entry into a string array and uses no instance state, and failures in persist and getAllInfo
' come back as False.
Option Strict On
Option Explicit On

Imports Norrenia.MVPTax.MD.TR

Public Class AppLog
    'Property variables

    Private mappLogId As Integer
    Private mappLogType As Integer
    Private mtimeStamp As Date
    Private merrorNumber As Integer
    Private mdescr As String
    Private muserId As String
    Private mmachineId As String
    Private mappFunction As String
    Private mobject As String
    Private moperation As String
    Private maction As String

    ' Persistance state
    Private mbHasChanged As Boolean
    ''' <summary>
    ''' Only IsNew and isDeleted steer persist. HasChanged and bIsLoaded are stored and returned,
    ''' but nothing in this class reads them.
    ''' </summary>
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean
    Private mbIsLoaded As Boolean

    'Cross class usage variables
    Private moTranConnect As TranConnect

    Private Const msOBJECTNAME As String = "AppLog"
    Public Property AppFunction() As String
        Get
            Return mappFunction
        End Get
        Set(ByVal Value As String)

            ' Text longer than 255 characters is cut rather than rejected, so 300 characters keep
            ' characters 1 through 255. The other text setters do the same, except userId.
            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            mappFunction = Value
        End Set
    End Property
    Public Property bIsLoaded() As Boolean
        Get
            Return mbIsLoaded
        End Get
        Set(ByVal Value As Boolean)

            mbIsLoaded = Value

        End Set
    End Property
    Public Property isDeleted() As Boolean
        Get
            Return mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)

            mbIsDeleted = Value

        End Set
    End Property
    Public Property IsNew() As Boolean
        Get
            Return mbIsNew
        End Get
        Set(ByVal Value As Boolean)

            mbIsNew = Value

        End Set
    End Property
    Public Property HasChanged() As Boolean
        Get
            Return mbHasChanged
        End Get
        Set(ByVal Value As Boolean)

            mbHasChanged = Value

        End Set
    End Property
    Public Property action() As String
        Get
            Return maction
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            maction = Value
        End Set
    End Property
    Public Property Operation() As String
        Get
            Return moperation
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            moperation = Value
        End Set
    End Property
    Public Property object_Renamed() As String
        Get
            Return mobject
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            mobject = Value
        End Set
    End Property
    Public Property machineId() As String
        Get
            Return mmachineId
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            mmachineId = Value
        End Set
    End Property
    Public Property userId() As String
        Get
            Return muserId
        End Get
        Set(ByVal Value As String)

            ' userId keeps only 15 characters, so a 20-character id is stored as its first 15.
            If Len(Value) > 15 Then
                Value = Mid(Value, 1, 15)
            End If

            muserId = Value
        End Set
    End Property
    Public Property descr() As String
        Get
            Return mdescr
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            mdescr = Value
        End Set
    End Property
    Public Property errorNumber() As Integer
        Get
            Return merrorNumber
        End Get
        Set(ByVal Value As Integer)

            merrorNumber = Value

        End Set
    End Property
    Public Property timeStamp() As Date
        Get
            Return mtimeStamp
        End Get
        Set(ByVal Value As Date)

            mtimeStamp = Value

        End Set
    End Property
    Public Property appLogType() As Integer
        Get
            Return mappLogType
        End Get
        Set(ByVal Value As Integer)

            mappLogType = Value

        End Set
    End Property
    Public Property appLogId() As Integer
        Get
            Return mappLogId
        End Get
        Set(ByVal Value As Integer)

            mappLogId = Value

        End Set
    End Property
    Private Function create() As Boolean
        On Error GoTo errCatch

        ' With this limit the loop tests at most three random ids. On the fourth pass lCount
        ' becomes 4 and jumps to endit, so create returns False and nothing is inserted.
        Const lMaxRAND As Integer = 3
        Dim lCount As Integer

        Dim rdmNumber As Random
        rdmNumber = New Random
        mappLogId = rdmNumber.Next

        Do
            ' Random.Next returns a non-negative Integer, so generated ids are never negative.
            mappLogId = rdmNumber.Next

            lCount = lCount + 1
            If lCount > lMaxRAND Then
                GoTo endit
            End If

        Loop Until isIdAvailable()

        ' The insert goes through the module-wide goTranconnect, not the connection passed to
        ' persist. setComplete is called only when insertAppLog succeeds.
        If goTranconnect.setContext Then
            If goTranconnect.tran.insertAppLog(appLogId, appLogType, timeStamp, errorNumber, _
                                               descr, userId, machineId, AppFunction, object_Renamed, _
                                               Operation, action) Then
                Call goTranconnect.setComplete()
                create = True
            End If
        End If
        GoTo endit
errCatch:
        ' Errors are cleared and swallowed, so the caller only sees the default False.
        If Err.Number <> 0 Then
            Err.Clear()
        End If
endit:
        rdmNumber = Nothing

    End Function
    Private Function isIdAvailable() As Boolean
        Dim sData(,) As String
        Dim lCount As Integer
        On Error GoTo errCatch

        ' The result starts as True, so if setContext or the count query fails, the id is treated
        ' as free.
        isIdAvailable = True
        If goTranconnect.setContext(False) Then
            If goTranconnect.tran.countAppLogId(appLogId, sData) Then
                ' The count comes back in the first cell of sData. Any count above zero means the
                ' id is taken, and create draws another one.
                lCount = CInt(sData(0, 0))
                If lCount > 0 Then
                    isIdAvailable = False
                    Exit Function
                Else
                    isIdAvailable = True
                End If
            End If
        End If
errCatch:
    End Function
    ''' <summary>
    ''' Errors raised inside this method are copied into lErrno and sErrDescr. A failed setContext
    ''' leaves the result False, with whatever error it reported through those same arguments.
    ''' </summary>
    Public Function getAllInfo(ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo errCatch

        If goTranconnect.setContext(False, lErrno, sErrDescr) Then
            getAllInfo = goTranconnect.tran.getAllAppLog(sData, lErrno, sErrDescr)
        End If
        Exit Function
errCatch:
        lErrno = Err.Number
        sErrDescr = Err.Description
    End Function
    ''' <summary>
    ''' A new entry that is not deleted is inserted, and a deleted entry is removed. An entry that
    ''' is neither returns True without any store call, and any raised error returns False silently.
    ''' </summary>
    Public Function persist(Optional ByRef oTranConnect As TranConnect = Nothing, Optional ByVal iTaxYear As Integer = 0, Optional ByVal dtEffDate As Date = #12:00:00 AM#, Optional ByVal sUserId As String = "", Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo errCatch

        persist = False
        ' This connection is kept for retire. create does not use it.
        moTranConnect = oTranConnect
        If IsNew = True And isDeleted = False Then
            If Not create() Then Exit Function
        ElseIf isDeleted = True Then
            If Not retire(lErrno, sErrDescr) Then Exit Function
        End If
        persist = True
        Exit Function

errCatch:

    End Function

    Private Function retire(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo errCatch

        ' A False result with lErrno still 0 counts as success. If moTranConnect is Nothing, the
        ' raised error lands in errCatch and is returned through lErrno and sErrDescr.
        If Not moTranConnect.tran.deleteAppLog(mappLogId, lErrno, sErrDescr) Then
            If lErrno <> 0 Then Exit Function
        End If
        retire = True
        Exit Function

errCatch:
        lErrno = Err.Number
        sErrDescr = Err.Description
    End Function
End Class

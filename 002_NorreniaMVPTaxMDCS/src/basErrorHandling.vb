' Reports an error to the user and records it. validateError copies the error's number, text,
' operation, object, machine name and user onto an ErrorHandler, shows them in a message box, asks
' that handler's validate for an action code, logs through logError and returns the code. logError
' first tries to persist an AppLog record; when that fails it appends a line to MVP Error.log in
' the program folder through createToFlatFile. Timestamps come from goOSInfo's clock, or the local
' clock when that fails.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Norrenia.MVPTax.MD.PS

' validateError and the logging it calls, moved down from BR's basErrorHandling so that CS (below BR)
' holds them; BR reaches them through ErrorHandler.validateError.
Module basErrorHandling
    ''' <summary>
    ''' giEXIT, 911, is what validateError returns when its own reporting fails.
    ''' </summary>
    Public Const giEXIT As Integer = 911
    ''' <summary>
    ''' Resume next (BR's giRESUMENEXT), compared with validateError's answer in PriorPassword.
    ''' </summary>
    Public Const cERR_PROCEED As Integer = 20
    ''' <summary>
    ''' Error number that validateError replaces with -100000 and a refresh message.
    ''' </summary>
    Public Const giDIRTYREAD As Integer = 1500

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Constants
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Private Const msERRORLOGFILE As String = "MVP Error.log"

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Private Functions
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Private Function createToFlatFile(ByRef dtTimeStamp As Date, ByRef lErrno As Integer, ByRef sErrDescr As String, _
            ByRef sUserId As String, ByRef sMachineId As String, ByRef sObject As String, ByRef sOperation As String, ByRef iAction As Integer) As Boolean

        Dim iSeqNo As Integer
        On Error GoTo ErrHandler

        ' File number 1 is fixed, and Append creates the log when it is missing. Each call writes
        ' one comma-delimited line: a sequence number that is always 1, then the error data
        ' separated by four-space fields.
        FileOpen(1, GetPath & "\" & msERRORLOGFILE, OpenMode.Append)
        iSeqNo = 1
        WriteLine(iSeqNo, dtTimeStamp, Space(CShort("4")), lErrno, Space(CShort("4")), sErrDescr, Space(CShort("4")), sUserId, Space(CShort("4")), sMachineId, Space(CShort("4")), sObject, Space(CShort("4")), sOperation, Space(CShort("4")), iAction)
        FileClose(1)
        createToFlatFile = True
        Exit Function

ErrHandler:
        createToFlatFile = False
        Exit Function
    End Function

    Private Function getTimeStamp() As Date
        On Error GoTo ErrHandler
        With goOSInfo
            ' getCurrentTimeStamp refreshes dtCurrTimeStamp, so it must run before the read; if
            ' either raises, the local clock is used.
            Call .getCurrentTimeStamp()
            getTimeStamp = goOSInfo.dtCurrTimeStamp
        End With
        Exit Function
ErrHandler:
        getTimeStamp = Now()
    End Function
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Public Functions
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Private Function logError(ByRef lErrno As Integer, ByRef sErrDescr As String, ByRef sOperation As String, _
            ByRef sObject As String, ByRef sMachineId As String, ByRef sUserId As String, ByRef iAction As Integer) As Boolean

        Dim oAppLog As AppLog

        On Error GoTo ErrHandler


        oAppLog = New AppLog

        With oAppLog
            .action = CStr(iAction)
            .AppFunction = ""
            .descr = sErrDescr
            .errorNumber = lErrno
            .machineId = sMachineId
            .object_Renamed = sObject
            .Operation = sOperation
            .timeStamp = getTimeStamp
            .userId = sUserId
            .IsNew = True
        End With
        ' Only a True from persist returns here. False, or an error anywhere above, continues into
        ' ErrHandler and the flat file; logError then returns False even when that write works.
        If oAppLog.persist Then
            logError = True
            'We could not rely on this error, even if there is a posibility,
            'cause the error could be revoked later
            Exit Function
        End If

        'Bad!! log to flat file
ErrHandler:
        Call createToFlatFile(getTimeStamp, lErrno, sErrDescr, sUserId, sMachineId, sObject, sOperation, iAction)
    End Function

    Public Function validateError(ByRef oErrorHandler As ErrorHandler, ByRef lErrno As Integer, ByRef sErrDescr As String, _
                                Optional ByRef sOperation As String = "", Optional ByRef sObject As String = "") As Integer
        Dim iAction As Integer
        Dim sMachineName As String
        Dim sOperatorId As String
        ' A 0 number means the caller wants the pending Err, which is read before the On Error
        ' statement below clears it. lErrno and sErrDescr are ByRef, so the caller sees the values
        ' used here, including the dirty-read replacement.
        If lErrno = 0 Then
            lErrno = Err.Number
            sErrDescr = Err.Description
            If lErrno = giDIRTYREAD Then
                lErrno = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                Err.Description = " The Data of this form is modified by another user. Click Ok to refresh the data."
            End If
        End If
        On Error GoTo ErrHandler

        sMachineName = goOSInfo.currMachineName
        sOperatorId = Config.UserName
        ' Being ByRef, a handler created here is handed back to the caller.
        If oErrorHandler Is Nothing Then
            oErrorHandler = New ErrorHandler
        End If
        With oErrorHandler
            .errorNumber = lErrno
            .descr = sErrDescr
            .operation = sOperation
            .object_Renamed = sObject
            .machineID = sMachineName
            .userId = sOperatorId
        End With
        MsgBox(sErrDescr & " - " & sOperation & " - " & sObject)
        iAction = oErrorHandler.validate(lErrno, sErrDescr)
        ' The logging outcome is ignored; the code from validate is returned either way.
        Call logError(lErrno, sErrDescr, sOperation, sObject, sMachineName, sOperatorId, iAction)
        validateError = iAction
        Exit Function

' Any error after On Error still logs, with iAction 0 if validate was not reached, and the result
' becomes giEXIT.
ErrHandler:
        Call logError(lErrno, sErrDescr, sOperation, sObject, sMachineName, sOperatorId, iAction)
        validateError = giEXIT
    End Function
End Module

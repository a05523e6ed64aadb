Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.PS

Module basErrorHandling
    ''' <summary>
    ''' Returned by getErrorTextFromResource when a number has no resource string.
    ''' </summary>
    Public Const gsDEFAULTERRORMSG As String = "An unknown error has occurred!"

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Object Error Numbers
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const MyObjectError1 As Integer = 1000
    ''' <summary>
    ''' Derived from MyObjectError1: 1000 + 10 = 1010.
    ''' </summary>
    Public Const MyObjectError2 As Integer = MyObjectError1 + 10
    ''' <summary>
    ''' MyUnhandledError below is derived from this value: 1234 + 8765 = 9999.
    ''' </summary>
    Public Const MyObjectErrorN As Integer = 1234

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Unhandled Error
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const MyUnhandledError As Integer = MyObjectErrorN + 8765

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'VB Error constants
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const giRESUME As Integer = 10
    ''' <summary>
    ''' giEXIT, 911, is what validateError returns when its own reporting fails.
    ''' glRDTAXSETSNOTVALIDATED below is derived from it as 911 + 1 = 912.
    ''' </summary>
    Public Const giRESUMENEXT As Integer = 20
    Public Const giEXIT As Integer = 911
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'error for RDTaxSets not validated
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const glRDTAXSETSNOTVALIDATED As Integer = giEXIT + 1
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Reserved Error Numbers
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const giDIRTYREAD As Integer = 1500
    Public Const giSPECIALASSESSMENTUNITNOTFOUND As Integer = 1501
    Public Const giOWNERPARTYMISSING As Integer = 1502
    Public Const giUNKNOWNERROR As Integer = 1503
    Public Const giNOTENOUGHPROPERTYNUMBERS As Integer = 1504
    Public Const giRETRIEVEFAILEDOLDPARTYPROPERTY As Integer = 1505
    Public Const giDEEDEDOWNERMISSING As Integer = 1506
    Public Const giPROPERTYNUMBEREXISTS As Integer = 1507
    Public Const giRETRIEVEFAILEDNEWPARTYPROPERTY As Integer = 1508
    Public Const giRETRIEVEFAILEDNEWDEEDEDOWNER As Integer = 1509
    Public Const giDEEDEDOWNERCHANGEISREQUIRED As Integer = 1510
    Public Const giCARRYFORWARDSPECIALASSESSMENTS As Integer = 1511
    Public Const giOFFICEHOLDERSMISSING As Integer = 1513
    Public Const giNOTAXSETSCHOSENFORTAXBILL As Integer = 1514

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Reserved Error Numbers for Security TR
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const giMISCSECURITYERROR As Integer = 1600
    Public Const giUSERPROFILENOTFOUND As Integer = 1601
    Public Const giUSERLOCKEDOUTOFSYSTEM As Integer = 1604
    Public Const giUSERUSAGEDATESINVALID As Integer = 1605
    Public Const giPASSWORDTOOSHORT As Integer = 1606
    Public Const giPASSWORDTOOLONG As Integer = 1607
    Public Const giNEWPASSWORDSAMEASCURRENT As Integer = 1608
    Public Const giPASSWORDHASBEENUSED As Integer = 1609
    Public Const giNEWPASSWORDSDONOTMATCH As Integer = 1610
    Public Const giPASSWORDHASALREADYBEENUSED As Integer = 1611
    Public Const giNOROLES As Integer = 1612
    Public Const giCHGPASSWORDNEXTLOGON As Integer = 1613
    Public Const giINVALIDPASSWORD As Integer = 1614
    Public Const giPASSWORDEXPIRED As Integer = 1615
    Public Const giREGISTRYINVALID As Integer = 1616
    Public Const giGROUPROLEINVALID As Integer = 1617

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Reserved error numbers for Locking
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const giLOCKEDERR As Integer = 1700
    Public Const giTAXSETLOCKEDERR As Integer = 1515
    Public Const giOVERMAXDEDCT As Integer = 1701
    Public Const giOVERNAV As Integer = 3002
    Public Const giCOMBINEDWITHDEDUCTIONSERR As Integer = 1512
    Public Const giREPORTTYPENOTDEFINED As Integer = 1516
    Public Const giBCPROCESSNOTSETUP = 1517
    Public Const giNOPROPERTIESINTAXSET = 1518
    Public Const giNOBILLINGABSTRACTSFOUND = 1519
    Public Const giCOUNTYPARAMETERLOCKEDERR = 1520
    Public Const giALLOCATIONRULENOTDEFINED = 1521
    Public Const giTAXCALCPROPERTIESLOCKEDERR = 1522
    Public Const giLENDERPROFILECANNOTBEDELETED = 1523
    Public Const giTAXSETSNOTSELECTED = 1526
    Public Const giDEPENDENTPROCESSINCOMPLETE = 1527
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Reserved error numbers for Project(s)
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Money Project
    Public Const giINVALIDCURRENCY As Integer = 1702
    Public Const giPAYMENTNOTCOMPLETE As Integer = 1703

    Public Const giCOULDNOTFINDFILE As Integer = 1524
    Public Const giCOULDNOTOPENFILE As Integer = 1525
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Numbers from 3000 to 3999 have been reserved for Non-Form Level error checking
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const giOBTAINTEMPPENALTYERR As Integer = 3000
    Public Const giOBTAINCHARGEERR As Integer = 3001
    Public Const giCLEARPERSISTERR As Integer = 3002

    Public Const giINVALIDPERCENTAGEERR As Integer = 1528
    Public Const giINVALIDVALUEERR As Integer = 1529

    Public Const giCREATINGUNITFUNDMSG As Integer = 1530
    Public Const giPRINTINGTAXDUPLICATEMSG As Integer = 1531
    Public Const giCHOSEREPORTTYPEMSG As Integer = 1532
    Public Const giPRINTINGTAXBILLMSG As Integer = 1533
    Public Const giADJUSTSUCCESSMSG As Integer = 1534
    Public Const giADJUSTFAILUREMSG As Integer = 1535
    Public Const giLENDERWANTSFILE As Integer = 1536
    Public Const giCOUNTYPARAMETERNOTFOUND As Integer = 1537
    Public Const giTAXCALCINTERRUPTED As Integer = 1538
    Public Const giNAVINTERRUPTED As Integer = 1539
    Public Const giCREATETAXBILLINTERRUPTED As Integer = 1540
    Public Const giCREATEDUPLICATEINTERRUPTED As Integer = 1541
    Public Const giLENDERIDNOTFOUNDERR As Integer = 1542
    Public Const giCHOOSEFILENAMEERR As Integer = 1543
    Public Const giLENDERDETAILNOTFOUNDERR As Integer = 1544

    Public Const glCHOOSELENDERFIRST As Integer = 1545
    Public Const glASSESSMENTSMISSINGERR As Integer = 1546
    Public Const glTAXBILLRECORDSNOTFOUNDERR As Integer = 1547
    Public Const glTAXBILLINTERFACEINTERRUPTED As Integer = 1548
    Public Const gi1STRECORDNOTFOUNDFORTAXDETAILCHARGEERR As Integer = 1549
    Public Const glNOLENDERRECORDSFOUNDERR As Integer = 1550
    Public Const glTAXSETINFONOTFOUNDERR As Integer = 1551
    Public Const glCHARGECANNOTBEREMOVEDMSG As Integer = 1552
    Public Const glCHARGECANNOTBEMODIFIEDMSG As Integer = 1553
    Public Const glPARTYINFONOTFOUNDFORPROPERTYMSG As Integer = 1554

    Public Const glSELECTIONCANCELLEDERR As Integer = 32755
    Public Const glNOTAXBILLFORTAXBILLINTERFACE As Integer = 1707
    Public Const glLENDERPAYMENTCREATIONINTERRUPTEDERR As Integer = 1555
    Public Const glLENDERINTERFACECREATIONINTERRUPTEDERR As Integer = 1556
    Public Const glPARTYINFONOTFOUNDERR As Integer = 1557
    Public Const glCRYSTALDATAOBJECTFILENOTFOUND As Integer = 1558

    Public Const glLENDERINTERFACEPROCESSINTERRUPTEDERR As Integer = 3003
    Public Const glPROPERTYTYPESNOTSELECTEDFORTAXBILLERR As Integer = 1559
    Public Const glCOUNTYPARAMETERNOTFOUNDERR As Integer = 1560
    Public Const glPRINTCONTROLNOTFOUNDERR As Integer = 1561
    Public Const glSYSTYPESEXISTINFUTURE As Integer = 3004
    Public Const glDISTRIBUTIONSUCCESSMSG As Integer = 1562
    Public Const glDISTRIBUTIONEVENTNOTAVAILABLE As Integer = 1563
    Public Const glNOFORMFORTHISEVENT As Integer = 1564
    Public Const glTOTCERTIFIEDNOTEQUALTOTCOLLECTED As Integer = 1565
    Public Const glNOTHINGTOPRINTMSG As Integer = 1566
    Public Const glSPACEREPORTINTERRUPTEDERR As Integer = 3005
    Public Const glPROPERTYCHARGESALREADYROLLEDERR As Integer = 3006
    Public Const glDELQROLLINTERRUPTEDERR As Integer = 3007
    Public Const glDELQROLLPROPERTYNOTFOUNDERR As Integer = 3008
    Public Const glPRINTBILLSSPAALREADYPRINTED As Integer = 3009
    Public Const glPRINTBILLSSPANOTSELECTED As Integer = 3010
    Public Const glPRINTBILLSSPARESTRICTPM As Integer = 3011
    Public Const glDISTRIBUTIONTYPEEXISTSINFUTURE As Integer = 3012
    Public Const glTIFADJUSTMENTDOESNOTEXIST As Integer = 3014
    Public Const glNOUNPROCESSEDPROPERTYEVENTS As Integer = 3015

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

        ' Append mode creates the log file if it does not exist and keeps earlier entries. File
        ' number 1 is fixed, so the call fails into the handler if that number is already open.
        FileOpen(1, GetPath & "\" & msERRORLOGFILE, OpenMode.Append)
        iSeqNo = 1
        ' WriteLine separates fields with commas and puts strings in quotes. Each four-space
        ' string is written as its own field, padding between the values. The sequence number is
        ' always 1.
        WriteLine(iSeqNo, dtTimeStamp, Space(CShort("4")), lErrno, Space(CShort("4")), sErrDescr, Space(CShort("4")), sUserId, Space(CShort("4")), sMachineId, Space(CShort("4")), sObject, Space(CShort("4")), sOperation, Space(CShort("4")), iAction)
        FileClose(1)
        createToFlatFile = True
        Exit Function

' Any failure is reported only as False. Nothing is raised, so an error while logging never
' replaces the error being reported.
ErrHandler:
        createToFlatFile = False
        Exit Function
    End Function

    Public Function getErrorTextFromResource(ByVal lErrorNum As Integer) As String
        On Error GoTo ErrHandler

        ' LoadResString raises when the number has no string resource, which sends control to the
        ' handler below.
        getErrorTextFromResource = LoadResString(lErrorNum)
        Exit Function
ErrHandler:
        If Err.Number <> 0 Then
            getErrorTextFromResource = gsDEFAULTERRORMSG
        End If
        Exit Function
    End Function
    ''' <summary>
    ''' Prefers the time from goOSInfo and falls back to the local clock if that lookup fails, so a
    ''' log entry always gets a time.
    ''' </summary>
    Private Function getTimeStamp() As Date
        On Error GoTo ErrHandler
        With goOSInfo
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


        ' Each call creates one new log record, and AppFunction is always empty.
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
        ' Only a True result from persist ends here. A False result falls through into ErrHandler,
        ' so a failed save and a raised error both end in the flat-file write.
        If oAppLog.persist Then
            logError = True
            'We could not rely on this error, even if there is a posibility,
            'cause the error could be revoked later
            Exit Function
        End If

        'Bad!! log to flat file
ErrHandler:
        ' The flat-file result is not passed on: logError returns False whenever the database
        ' write did not succeed, even if the file write did. The time stamp is read again, so it
        ' can differ from the one given to the database attempt.
        Call createToFlatFile(getTimeStamp, lErrno, sErrDescr, sUserId, sMachineId, sObject, sOperation, iAction)
    End Function

    Public Sub RaiseError1(ByRef errorNumber As Integer, ByRef Source As String)
        Dim msg As String
        ' vbObjectError is added so the number falls in the range for object-defined errors.
        ' Callers pass the plain number, such as giLOCKEDERR (1700).
        Err.Raise(vbObjectError + errorNumber, Source, msg & " in " & Source)
    End Sub
    Public Function validateError(ByRef oErrorHandler As ErrorHandler, ByRef lErrno As Integer, ByRef sErrDescr As String, _
                                Optional ByRef sOperation As String = "", Optional ByRef sObject As String = "") As Integer
        Dim iAction As Integer
        Dim sMachineName As String
        Dim sOperatorId As String
        ' A zero number means the error is taken from Err. This must happen before the On Error
        ' statement below, which clears Err.
        If lErrno = 0 Then
            lErrno = Err.Number
            sErrDescr = Err.Description
            ' A dirty read is reported as -100000 with a fixed refresh message. lErrno and
            ' sErrDescr are ByRef, so the caller gets the changed number and text too.
            If lErrno = giDIRTYREAD Then
                lErrno = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                Err.Description = " The Data of this form is modified by another user. Click Ok to refresh the data."
            End If
        End If
        On Error GoTo ErrHandler

        sMachineName = goOSInfo.currMachineName
        sOperatorId = Config.UserName
        ' A new handler is created when none is passed. Because the parameter is ByRef, the caller
        ' receives it for later calls.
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
        ' The message box is modal, so validation and logging wait until the user dismisses it.
        ' Empty optional arguments still print their " - " separators.
        MsgBox(sErrDescr & " - " & sOperation & " - " & sObject)
        iAction = oErrorHandler.validate(lErrno, sErrDescr)
        ' The action written to the log is the one validate returned.
        Call logError(lErrno, sErrDescr, sOperation, sObject, sMachineName, sOperatorId, iAction)
        validateError = iAction
        Exit Function

' Any failure while reporting still logs whatever was gathered and returns giEXIT. iAction is 0
' here if validate was not reached.
ErrHandler:
        Call logError(lErrno, sErrDescr, sOperation, sObject, sMachineName, sOperatorId, iAction)
        validateError = giEXIT
    End Function
End Module

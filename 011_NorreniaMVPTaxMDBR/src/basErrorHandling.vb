Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.PS

''' <summary>
''' Holds the program's error numbers as public constants plus helpers that look up message text,
''' raise errors and pass error checks on to ErrorHandler. Being a Module, every member can be used
''' unqualified anywhere in the project, so renumbering any constant changes what every caller
''' raises or compares.
''' </summary>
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
    ''' <summary>
    ''' The three result codes 10, 20 and 911 differ from each other and lie outside the numbered
    ''' ranges declared below (1500 to 1710, 3000 to 3015 and 32755), so none of them can be
    ''' confused with one of those error numbers.
    ''' </summary>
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
    ''' <summary>
    ''' 1512 is not skipped here; it is giCOMBINEDWITHDEDUCTIONSERR in the Locking block below, so
    ''' any new number in this series must be checked against the whole module, not just this block.
    ''' </summary>
    Public Const giOFFICEHOLDERSMISSING As Integer = 1513
    Public Const giNOTAXSETSCHOSENFORTAXBILL As Integer = 1514

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Reserved Error Numbers for Security TR
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const giMISCSECURITYERROR As Integer = 1600
    ''' <summary>
    ''' 1602 and 1603 are not declared anywhere in this module, so the security series jumps from
    ''' 1601 to 1604.
    ''' </summary>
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
    ''' <summary>
    ''' Although grouped under Locking, most values in this block continue the 1500 series (1512,
    ''' 1515 and 1516 to 1527); only giLOCKEDERR and giOVERMAXDEDCT use the 1700s.
    ''' </summary>
    Public Const giTAXSETLOCKEDERR As Integer = 1515
    Public Const giOVERMAXDEDCT As Integer = 1701
    Public Const giOVERNAV As Integer = 3002
    Public Const giCOMBINEDWITHDEDUCTIONSERR As Integer = 1512
    Public Const giREPORTTYPENOTDEFINED As Integer = 1516
    ''' <summary>
    ''' From here to the end of this block the As clause is left out; Option Strict Off allows that,
    ''' and each constant takes the type of its integer literal.
    ''' </summary>
    Public Const giBCPROCESSNOTSETUP = 1517
    Public Const giNOPROPERTIESINTAXSET = 1518
    Public Const giNOBILLINGABSTRACTSFOUND = 1519
    Public Const giCOUNTYPARAMETERLOCKEDERR = 1520
    Public Const giALLOCATIONRULENOTDEFINED = 1521
    Public Const giTAXCALCPROPERTIESLOCKEDERR = 1522
    Public Const giLENDERPROFILECANNOTBEDELETED = 1523
    ''' <summary>
    ''' 1524 and 1525 are not gaps; they are giCOULDNOTFINDFILE and giCOULDNOTOPENFILE further down.
    ''' </summary>
    Public Const giTAXSETSNOTSELECTED = 1526
    Public Const giDEPENDENTPROCESSINCOMPLETE = 1527
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Reserved error numbers for Project(s)
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Money Project
    Public Const giINVALIDCURRENCY As Integer = 1702
    ''' <summary>
    ''' 1702 and 1703 follow on from 1700 and 1701 in the Locking block, so the 1700s are shared
    ''' between locking and this project.
    ''' </summary>
    Public Const giPAYMENTNOTCOMPLETE As Integer = 1703

    ''' <summary>
    ''' The 1500 series resumes here, filling the two numbers left open before giTAXSETSNOTSELECTED
    ''' (1526).
    ''' </summary>
    Public Const giCOULDNOTFINDFILE As Integer = 1524
    Public Const giCOULDNOTOPENFILE As Integer = 1525
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Numbers from 3000 to 3999 have been reserved for Non-Form Level error checking
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Const giOBTAINTEMPPENALTYERR As Integer = 3000
    ''' <summary>
    ''' The 3000s series continues further down at glLENDERINTERFACEPROCESSINTERRUPTEDERR (3003) and
    ''' runs to 3015.
    ''' </summary>
    Public Const giOBTAINCHARGEERR As Integer = 3001
    Public Const giCLEARPERSISTERR As Integer = 3002

    ''' <summary>
    ''' 1528 picks up directly after giDEPENDENTPROCESSINCOMPLETE (1527) in the Locking block.
    ''' </summary>
    Public Const giINVALIDPERCENTAGEERR As Integer = 1528
    Public Const giINVALIDVALUEERR As Integer = 1529

    ''' <summary>
    ''' Constants ending in MSG use the same 1500 series as the errors, and getErrorTextFromResource
    ''' loads their text by number in exactly the same way.
    ''' </summary>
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

    ''' <summary>
    ''' 32755 lies outside every other range in this module, so it cannot clash with the reserved
    ''' series above.
    ''' </summary>
    Public Const glSELECTIONCANCELLEDERR As Integer = 32755
    ''' <summary>
    ''' 1704 to 1706 are not declared in this module, so the 1700s jump from 1703 to 1707.
    ''' </summary>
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
    ''' <summary>
    ''' 3013 is not declared in this module, so the 3000s series jumps from 3012 to 3014.
    ''' </summary>
    Public Const glTIFADJUSTMENTDOESNOTEXIST As Integer = 3014
    Public Const glNOUNPROCESSEDPROPERTYEVENTS As Integer = 3015

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Constants
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Private Const msERRORLOGFILE As String = "MVP Error.log"

    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Private Functions
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Function getErrorTextFromResource(ByVal lErrorNum As Integer) As String
        ' Any runtime error after this point jumps to ErrHandler, so a failed lookup returns text
        ' instead of propagating to the caller.
        On Error GoTo ErrHandler

        ' LoadResString raises when the number has no string resource, which sends control to the
        ' handler below.
        getErrorTextFromResource = LoadResString(lErrorNum)
        ' Without this, a successful load would fall through into ErrHandler; there, the
        ' Err.Number test would then leave the loaded text unchanged.
        Exit Function
ErrHandler:
        ' Control only reaches here with a nonzero Err.Number after a failed lookup; the test also
        ' keeps a fall-through from overwriting good text.
        If Err.Number <> 0 Then
            getErrorTextFromResource = gsDEFAULTERRORMSG
        End If
        ' Exit Function inside the handler resets the Err object, so the caller gets only the
        ' fallback text and no pending error.
        Exit Function
    End Function
    '///////////////////////////////////////////////////////////////////////////////////////////////
    'Public Functions
    '///////////////////////////////////////////////////////////////////////////////////////////////
    Public Sub RaiseError1(ByRef errorNumber As Integer, ByRef Source As String)
        ' The lookup never raises, so an unknown number still raises, with gsDEFAULTERRORMSG as
        ' its text. For giLOCKEDERR (1700), the raised number is vbObjectError (-2147221504) plus
        ' 1700, giving -2147219804, and the description becomes the looked-up text followed by "
        ' in " and Source.
        Dim msg As String = getErrorTextFromResource(errorNumber)
        ' vbObjectError is added so the number falls in the range for object-defined errors.
        ' Callers pass the plain number, such as giLOCKEDERR (1700).
        Err.Raise(vbObjectError + errorNumber, Source, msg & " in " & Source)
    End Sub
    ' validateError and the logging it calls moved down into CS, which cannot reference BR;
    ' ErrorHandler.validateError reaches them.
    Public Function validateError(ByRef oErrorHandler As ErrorHandler, ByRef lErrno As Integer, ByRef sErrDescr As String, _
                                Optional ByRef sOperation As String = "", Optional ByRef sObject As String = "") As Integer
        ' Because oErrorHandler is passed ByRef, the new instance is written back to the caller's
        ' variable, so later calls with that variable reuse it instead of creating another.
        If oErrorHandler Is Nothing Then oErrorHandler = New ErrorHandler
        ' The result comes back unchanged from ErrorHandler.validateError; sOperation and sObject
        ' default to empty strings when the caller leaves them out.
        validateError = oErrorHandler.validateError(lErrno, sErrDescr, sOperation, sObject)
    End Function
End Module

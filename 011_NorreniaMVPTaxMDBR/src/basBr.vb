Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
''' <summary>
''' Every member of a Module is shared and reachable from the rest of the project without
''' qualification, so the constants, fields and helpers below act as program-wide globals.
''' </summary>
Module BasBr

    ''' <summary>
    ''' Declares the Windows multimedia timer function, which returns milliseconds since the system
    ''' started. As a 32-bit Integer the value turns negative after about 24.8 days of uptime, so
    ''' differences between two readings are the safe way to use it.
    ''' </summary>
    Public Declare Function timeGetTime Lib "winmm.dll" () As Integer
    ''' <summary>
    ''' One ErrorHandler, created with the module and shared by the error paths of letAllItems and
    ''' parseKey when they call basErrorHandling.validateError.
    ''' </summary>
    Private moErrorHandler As ErrorHandler = New ErrorHandler
    Public Const gcMAX11_2 As Decimal = 999999999.99D
    ''' <summary>
    ''' Upper bound for convertStrToCur: numeric input above it is not converted but sets error
    ''' number 1702.
    ''' </summary>
    Public Const gcMAXCURRENCY As Decimal = 922337203685478D
    ''' <summary>
    ''' Lower bound for convertStrToCur, the exact negative of gcMAXCURRENCY, so -922337203685479 is
    ''' rejected with error 1702 while -922337203685478 converts.
    ''' </summary>
    Public Const gcMINCURRENCY As Decimal = -922337203685478D

    ''' <summary>
    ''' Column positions 0 to 3 in a fixed special assessment row: tax detail id, begin effective
    ''' date, amount and fee.
    ''' </summary>
    Private Enum fixedSpecialAssessment
        giFSPATAXDETAILID = 0
        giFSPABEGEFFDATE = 1
        giFSPAAMOUNT = 2
        giFSPAFEE = 3
    End Enum
    ''' <summary>
    ''' Column positions 0 to 5 in an amortized special assessment row; the array holding one row
    ''' therefore needs an upper bound of 5.
    ''' </summary>
    Private Enum amortizedSpecialAssessment
        giASPATAXDETAILID = 0
        giASPABEGEFFDATE = 1
        giASPAORIGINALPRINCIPLE = 2
        giASPABALANCEOFPRINCIPLE = 3
        giASPAINSTALLMENTAMOUNT = 4
        giASPABASIS = 5
    End Enum
    ''' <summary>
    ''' Column positions 0 to 2 in a calculated special assessment row.
    ''' </summary>
    Private Enum calculatedSpecialAssessment
        giRSPATAXDETAILID = 0
        giRSPABEGEFFDATE = 1
        giRSPABASIS = 2
    End Enum

    '  Begin Constants utilized by Extract interface
    Public Const giEXTRACTINTERFACETOTAL As Int32 = 33
    Public Const giEXTCCHARGEARRAYTOTAL As Int32 = 4
    Public Const giPARRAYFILLPARTYINFOTOTAL As Int32 = 36
    '  Constants for array structure of function printDelinquentNotice
    Public Const giPRINTDELTOTAL As Int32 = 18
    Public Const giGATHDELTOTAL As Int32 = 30
    '  End Constants utilized by Extract interface

    '  Begin Constants utilized by collection processing function
    Public Const giCINSTCALCULATETOTAL As Int32 = 1
    '  End Constants utilized by collection processing functions

    '  Begin Constants utilized by Contract
    Public Const giGETELTSNTOTAL As Int32 = 29
    Public Const giFILLINSTALLMENTPLANTOTAL As Int32 = 14
    Public Const giBASUBOUND As Int32 = 8
    Public Const giDELQTTOTAL As Int32 = 18
    Public Const giCONTFILLCONTRACTPROPERTYARRAYTOTAL As Int32 = 12
    Public Const giCONINFFILLCONTRACTARRAYTOTAL As Int32 = 17
    Public Const giFILLTAXSALENOTICEAMOUNTTOTAL As Int32 = 15

    Public Const giBDTOTAL As Int32 = 15
    Public Const giAPTOTAL As Int32 = 11
    Public Const giAPAYTOTAL As Int32 = 9
    Public Const giINTTOTAL As Int32 = 3
    Public Const giRCTOTAL As Int32 = 10
    '  End Constants utilized by Contract

    '  Begin Constants utilized by BillingAbstract
    Public Const giATATOTAL As Int32 = 17
    Public Const giRDATOTAL As Int32 = 17
    '  End Constants utilized by BillingAbstract

    '  Begin  Constants utilized by PropertyTaxCalculation
    Public Const giOPSESTOTAL As Int32 = 1
    '  End Constants utilized by PropertyTaxCalculation

    '  Begin  Constants utilized by Apportionment
    Public Const giPNATOTAL As Int32 = 6
    Public Const giPNITOTAL As Int32 = 7
    Public Const giLENDTOTAL As Int32 = 5
    Public Const giDDDATOTAL As Int32 = 5
    '  End Constants utilized by Apportionment

    '  Beg Constants utilized by Distribution
    Public Const giCERTINDEXTOTAL As Int32 = 15
    '  End Constants utilized by Distribution

    '  Begin Constants utilized by Billing
    Public Const giEXEMPTLANDIDX As Int32 = 0
    Public Const giEXEMPTIMPRIDX As Int32 = 1
    Public Const giABATELANDIDX As Int32 = 2
    Public Const giABATEIMPRIDX As Int32 = 3
    '  End Constants utilized by Billing

    '  Begin Constants used in Transaction module
    Public Const gsREGULAR As String = "R"
    Public Const gsAUDITORADJUSTMENT As String = "AA"
    Public Const gsCERTIFICATEOFERROR As String = "CE"
    Public Const gsRECHARGE As String = "RC"
    Public Const gsCERTIFIEDCHARGE As String = "CC"
    Public Const gsROLLED As String = "RO"

    Public Const gsADDERADJUSTMENT As String = "Adder"
    Public Const gsREMITTERADJUSTMENT As String = "Remitter"
    Public Const gsBOTHADJUSTMENTS As String = "Both"
    '  End Constants used in Transaction module

    ' Start Constants used in Manual Adjustment (MAD) transactions and functions
    Public Const giCHANGEASSESSMENTS As Int32 = 1201
    Public Const giWAIVEFEE As Int32 = 1207
    Public Const giCHANGEDELQSPA As Int32 = 1208
    Public Const giMANUALADJUSTMENT As Int32 = 1209
    Public Const giADJUSTNEW As Int32 = 8140
    Public Const giJOURNAL As Int32 = 1
    Public Const giRECEIPT As Int32 = 2
    Public Const giSLIP As Int32 = 3
    Public Const giVALIDATION As Int32 = 4
    ' End Constants used in Manual Adjustment (MAD) transactions and functions

    '  Begin Constants used for bill abstract codes 
    Public Const giBACTDEDUCTION As Int32 = 1001
    Public Const giBACTASSESSMENT As Int32 = 1000
    Public Const giBACTNETVALUE As Int32 = 1002
    Public Const giBACTCHARGE As Int32 = 1003
    Public Const giBACGTLAND As Int32 = 1025
    Public Const giBACGTIMPROVEMENT As Int32 = 1026
    Public Const giBACGTAX As Int32 = 1027
    Public Const giBACGPENALTY As Int32 = 1028
    Public Const giBACGCREDIT As Int32 = 1029
    Public Const giBACGFEE As Int32 = 1024
    '  End Constants used for bill abstract codes 

    '  Begin Constants used for bill abstract process

    '  Begin Constants used in Tax Set table
    Public Const giBAGROSSTAX As Int32 = 8200
    Public Const giBAADDITIONALCHARGE As Int32 = 8201
    Public Const giBANETTAX As Int32 = 8202
    Public Const giBAREPLACEMENT As Int32 = 8203
    Public Const giBARES As Int32 = 8204
    Public Const giBANONRES As Int32 = 8205
    Public Const giBAPPTRCVALUE As Int32 = 8206
    Public Const giBAPPTRCAMOUNT As Int32 = 8207
    Public Const giBAHOMESTEAD As Int32 = 8208
    Public Const giBATIFGROSS As Int32 = 8209
    Public Const giBATIFNETVALUE As Int32 = 8210
    Public Const giBATIFDEDUCTVALUE As Int32 = 8211
    Public Const giBATIFREPLACEMENT As Int32 = 8212
    '  End Constants used in Tax Set table

    '  Begin Constants used in Tax table
    Public Const giBARTAXSET As Int32 = 3500
    Public Const giBARTIF As Int32 = 3501
    '  End Constants used in Tax table

    '  End Constants used for bill abstract process

    Public Const giEXCESSNOTPROCESSED As Int32 = 0
    Public Const giEXCESSPROCESSED As Int32 = 1
    Public Const giTAXSALEFLAG As Int32 = 10011
    Public Const giNSFFLAG As Int32 = 10012
    Public Const giBANKRUPTCYFLAG As Int32 = 10013
    Public Const giDEMANDFLAG As Int32 = 10014
    Public Const gsNOTE As String = "This Flag is created by System"

    Public Const giELIGIBLEDEMAND As Int32 = 3600
    Public Const giCERTIFIEDDEMAND As Int32 = 3601

    Public Const giELIGIBLETAXSALE As Int32 = 450
    Public Const giREDEEMEDTAXSALE As Int32 = 451
    Public Const giSOLDTAXSALE As Int32 = 452
    Public Const giCERTIFIEDTAXSALE As Int32 = 453

    Public Const giPERSONALPROPERTYELIGIBILITY As Int32 = 10300
    Public Const giREALPROPERTYELIGIBILITY As Int32 = 10301
    Public Const giREALPROPERTYCERTIFICATION As Int32 = 10302

    '  Begin Constants used in Refund process
    Public Const giSURPLUS As Int32 = 1
    Public Const giOVERPAYMENTSURPLUS As Int32 = 2
    Public Const giREFUNDTYPE As Int32 = 3
    '  End Constants used in Refund process

    Public Const giEXTRACHARGE As Int32 = 8050
    Public Const giFEECHARGE As Int32 = 8053
    Public Const giPENALTYCHARGE As Int32 = 8052
    Public Const giTAXCHARGE As Int32 = 8051

    Public Const giOVERPAYMENT As Int32 = 8040
    Public Const giREFUND As Int32 = 8041

    ' START  BudgetFunctions
    Public Const giRESDEDUCTVALUE As Int32 = 8060
    Public Const giNONRESDEDUCTVALUE As Int32 = 8061
    Public Const giGROSSRESIDENTIALTAX As Int32 = 8062
    Public Const giGROSSNONRESIDENTIALTAX As Int32 = 8063
    Public Const giNETRESVALUE As Int32 = 8064
    Public Const giNETRESTAXAMOUNT As Int32 = 8065
    Public Const giNETNONRESVALUE As Int32 = 8066
    Public Const giNETNONRESTAXAMOUNT As Int32 = 8067
    Public Const giPPTRCVALUE As Int32 = 8068

    '  Flags in contract and contract detail for new construction
    Public Const giNEWCONSTRUCTION As Int32 = 10016
    Public Const giNCFLAGFULL As Int32 = 454
    Public Const gsNCFLAGFULL As String = "Full"
    Public Const giNCFLAGPARTIAL As Int32 = 455
    Public Const gsNCFLAGPARTIAL As String = "Partial"
    Public Const gsNCFLAG As String = "New Construction"
    Public Const gsREAPPROPRIATEPROPERTY As String = "Reappropriate property"
    ' End BudgetFunctions

    '  Constants used in new credit functions
    Public Const giRESREPLACEMENTTAXCREDIT As Int32 = 8130
    Public Const giNONRESREPLACEMENTTAXCREDIT As Int32 = 8131
    Public Const giHOMESTEADTAXCREDIT As Int32 = 8132
    Public Const giPPTRCREDIT As Int32 = 8133
    '  End Constants used in new credit functions

    '  Constants used in credit functions
    Public Const giDEDUCTIONCREDIT As Int32 = 2601
    Public Const giROLLBACKCREDIT As Int32 = 2602
    Public Const giTWOANDONEHALFCREDIT As Int32 = 2603
    Public Const giHOMESTEADCREDIT As Int32 = 2604
    Public Const giSALESTAXCREDIT As Int32 = 2605
    '  End Constants used in credit functions

    '  Begin   Roll Constants
    Public Const giACTIVE As Int32 = 9900
    Public Const giFULFILLED As Int32 = 9901
    Public Const giDEFAULTED As Int32 = 9902
    Public Const giREMOVED As Int32 = 9903

    Public Const giDELINQUENTCHARGE As Int32 = 10303
    Public Const giOMITTEDCHARGE As Int32 = 10304

    '  Begin Constants used in official Message Configurations
    Public Const giDELINQUENTTAX As Int32 = 9910
    Public Const giOMITTEDTAX As Int32 = 9911
    Public Const giCONTRACTOR As Int32 = 9915

    Public Const giCERTIFIEDDELINQUENT As Int32 = 3510
    Public Const giADVERTISED As Int32 = 3511
    '  End Constants used in official Message Configurations

    '  Begin Constants used in Bill and Bill Extract
    Public Const giTREASURER As Int32 = 10050
    Public Const giAUDITOR As Int32 = 10051
    '  End Constants used in Bill and Bill Extract

    '  Begin Constants used in Property Tax Calculation
    Public Const giCALCTAXMINIMUM As Int32 = 8080
    Public Const giAMOUNTDUEINONEINSTALLMENT As Int32 = 8081
    ''' <summary>
    ''' Single-letter delinquency states, complete, incomplete and eligible, stored and compared as
    ''' text.
    ''' </summary>
    Public Const gsDELQCOMPLETE As String = "C"
    Public Const gsDELQINCOMPLETE As String = "I"
    Public Const gsDELQELIGIBLE As String = "E"
    '  End Constants used in Property Tax Calculation

    Public Const giSBP1STINSTALLMENT As Int32 = 5100
    Public Const giSBP2NDINSTALLMENT As Int32 = 5101
    Public Const giSBPALLINSTALLMENT As Int32 = 5102
    Public Const giTAX1STINSTALLMENT As Int32 = 8030
    Public Const giTAX2NDINSTALLMENT As Int32 = 8031
    Public Const giTAXLY1STINSTALLMENT As Int32 = 8032
    Public Const giTAXLY2NDINSTALLMENT As Int32 = 8033
    Public Const giTAXPRIORYRINSTALLMENT As Int32 = 8034
    Public Const giTAXPRYRASCURRYR1STINSTMNT As Int32 = 8042
    Public Const giTAXPRYRASCURRYR2NDINSTMNT As Int32 = 8043
    Public Const giRECHARGETAX As Int32 = 8070
    Public Const giRECHARGECOSTS As Int32 = 8071
    Public Const giRECHARGEINTEREST As Int32 = 8072
    Public Const giRECHARGEVENDORFEE As Int32 = 8073
    Public Const giINITIALINSTALLMENT1 As Int32 = 8100
    Public Const giINITIALINSTALLMENT2 As Int32 = 8101
    Public Const giDELQINSTALLMENT1 As Int32 = 8103
    Public Const giDELQINSTALLMENT2 As Int32 = 8104
    Public Const giPENALTY1STINSTALLMENT As Int32 = 1500
    Public Const giPENALTY2NDINSTALLMENT As Int32 = 1501
    Public Const giPENALTYLY1STINSTALLMENT As Int32 = 1502
    Public Const giPENALTYLY2NDINSTALLMENT As Int32 = 1503
    Public Const giPENALTYFY1STINSTALLMENT As Int32 = 1504
    Public Const giPENALTYFY2NDINSTALLMENT As Int32 = 1505
    Public Const giBATOTNOVPENANDINT As Int32 = 2499
    Public Const giLATEASSESSMENTPENALTYFIXED1 As Int32 = 1506
    Public Const giLATEASSESSMENTPENALTYCALC1 As Int32 = 1507
    Public Const giLATEASSESSMENTPENALTYFIXED2 As Int32 = 1508
    Public Const giLATEASSESSMENTPENALTYCALC2 As Int32 = 1509
    Public Const giPENALTYPYINSTALLMENT As Int32 = 1510
    Public Const giINTERESTAFTERDUEDATE As Int32 = 8046
    Public Const giPENALTYPRYRASCURRYR1STINSTMNT As Int32 = 8044
    Public Const giPENALTYPRYRASCURRYR2NDINSTMNT As Int32 = 8045
    Public Const giRECHARGEPENALTY As Int32 = 1520
    Public Const giINITIALINTEREST As Int32 = 1530
    Public Const giINITIALPENALTY As Int32 = 1531
    Public Const gi1STINSTALLMENTINTEREST As Int32 = 1532
    Public Const gi2NDINSTALLMENTINTEREST As Int32 = 1533
    Public Const giLY1STINSTALLINTEREST As Int32 = 1534
    Public Const giLY2NDINSTALLINTEREST As Int32 = 1535
    Public Const giPYINTEREST As Int32 = 1536
    Public Const giTAXSALEFEE As Int32 = 8010
    Public Const giDEMANDFEE As Int32 = 8011
    Public Const giPYTAXSALEVENDORFEE As Int32 = 8007
    Public Const giFEEOTHERTAXSALE As Int32 = 8008
    Public Const giFEEVENDORFEETAXSALE As Int32 = 8009
    Public Const giPYTAXSALEFEE As Int32 = 8012
    Public Const giSPAFEE As Int32 = 8013
    Public Const giSPAFEE2NDINSTALL1 As Int32 = 8016
    Public Const giSPAFEE1STINSTALL2 As Int32 = 8017
    Public Const giSPAFEE2NDINSTALL2 As Int32 = 8018
    Public Const giSPAFEE1STINSTALL3 As Int32 = 8019
    Public Const giSPAFEE2NDINSTALL3 As Int32 = 8020
    Public Const giLYSPAFEE As Int32 = 8014
    Public Const giLYSPAFEE2NDINSTALL1 As Int32 = 8021
    Public Const giLYSPAFEE1STINSTALL2 As Int32 = 8022
    Public Const giLYSPAFEE2NDINSTALL2 As Int32 = 8023
    Public Const giLYSPAFEE1STINSTALL3 As Int32 = 8024
    Public Const giLYSPAFEE2NDINSTALL3 As Int32 = 8025
    Public Const giPYSPAFEE As Int32 = 8015
    Public Const giPYSPAFIXEDFEE2 As Int32 = 8047
    Public Const giPYSPAFIXEDFEE3 As Int32 = 8048
    Public Const giSPAFIXEDFEEPEN1STINSTALL As Int32 = 8026
    Public Const giSPAFIXEDFEEPEN2NDINSTALL As Int32 = 8027
    Public Const giLYSPAFIXEDFEEPEN1STINSTALL As Int32 = 8028
    Public Const giLYSPAFIXEDFEEPEN2NDINSTALL As Int32 = 8029
    Public Const giPYSPAFEEPEN As Int32 = 8035
    Public Const gi1STINSTALLMENTPROCCHARGE As Int32 = 8000
    Public Const gi2NDINSTALLMENTPROCCHARGE As Int32 = 8001
    Public Const giINITIALFBOP As Int32 = 8102
    Public Const giFBOP As Int32 = 8105
    Public Const giCAUVRECOUPINSTALL1 As Int32 = 1542
    Public Const giCAUVRECOUPINSTALL2 As Int32 = 1543
    Public Const giCREATETAXBILL As Int32 = 8094
    Public Const giDETERMINENAV As Int32 = 8090
    Public Const giROLLDELINQUENT As Int32 = 8091
    Public Const giUPDATERATES As Int32 = 8092
    Public Const giCALCULATETAX As Int32 = 8093
    Public Const giPRINTTAXBILL As Int32 = 8095
    Public Const giWINTERABSTRACT As Int32 = 8096
    Public Const giTAXDUPLICATE As Int32 = 8097
    Public Const giCREATELENDERPAYMENT As Int32 = 8099
    Public Const giCREATELENDERINTERFACE As Int32 = 8089
    Public Const giCREATETAXBILLFILE As Int32 = 8088
    Public Const giCREATEFINALDUPLICATE As Int32 = 8087
    Public Const giPRINTFINALDUPLICATE As Int32 = 8086
    Public Const giCREATEDITCHDUPLICATE As Int32 = 8070
    Public Const giCREATEDITCHTAXBILL As Int32 = 8071
    Public Const giPRINTDITCHDUPLICATE As Int32 = 8072
    Public Const giPRINTDITCHTAXBILL As Int32 = 8073
    ''' <summary>
    ''' Personal-property step ids run 100 to 105 and real-property step ids 200 to 205, so the
    ''' hundreds digit separates the two property kinds.
    ''' </summary>
    Public Const giPERSDETERMINEELIGIBLEID As Int32 = 100
    Public Const giPERSDEMANDLISTINGID As Int32 = 101
    Public Const giPERSCOURTESYLETTERID As Int32 = 102
    Public Const giPERSAPPLYFEESID As Int32 = 103
    Public Const giPERSDEMANDNOTICEID As Int32 = 104
    Public Const giPERSCERTIFICATIONID As Int32 = 105
    Public Const giREALDETERMINEELIGIBLEID As Int32 = 200
    Public Const giREALTAXSALELISTING As Int32 = 201
    Public Const giREALCOURTESYLETTERID As Int32 = 202
    Public Const giREALAPPLYFEESID As Int32 = 203
    Public Const giREALTAXSALENOTICEID As Int32 = 204
    Public Const giREALSALESTRACKINGID As Int32 = 205
    Public Const giREADONLY As Int32 = 3000
    Public Const giREADUPDATE As Int32 = 3001
    Public Const giEXCLUSIVE As Int32 = 3002
    Public Const giREADISDIRTY As Int32 = 3003
    Public Const giBEGTAXYEAR As Int32 = 0
    Public Const giITAXYEAR As Int32 = 0
    Public Const giPERSONALPROPERTYTYPE As Int32 = 7000
    Public Const giMOBILEHOMESTYPE As Int32 = 7001
    Public Const giSTATEASSDUTILTYPE As Int32 = 7002
    Public Const giBANKTYPE As Int32 = 7003
    Public Const giREALTYPE As Int32 = 10000
    Public Const giOILTYPE As Int32 = 10001
    Public Const giBCPLATEASSESSMENT As Int32 = 2000
    Public Const giSPDCONSERVANCY As Int32 = 778
    Public Const giSPDDITCH As Int32 = 779
    Public Const giSPDSOLIDWASTE As Int32 = 781
    Public Const giSPDDITCHMAINTENANCE As Int32 = 780
    Public Const giSPDDELINQSEWERS As Int32 = 777
    Public Const giSPDITCHRECONSTRUCTION As Int32 = 782
    Public Const giCOUNTRY As Int32 = 30
    Public Const giNAMESUFFIX As Int32 = 70
    Public Const giBANKRUPTCY As Int32 = 20
    Public Const giGOVEMPLOYEE As Int32 = 50
    Public Const giSTREETSUFFIX As Int32 = 140
    Public Const giSTATE As Int32 = 130
    Public Const giSPADETAILTYPE As Int32 = 500
    Public Const giSPAVALUETYPE As Int32 = 501
    Public Const giSPABILLINGTYPE As Int32 = 502
    Public Const giSPABILLINGPERIOD As Int32 = 503

    Public Const gsTBTREGULAR As String = "R"

    Public Const glCCTASSESSMENTCYCLE As Int32 = 1
    Public Const glCCTBILLING1STINSTALLMENTDUEDATE As Int32 = 2
    Public Const glCCTBILLING2NDINSTALLMENTDUEDATE As Int32 = 3
    Public Const glCCTBILLINGCYCLE As Int32 = 4
    Public Const glCCTCOLLECTIONCYCLE As Int32 = 5

    '  Begin Appeal Constants
    Public Const giAPPEALTYPE As Int32 = 10007

    ' *** Following constants START can only be used in million process ***
    Public Const giFIXEDLATEFILING As Int32 = 10008
    Public Const giCALCULATEDLATEFILING As Int32 = 10009
    ' *** Following constants CAN only be used in million process ***

    Public Const giLPPAPER As Int32 = 2500
    Public Const giLPFILE As Int32 = 2501
    Public Const giLPLIST As Int32 = 2502
    Public Const gsHYPHEN As String = "-"
    Public Const gsNOTUPDATED As String = "Not Updated"
    Public Const gsUPDATED As String = "Updated"
    Public Const gsADDNEW As String = "Add New"
    Public Const gsNOTCREATED As String = "Not Created"
    Public Const gsDELETED As String = "Deleted"
    Public Const gsNODATA As String = "No Data"
    Public Const gsNOTFOUND As String = "Not Found"
    Public Const gsNOTNUMERIC As String = "Not Numeric"
    Public Const gsILLEGALTYPE As String = "Illegal Type"
    Public Const gsNOTASSOCIATED As String = "Not Associated"
    ''' <summary>
    ''' Two-state selector, 0 for amounts paid and 1 for amounts payable.
    ''' </summary>
    Public Const giAMOUNTSPAID As Int32 = 0
    Public Const giAMOUNTSPAYABLE As Int32 = 1
    Public Const gsAMOUNTSPAIDTOTALTEXT As String = "Total included"
    Public Const gsLINE100 As String = "Line 7 less 7a"
    Public Const gdbl17TINTERESTRATE As Double = 0.06
    Public Const gsTOTALDUECLAIMANTLINE As String = "102"
    Public Const gsTOTALINTERESTLINE As String = "101"
    Public Const gsACTIVE As String = "A"
    Public Const gsINACTIVE As String = "I"

    ''' <summary>
    ''' These dates are String constants written month/day/year; they only become Date values where
    ''' a caller converts them. gdtMAXEFFDATEANDTIME is gdtMAXEFFDATE and gdtMAXTIME joined by one
    ''' space.
    ''' </summary>
    Public Const gdtMAXEFFDATE As String = "12/31/9999"
    Public Const gdtMAXTIME As String = "23:59:59"
    Public Const gdtMAXEFFDATEANDTIME As String = "12/31/9999 23:59:59"
    ''' <summary>
    ''' 999999999 is nine digits and fits well inside Int32, whose maximum is 2147483647;
    ''' glENDSEQNUMBER below holds the same value.
    ''' </summary>
    Public Const glMAXEFFTAXYEAR As Int32 = 999999999
    ''' <summary>
    ''' glBEGSEQNUMBER and glENDSEQNUMBER give the full range 0 to 999999999 for a sequence number.
    ''' </summary>
    Public Const glBEGSEQNUMBER As Int32 = 0
    Public Const glENDSEQNUMBER As Int32 = 999999999

    Public Const gdtPARTYBEGEFFDATE As String = "07/04/1776"
    Public Const gdtDEFAULTDATE As String = "07/04/1776"
    ''' <summary>
    ''' Same text as gdtNULLDATE. It is the day DateTime.FromOADate(0) yields, which
    ''' convertStrToDate returns for blank input, and convertDateToStr turns a value equal to it
    ''' back into an empty string, so a blank date round-trips to blank.
    ''' </summary>
    Public Const gdtNULL_DATEDATATYPE As String = "12/30/1899"
    Public Const gdtNULLDATE As String = "12/30/1899"
    ''' <summary>
    ''' One day after gdtNULLDATE; convertDateToStr treats it as a null date too.
    ''' </summary>
    Public Const gdtVBNULLDATE As String = "12/31/1899"

    Public Const giOWNERPARTY As Int32 = 650
    Public Const giTAXPAYERPARTY As Int32 = 651
    Public Const giINTD3RDPARTY As Int32 = 654
    Public Const giCOOWNERPARTY As Int32 = 680
    Public Const giPCORDERBY As Int32 = 450
    Public Const gsUPDATEDESCRLOTERRMSG As String = "Error updating description lot"
    ''' <summary>
    ''' Table names held as text for building SQL and naming data sets.
    ''' </summary>
    Public Const gsTRANSFERHISTORY As String = "T_TransferHistory"
    Public Const gsTRANSFERFROM As String = "T_TransferFrom"
    Public Const gsTRANSFERTO As String = "T_TransferTo"
    Public Const gsTAXDETAIL As String = "T_TaxDetail"
    Public Const giREALESTATE As Int32 = 800
    Public Const giPERSONAL As Int32 = 801
    Public Const giUTILITY As Int32 = 802
    Public Const gsBARCODE As String = "Barcode"
    Public Const gsPROPERTYNUMBER As String = "Property Number"
    Public Const gsTAXBILLNUMBER As String = "Bill Number"
    Public Const giMORTGAGEDEDUCTION As Int32 = 1
    Public Const giVETERANTOTALDEDUCTION As Int32 = 2
    Public Const giBLINDDEDUCTION As Int32 = 3
    Public Const giAGEDEDUCTION As Int32 = 4
    Public Const giDISABLEDDEDUCTION As Int32 = 8
    Public Const giVETERANPARTDEDUCTION As Int32 = 9
    Public Const giVETERANWWIDEDUCTION As Int32 = 10
    Public Const giVETERANWWISPOUSEDEDUCTION As Int32 = 11
    Public Const giHOMESTEADDEDUCTION As Int32 = 12
    Public Const giREHABRESDEDUCTION As Int32 = 13
    Public Const giREHABOTHERDEDUCTION As Int32 = 14
    Public Const giSOLARPOWERDEDUCTION As Int32 = 17
    Public Const giWINDPOWERDEDUCTION As Int32 = 19
    Public Const giHYDROPOWERDEDUCTION As Int32 = 22
    Public Const giERADEDUCTION As Int32 = 5
    Public Const giRESOURCERECOVERYDEDUCTION As Int32 = 20
    Public Const giNONTAXABLEDEDUCTION As Int32 = 15
    Public Const giREPLACEMENTCREDIT As Int32 = 1030
    Public Const giRESIDENTIALAGRICULTURAL As Int32 = 1032
    Public Const giOTHER As Int32 = 1033
    Public Const giRATEINCREASE As Int32 = 1034
    Public Const giRATEDECREASE As Int32 = 1035
    Public Const giREDUCTIONCATEGORY As Int32 = 2004
    Public Const giHOMESTEADREDUCTION As Int32 = 1340
    Public Const gi2HALFPERCREDUCTION As Int32 = 1341
    Public Const giRESIDENTIALAGRICULTURALRATE As Int32 = 4550
    Public Const giOTHERRATE As Int32 = 4551
    Public Const giRPTWINTERABSTRACT As Int32 = 10200
    Public Const giRPTPROPERTYTAXCALCULATION As Int32 = 10201
    Public Const giRPTSPECIALTAXCALCULATION As Int32 = 10202
    Public Const giTRANSFERTICKET As Int32 = 1
    Public Const giSPLIT As Int32 = 2
    Public Const giCOMBO As Int32 = 3
    Public Const giOWNERSHIP As Int32 = 4
    Public Const giNEWPROPERTY As Int32 = 5
    Public Const giDELETEPROPERTY As Int32 = 6
    Public Const giCORRECTION As Int32 = 7
    Public Const giCHGDESCR As Int32 = 8
    Public Const giVACATEDPROPERTY As Int32 = 9
    Public Const giPLAT As Int32 = 10
    Public Const giREPLAT As Int32 = 11
    Public Const giANNEXATION As Int32 = 12
    Public Const giDEANNEXATION As Int32 = 13
    ''' <summary>
    ''' Receipt status codes 1, 2, 3 and 9 pair with the texts gsRSCVOID through gsRSCAPROLL;
    ''' giRSCPROCESSEXCESS 4 pairs with the asterisk in gsRSCPROCESSEXCESS.
    ''' </summary>
    Public Const giRSCVOID As Int32 = 1
    Public Const giRSCMISAPPLIED As Int32 = 2
    Public Const giRSCNSF As Int32 = 3
    Public Const giRSCAPROLL As Int32 = 9
    Public Const gsRSCVOID As String = "Void"
    Public Const gsRSCMISAPPLIED As String = "Misapplied"
    Public Const gsRSCNSF As String = "NSF"
    Public Const gsRSCAPROLL As String = "AP Roll"
    Public Const giRSCPROCESSEXCESS As Int32 = 4
    Public Const gsRSCPROCESSEXCESS As String = "*"
    Public Const giPROPERTY As Int32 = 90
    Public Const giPERSONALPROPERTY As Int32 = 510
    Public Const giREALPROPERTYTYPE As Int32 = 530
    Public Const giSPECIALASSESSMENTTYPE As Int32 = 120
    Public Const giASSESSMENT As Int32 = 10
    Public Const giBILLINGABSTRACTCATGROUPTYPE As Int32 = 280
    Public Const giBILLINGABSTRACTCATTYPE As Int32 = 270
    Public Const giBILLINGABSTRACTTYPE As Int32 = 410
    Public Const giTAXTYPE As Int32 = 360
    Public Const giPARTY As Int32 = 80
    Public Const giPENALTYTYPE As Int32 = 350
    Public Const giEXTRATYPE As Int32 = 370
    Public Const giFEETYPE As Int32 = 340
    Public Const giADJUSTMENTTYPE As Int32 = 310
    Public Const giADJUSTMENTREASON As Int32 = 320
    Public Const giADJUSTMENTACTION As Int32 = 520
    Public Const giPROCESSTYPE As Int32 = 430
    Public Const giOTHERSOURCESCATEGORY As Int32 = 610
    Public Const giLENDERPROCESSTYPE As Int32 = 620
    Public Const giCHARGETYPE As Int32 = 380
    Public Const giCREDITTYPE As Int32 = 390
    Public Const giOFFICEPARTY As Int32 = 550
    Public Const giCONTRACTSTATUS As Int32 = 830
    Public Const giCONTRACTTYPE As Int32 = 840
    Public Const giCONTRACTPARTY As Int32 = 850
    Public Const giDELINQUENTDETAILTYPES As Int32 = 5000
    Public Const giVEHICLEEXCISE As Int32 = 2400
    Public Const giAIRCRAFTEXCISE As Int32 = 2401
    Public Const giWATERCRAFTEXCISE As Int32 = 2402
    Public Const giLOTTERYCREDIT As Int32 = 2403
    Public Const giOTHERHOMESTEAD As Int32 = 2404
    Public Const giSPTRC As Int32 = 2405
    Public Const giPPTRC As Int32 = 2406
    Public Const giREFUNDEXCESS As Int32 = 3
    Public Const giREFUNDSTATUSEXCESS As Int32 = 2
    Public Const giTAXDETAIL As Int32 = 150
    Public Const giFIRSTINSTALLMENT As Int32 = 8000
    Public Const giSECONDINSTALLMENT As Int32 = 8001
    Public Const giSPASSESSMENT As Int32 = 120
    Public Const giZIPCODESTATETOEDIT As Int32 = 630

    '  Begin Direction constants
    Public Const giDIRECTION As Int32 = 40
    '  End Direction constants

    Public Const gsLIKE As String = " LIKE "
    ''' <summary>
    ''' Every SQL keyword fragment carries its own surrounding spaces so pieces can be concatenated
    ''' without adding separators. gsBETWEEN, gsAND and gsOR are also the exact tokens
    ''' checkForWildKeywords stores and makeSQL compares against, and getTagValue splits on
    ''' gsEQUALS, spaces included.
    ''' </summary>
    Public Const gsWHERE As String = " Where "
    Public Const gsORDER As String = " Order By "
    Public Const gsAND As String = " AND "
    Public Const gsOR As String = " OR "
    Public Const gsEQUALS As String = " = "
    Public Const gsGREATEREQUALS As String = " >= "
    Public Const gsLESSEQUALS As String = " <= "
    Public Const gsSPACECOMMASPACE As String = " , "
    Public Const gsCOMMASPACE As String = ", "
    ''' <summary>
    ''' gsSQ and gsQUOTE hold the same single quote; parseQuote doubles gsQUOTE to escape it inside
    ''' SQL literals.
    ''' </summary>
    Public Const gsSQ As String = "'"
    Public Const gsOP As String = "("
    Public Const gsCP As String = ")"
    Public Const gsBETWEEN As String = " BETWEEN "
    ''' <summary>
    ''' Fragments of the ODBC escape syntax for date literals, the now() scalar function and
    ''' timestamp literals.
    ''' </summary>
    Public Const gsDATE As String = "{ d "
    Public Const gsEDATE As String = " }"
    Public Const gsNOW As String = "{ fn now () }"
    Public Const gsDATEFORMAT As String = "YYYY-MM-DD"
    ''' <summary>
    ''' In the VB6 Format patterns NN stands for minutes, because MM there means month.
    ''' </summary>
    Public Const gsTIMESTAMPFORMAT As String = "YYYY-MM-DD HH:NN:SS"
    Public Const gsTIMESTAMP As String = "{ ts "
    Public Const gsPERCENT As String = "%"
    Public Const gsPERIOD As String = "."
    Public Const gsPLUS As String = "+"
    Public Const gsASTERISK As String = "*"
    Public Const gsQUOTE As String = "'"

    ''' <summary>
    ''' gsUCASE is the function name checkFieldNameForCaseSensitivity wraps a column in for
    ''' case-insensitive searches.
    ''' </summary>
    Public Const gsINSTRING As String = "InString"
    Public Const gsUCASE As String = "Ucase"

    ''' <summary>
    ''' gsREQUIRED/gsNOTREQUIRED and giREQUIRED/giNOTREQUIRED encode the same required flag as Y/N
    ''' text and as 1/0.
    ''' </summary>
    Public Const gsREQUIRED As String = "Y"
    Public Const gsNOTREQUIRED As String = "N"

    Public Const giREQUIRED As Int32 = 1
    Public Const giNOTREQUIRED As Int32 = 0

    Public Const gsSTRINGSYSTYPE As String = "S"
    Public Const gsINTEGERSYSTYPE As String = "I"

    Public Const gsSPACE As String = " "
    Public Const gsCOMMA As String = ","

    ''' <summary>
    ''' Declared without New, so it stays Nothing until some caller assigns an instance.
    ''' </summary>
    Public goPreference As Preference

    '#-- Begin constants used for security
    Public Const giSECURITYSECTION As String = "Security"
    Public Const giLASTUSERNAME As String = "LastUserName"
    Public Const giSECURITYUSERID As String = "SecurityUserId"
    Public Const giSECURITYPASSWORD As String = "SecurityPassWord"
    Public Const giSECURITYDSN As String = "DSN"
    Public Const giPROVIDER As String = "Provider"
    Public Const giINITIALCATALOG As String = "InitialCatalog"
    Public Const giDATASOURCE As String = "DataSource"
    Public Const giTIMEOUT As String = "TimeOut"
    '#-- End constants used for security

    '#-- Begin constants used in Remittance process

    ' Payment Types
    Public Const giCASH As Int32 = 1
    Public Const giCHECK As Int32 = 2
    Public Const giMONEYORDER As Int32 = 3
    Public Const giCREDITCARD As Int32 = 4
    Public Const giCASHIERSCHECK As Int32 = 5
    Public Const giTRAVELLERSCHECK As Int32 = 6
    Public Const giDIRECTDEPOSIT As Int32 = 7
    Public Const giCHANGE As Int32 = 100

    ''' <summary>
    ''' Tender names; translateAmountTendered turns a value equal to one of these into its numeric
    ''' code and a code back into one of these names.
    ''' </summary>
    Public Const gsCASH As String = "Cash"
    Public Const gsCHECK As String = "Check"
    Public Const gsMONEYORDER As String = "Money Order"
    Public Const gsCREDITCARD As String = "Credit Card"
    Public Const gsCASHIERSCHECK As String = "Cashiers Check"
    Public Const gsTRAVELLERSCHECK As String = "Travelers Check"
    Public Const gsCHANGE As String = "Change"
    Public Const gsDIRECTDEPOSIT As String = "Direct Deposit"

    '#-- End constants used in Remittance process

    'Pre-liminary function for Tranconnect purposes
    Public goTranConnect As New TranConnect

    'Pre-liminary function for calendar purposes
    Public goCalendar As New MVPCalendar

    'Pre-liminary function for OS information
    Public goOSInfo As New OSInfo

    Public goSysType As New SysType

    Public goSecuritySystem As New SecuritySystem

    'Constants used for ProgId of In-Process Dlls and OCXs 
    Public Const gsZERO As String = "0"
    Public Const gsMVPTCTOTHERSOURCES As String = "MVPTCT.OtherSources"
    Public Const gsMVPTUICASHIERINGCONTROLLER As String = "MVPTUI.CashieringController"

    'Begin constants used for Report Titles
    Public Const gsALPHATAXLISTINGREPORTTITLE As String = "Alpha Tax Listing"
    Public Const gsASSESSORBOOKREPORTTITLE As String = "Assessor Book"
    Public Const gsDEDUCTIONLISTINGREPORTTITLE As String = "Deduction Listing"
    'End constants used for Report Titles

    '  Begin constants used for Receipt Status
    Public Const gsVOID As String = "V"
    Public Const gsCHANGED As String = "C"
    Public Const gsPOSTED As String = "P"
    Public Const gsPENDING As String = "A"
    '  End constants used for Receipt Status

    '  Begin constants used for Journal File
    Public Const giFFMAPPEND As Int32 = 0
    Public Const giFFMBINARY As Int32 = 1
    Public Const giFFMINPUT As Int32 = 2
    Public Const giFFMOUTPUT As Int32 = 3
    Public Const giFFMRANDOM As Int32 = 4

    Public Const gsPENDINGDESCR As String = "Pending"
    Public Const gsPOSTEDDESCR As String = "Posted"
    Public Const gsVOIDDESCR As String = "Void"
    Public Const gsAPROLLDESCR As String = "AP Roll"
    ''' <summary>
    ''' Same values as giRSCVOID, giRSCMISAPPLIED, giRSCNSF and giRSCAPROLL.
    ''' </summary>
    Public Const giVOID As Int32 = 1
    Public Const giMISAPPLIED As Int32 = 2
    Public Const giNSF As Int32 = 3
    Public Const giAPROLL As Int32 = 9
    '  End constants used for Journal File

    '  Begin constants used for generic to system type changes
    Public Const giBONET As Int32 = 8120
    Public Const giBOGROSS As Int32 = 8121
    Public Const giBONONE As Int32 = 8122
    Public Const gsMISAPPLIEDDESCR As String = "Misapplied"
    Public Const gsNSFDESCR As String = "NSF"
    '  End constants used to system type changes

    'Begin constants used for Cama Interface
    Public Const gsPROCESSCOMPLETE As String = "C"
    Public Const gsPROCESSINCOMPLETE As String = "I"
    Public Const gsCANNOTOVERWRITEPROCESS As String = "N"
    'End constants used for Cama Interface

    'Begin constants used for Distribuition
    Public Const giDISTTYPES As Int32 = 690
    Public Const giDISTEVENTS As Int32 = 700

    Public Const giDISTADJBEFAPPPROPTAX As Int32 = 710
    Public Const giDISTADJAFTAPPPROPTAX As Int32 = 720
    Public Const giDISTADJBEFAPPEXCISETAX As Int32 = 770
    Public Const giDISTADJAFTAPPEXCISETAX As Int32 = 780

    Public Const giDISTADJUSTMENTS As Int32 = 740

    ' *********************************
    ' * Begin Distribution Constants  *
    ' *                               *
    ' *********************************
    ' Application Scenarios for Unit Distribution
    Public Const giUNITDISTRIBUTION As Int32 = 6210
    Public Const giADVANCEDRAW As Int32 = 6100

    ' Distribution Process Constants
    Public Const giLOCALOPTION As Int32 = 6101
    Public Const giINTERMEDIATE As Int32 = 6102
    Public Const giFITINTERMEDIATE As Int32 = 6104
    Public Const giFINALDECEMBER As Int32 = 6103
    Public Const giPRINTOCTSETTLEMENT As Int32 = 6107

    '*************************************
    '*  Begin   Distribution Source Types
    Public Const giDSPTHOMESTEADCR As Int32 = 6500
    Public Const giDSPTPROPTAXRC As Int32 = 6501
    Public Const giDSPTPROPERTYTAX As Int32 = 6503
    Public Const giDSPTPERSPROPTAXCR As Int32 = 6504
    Public Const giDSETEXCISETAX As Int32 = 6505

    Public Const giDSFINCIVIL As Int32 = 6506
    Public Const giDSFINFIRE As Int32 = 6507
    '*************************************

    '*************************************
    Public Const giDSLCEDIT As Int32 = 6508
    Public Const giDSLCCAGITC As Int32 = 6509
    Public Const giDSLCCAGITP As Int32 = 6510
    Public Const giDSLCCOIT As Int32 = 6511
    '*************************************

    '*  Begin   Distribution Destination Types
    Public Const giDESTAIRCRAFTEXCISE As Int32 = 6512
    Public Const giDESTVEHICLEEXCISE As Int32 = 6513
    Public Const giDESTWATERCRAFTEXCISE As Int32 = 6514
    Public Const giDESTLOTTERYCREDIT As Int32 = 6515
    '****************************************

    ' Excise Reports (LOPT Stage)
    Public Const giCERTIFYAMOUNTCOLLECTED As Int32 = 6200
    Public Const giAPPBYTAXSET As Int32 = 6201
    Public Const giAPPORTIONMENTTOTAL As Int32 = 6202
    Public Const giNETAPPBYTAXSET As Int32 = 6204
    Public Const giNETAPPTOTAL As Int32 = 6205
    Public Const giFUNDAPPORTIONMENTUNIT As Int32 = 6207
    Public Const giSELECTDISTUNITS As Int32 = 6211
    Public Const giSELECTCOLTYPES As Int32 = 6212
    Public Const giTAXSETAPPBYUNIT As Int32 = 6213
    Public Const giUNITSOURCETOTAL As Int32 = 6214
    Public Const giPRINTFORM22 As Int32 = 6215
    Public Const giSELECTBEFAPPADJTYPES As Int32 = 6216
    Public Const giBEFOREAPPADJUSTMENTS As Int32 = 6217
    Public Const giPRINTFORM102A As Int32 = 6218
    Public Const giPRINTFORM105A As Int32 = 6219
    Public Const giPRINTFORM102B As Int32 = 6220
    Public Const giPRINTFORM105C As Int32 = 6222
    Public Const giFUNDAPPBYTAXSET As Int32 = 6206
    Public Const giSELECTAFTAPPADJTYPES As Int32 = 6223
    Public Const giDETAFTAPPAMOUNTS As Int32 = 6224
    Public Const giUNITFUNDDIST As Int32 = 6225
    Public Const giPRINTUNITFUNDREPORT As Int32 = 6226
    Public Const giDETERMINETIFAMOUNT As Int32 = 6227
    Public Const giDETTIFAFTAPPAMOUNTS As Int32 = 6228
    Public Const giTIFDISTRIBUTION As Int32 = 6229
    Public Const giPRINTTIFFORM22 As Int32 = 6230
    Public Const giPRINTFORM105B As Int32 = 6221

    Public Const giFUNDAPPBYUNIT As Int32 = 6231

    Public Const giENTERFITGUARAMOUNTS As Int32 = 6233
    Public Const giFITAPPORTIONMENT As Int32 = 6234
    Public Const giSELECTCIVILANDFIREUNITFUNDS As Int32 = 6235
    Public Const giCIVILFIREFUNDAPPBYUNIT As Int32 = 6236


    ' Property Tax Reports (DSTL Stage)
    Public Const giSUMORIGCHARGES As Int32 = 6237
    Public Const giSUMADDLCHARGESGENPROP As Int32 = 6238
    Public Const giSUMADDLCHARGESMOBHOMES As Int32 = 6239
    Public Const giSUMJUDGMENTS As Int32 = 6240
    Public Const giSUMTOTCHARGES As Int32 = 6241
    Public Const giSUMUNPAIDCHCURR As Int32 = 6242
    Public Const giSUMUNPAIDCHDELQ As Int32 = 6243
    Public Const giSUMCERTCHARGES As Int32 = 6244
    Public Const giSUMCERTOFERR As Int32 = 6245
    Public Const giSUMTOTCREDITS As Int32 = 6246
    Public Const giSUMREDUCTIONS As Int32 = 6247
    Public Const giSUMSELOTHER As Int32 = 6248
    Public Const giPRINTDECSETTLE As Int32 = 6249
    Public Const giPRINTFORM102A1 As Int32 = 6250
    Public Const giPRINTFORM105A1 As Int32 = 6251
    Public Const giSUMADDCHDELQT As Int32 = 6252
    Public Const giSUMADDCHDELQP As Int32 = 6253
    Public Const giSUMTOTALCERTCHARGES As Int32 = 6254
    Public Const giORIGCREDITSGENP As Int32 = 6255
    Public Const giORIGCREDITSMOBI As Int32 = 6256
    Public Const giCREDITDUEGENP As Int32 = 6257
    Public Const giCREDITDUEMOBI As Int32 = 6258
    Public Const giERRONEOUSREFUND As Int32 = 6259
    Public Const giAMTRECDFROMSTATE As Int32 = 6260
    Public Const giCRSETFORM105A As Int32 = 6261
    Public Const giPRINTCOUNTYDECSETTLE As Int32 = 6262
    ' Excise Reports (DAC Stage)
    Public Const giDAEXAMRECS As Int32 = 6401
    Public Const giDAPROPTAXADV As Int32 = 6402
    Public Const giDASPTRADV As Int32 = 6403
    Public Const giDAHOMESTEADADV As Int32 = 6404
    Public Const giDAPPTRADV As Int32 = 6405
    Public Const giDAEXCISEADVANCE As Int32 = 6900
    Public Const giDAPROPTAXREFUNDS As Int32 = 6300
    Public Const giDATIF As Int32 = 6304
    Public Const giDASPTR As Int32 = 6305
    Public Const giDAHOMESTEAD As Int32 = 6306
    Public Const giDAPPTR As Int32 = 6307
    Public Const giDAEXCISETAXREFUNDS As Int32 = 6800
    Public Const giDAEXCISEWELFARE As Int32 = 6801
    Public Const giDISTSOURCE As Int32 = 730
    Public Const giPROPERTYTAXSOURCETYPE As Int32 = 731
    Public Const giEXCISESOURCETYPE As Int32 = 732
    Public Const giFITSOURCETYPE As Int32 = 733

    Public Const giBALANCEFINALDIST As Int32 = 790

    Public Const giBFNETTAXPEN As Int32 = 5500
    Public Const giBFTAX As Int32 = 5501
    Public Const giBFLY1STINSTTAX As Int32 = 5502
    Public Const giBFLY2NDINSTTAX As Int32 = 5503
    Public Const giBFPRIORYRTAX As Int32 = 5504
    Public Const giBFTAXTOTAL As Int32 = 5505
    Public Const giBFSPTRCREDIT As Int32 = 5506
    Public Const giBFHOMESTEADCR As Int32 = 5507
    Public Const giBFPPTRCREDIT As Int32 = 5508
    Public Const giBFMOBILETOTAL As Int32 = 5509
    Public Const giBFLATEASSMNTPEN As Int32 = 5510
    Public Const giBFPROCESSCHARGE As Int32 = 5511
    Public Const giBFDELQTAXPEN As Int32 = 5512
    Public Const giBFINTAFTDUEDATE As Int32 = 5513
    Public Const giBF1STINSTPEN As Int32 = 5514
    Public Const giBFFY1STINSTPEN As Int32 = 5515
    Public Const giBFLY1STINSTPEN As Int32 = 5516
    Public Const giBFLY2NDINSTPEN As Int32 = 5517
    Public Const giBFPRIORYRPEN As Int32 = 5518
    Public Const giBF1STLATEASSMNTPEN As Int32 = 5519
    Public Const giBF2NDLATEASSMNTPEN As Int32 = 5520
    Public Const giBFCERTPENALTY As Int32 = 5521
    Public Const giBFCERTINTEREST As Int32 = 5522
    Public Const giBFCERTTAX As Int32 = 5523
    Public Const giBFJUDGMENTPENALTY As Int32 = 5524
    Public Const giBFJUDGMENTINTEREST As Int32 = 5525
    Public Const giBFJUDGMENTTAX As Int32 = 5526
    Public Const giBFPENANDINT As Int32 = 5527

    'Constants for Distribution Worksheet Report presentation sequence
    Public Const giDSWCHARGES As Int32 = 0
    Public Const giDSWCHARGESSHOWN As Int32 = 1
    Public Const giDSWCURRPROPTAX As Int32 = 2
    Public Const giDSWSPTRC1 As Int32 = 3
    Public Const giDSWHOMESTEAD1 As Int32 = 4
    Public Const giDSWPPTRC1 As Int32 = 5
    Public Const giDSWLATEASSMTPEN As Int32 = 6
    Public Const giDSWSTATEMENTPROCESSING As Int32 = 7
    Public Const giDSWDELQTAXPENINT As Int32 = 8
    Public Const giDSWADDCHGANDASMT As Int32 = 9
    Public Const giDSWGENPROPTAX As Int32 = 10
    Public Const giDSWSPTRC2 As Int32 = 11
    Public Const giDSWHOMESTEAD2 As Int32 = 12
    Public Const giDSWPPTRC2 As Int32 = 13
    Public Const giDSWMOBILEHOMETAX As Int32 = 14
    Public Const giDSWMOBILESPTRC As Int32 = 15
    Public Const giDSWMOBILEPPTRC As Int32 = 16
    Public Const giDSWLATEASMTPENANDSTATEMENT As Int32 = 17
    Public Const giDSWLATEASMTINTEREST As Int32 = 18
    Public Const giDSWPENONCURRYEAR As Int32 = 19
    Public Const giDSWPENONFORMERYEAR As Int32 = 20
    Public Const giDSWDELQTAXRECHARGED As Int32 = 21
    Public Const giDSWDELQSPTRCRECHARGED As Int32 = 22
    Public Const giDSWDELQHOMESTEADRECHARGED As Int32 = 23
    Public Const giDSWDELQPPTRCRECHARGED As Int32 = 24
    Public Const giDSWDELQPENANDINTRECHARGED As Int32 = 25
    Public Const giDSWDELQTAXJUDGMENTS As Int32 = 26
    Public Const giDSWTOTALCHARGES As Int32 = 27
    Public Const giDSWTAXPENANDINT1 As Int32 = 28
    Public Const giDSWSPTRC3 As Int32 = 29
    Public Const giDSWHOMESTEAD3 As Int32 = 30
    Public Const giDSWPPTRC3 As Int32 = 31
    Public Const giDSWCREDITS As Int32 = 32
    Public Const giDSWUNPAIDSETTLEMENT As Int32 = 33
    Public Const giDSWCURRSECINSTALL As Int32 = 34
    Public Const giDSWCURRFIRSTINSTALL As Int32 = 35
    Public Const giDSWPENCURRFIRST As Int32 = 36
    Public Const giDSWPENFORMERYEAR As Int32 = 37
    Public Const giDSWFORMERYEARSDELQTAX As Int32 = 38
    Public Const giDSWALLPENANDINTUNPAID As Int32 = 39
    Public Const giDSWTOTALUNPAIDTHISETTLEMENT As Int32 = 40
    Public Const giDSWTAXPENINTCERTIFIED As Int32 = 41
    Public Const giDSWCERTOFERROR As Int32 = 42
    Public Const giDSWTAXPENANDINT2 As Int32 = 43
    Public Const giDSWSPTRC4 As Int32 = 44
    Public Const giDSWHOMESTEAD4 As Int32 = 45
    Public Const giDSWPPTRC4 As Int32 = 46
    Public Const giDSWTOTALCREDITS As Int32 = 47
    Public Const giDSWTAXPENANDINT3 As Int32 = 48
    Public Const giDSWSPTRC5 As Int32 = 49
    Public Const giDSWHOMESTEAD5 As Int32 = 50
    Public Const giDSWPPTRC5 As Int32 = 51
    Public Const giDSWTOTALCOLLECTED As Int32 = 52
    Public Const giDSWTAXPENANDINT4 As Int32 = 53
    Public Const giDSWSPTRC6 As Int32 = 54
    Public Const giDSWHOMESTEAD6 As Int32 = 55
    Public Const giDSWPPTRC6 As Int32 = 56
    Public Const giDSWSETTLEDFORJUNE As Int32 = 57
    Public Const giDSWTAXPENANDINT5 As Int32 = 58
    Public Const giDSWSPTRC7 As Int32 = 59
    Public Const giDSWHOMESTEAD7 As Int32 = 60
    Public Const giDSWPPTRC7 As Int32 = 61
    Public Const giDSWAMOUNTFORAPPORTION As Int32 = 62
    Public Const giDSWTAXPENANDINT6 As Int32 = 63
    Public Const giDSWSPTRC8 As Int32 = 64
    Public Const giDSWHOMESTEAD8 As Int32 = 65
    Public Const giDSWPPTRC8 As Int32 = 66
    Public Const giDSWDEDUCTIONSBEFAPP As Int32 = 67
    Public Const giDSWERRTAXPENANDINT As Int32 = 68
    Public Const giDSWTAXPENANDINT7 As Int32 = 69
    Public Const giDSWSPTRC9 As Int32 = 70
    Public Const giDSWHOMESTEAD9 As Int32 = 71
    Public Const giDSWPPTRC9 As Int32 = 72
    Public Const giDSWEXCISEREFUNDS As Int32 = 73
    Public Const giDSWTOTBEFAPPDED As Int32 = 74
    Public Const giDSWTAXPENANDINT8 As Int32 = 75
    Public Const giDSWSPTRC10 As Int32 = 76
    Public Const giDSWHOMESTEAD10 As Int32 = 77
    Public Const giDSWPPTRC10 As Int32 = 78
    Public Const giDSWNETTOTPROPTAXAPP As Int32 = 79
    Public Const giDSWTAXPENANDINT9 As Int32 = 80
    Public Const giDSWSPTRC11 As Int32 = 81
    Public Const giDSWHOMESTEAD11 As Int32 = 82
    Public Const giDSWPPTRC11 As Int32 = 83
    Public Const giDSWLICENSEEXCISE As Int32 = 84
    Public Const giDSWTOTALNETAMTFORAPP As Int32 = 85
    Public Const giDSWTAXPENANDINT10 As Int32 = 86
    Public Const giDSWSPTRC12 As Int32 = 87
    Public Const giDSWHOMESTEAD12 As Int32 = 88
    Public Const giDSWPPTRC12 As Int32 = 89
    'End Constants for Distribution Worksheet Report presentation sequence.
    'Constants for December Settlement Report (Form 102A) presentation sequence
    Public Const giDSA1CHARGES As Int32 = 1
    Public Const giDSA1CHARGESSHOWN As Int32 = 2
    Public Const giDSA1CURRPROPTAX As Int32 = 3
    Public Const giDSA1LATEASSMTPEN As Int32 = 4
    Public Const giDSA1STATEMENTPROCESSING As Int32 = 5
    Public Const giDSA1DELQTAXPENINT As Int32 = 6
    Public Const giDSA1BLANKLINE1 As Int32 = 7
    Public Const giDSA1ADDCHGANDASMT As Int32 = 8
    Public Const giDSA1CURRENTTAX1 As Int32 = 9
    Public Const giDSA1CURRENTTAX2 As Int32 = 10
    Public Const giDSA1GENPROPTAX As Int32 = 11
    Public Const giDSA1MOBILEHOMETAX As Int32 = 12
    Public Const giDSA1LATEASMTPENANDSTATEMENT As Int32 = 13
    Public Const giDSA1LATEASMTINTEREST As Int32 = 14
    Public Const giDSA1PENONCURRYEAR As Int32 = 15
    Public Const giDSA1PENONFORMERYEAR As Int32 = 16
    Public Const giDSA1DELQTAXPENINTRECHARGED As Int32 = 17
    Public Const giDSA1DELQTAXRECHARGED As Int32 = 18
    Public Const giDSA1DELQPENANDINTRECHARGED As Int32 = 19
    Public Const giDSA1DELQTAXJUDGMENTS As Int32 = 20
    Public Const giDSA1TOTALCHARGES As Int32 = 21
    Public Const giDSA1CREDITS As Int32 = 22
    Public Const giDSA1UNPAIDSETTLEMENT As Int32 = 23
    Public Const giDSA1UNPAIDSETTLEMENT2 As Int32 = 24
    Public Const giDSA1CURRSECINSTALL As Int32 = 25
    Public Const giDSA1CURRFIRSTINSTALL As Int32 = 26
    Public Const giDSA1PENCURRFIRST As Int32 = 27
    Public Const giDSA1PENFORMERYEAR As Int32 = 28
    Public Const giDSA1FORMERYEARSDELQTAX As Int32 = 29
    Public Const giDSA1ALLPENANDINTUNPAID As Int32 = 30
    Public Const giDSA1TOTALUNPAIDTHISETTLEMENT As Int32 = 31
    Public Const giDSA1TAXPENINTCERTIFIED As Int32 = 32
    Public Const giDSA1CERTOFERROR As Int32 = 33
    Public Const giDSA1TOTALCREDITS As Int32 = 34
    Public Const giDSA1TOTALCOLLECTED As Int32 = 35
    Public Const giDSA1SETTLEDFORJUNE As Int32 = 36
    Public Const giDSA1AMOUNTFORAPPORTION As Int32 = 37
    Public Const giDSA1DEDUCTIONSBEFAPP As Int32 = 38
    Public Const giDSA1ERRTAXPENANDINT As Int32 = 39
    Public Const giDSA1EXCISEREFUNDS As Int32 = 40
    Public Const giDSA1TOTBEFAPPDED As Int32 = 41
    Public Const giDSA1NETTOTPROPTAXAPP As Int32 = 42
    Public Const giDSA1LICENSEEXCISE As Int32 = 43
    Public Const giDSA1BLANKLINE2 As Int32 = 44
    Public Const giDSA1BLANKLINE3 As Int32 = 45
    Public Const giDSA1TOTALNETAMTFORAPP As Int32 = 46
    'End Constants for December Settlement Report (Form 102A) presentation
    'sequence

    'Constants for Budget Reports
    Public Const giDECEMBERSETTLEMENTREPORTTYPE As Int32 = 10
    Public Const giFORM102A1REPORTTYPE As Int32 = 20

    ' Constants for determining field type in Dist Worksheet
    Public Const giDSWNUMERICFIELD As Int32 = 0
    Public Const giDSWBLANKFIELD As Int32 = 1
    Public Const giDSWXFIELD As Int32 = 2

    ''' <summary>
    ''' Besides naming an adjustment type, this value 9999 is what roundLongToNearest compares
    ''' against in its step-1000 branch, so changing it changes that rounding.
    ''' </summary>
    Public Const giDWADJUSTMENTTYPE As Int32 = 9999
    Public Const giFUND As Int32 = 9000
    ' Select Funds for Advanced Draw Report (FUNDD Stage)
    Public Const gsADVANCEDALLOCATIONMETHOD As String = "A"

    ' **********************************
    ' *    End Distribution Constants  *
    ' *                                *
    ' **********************************

    '*************************************
    'Constant for Distribution END
    Public Const glMAXCOLUMN As Int32 = 50
    '*************************************
    ' Begin Process
    Public Const giNEWMODE As Int32 = 1
    Public Const giEDITMODE As Int32 = 2
    Public Const giREMOVEMODE As Int32 = 3

    'LENDER Process
    Public Const gsLENDERINTERFACEFILEPREFIX As String = "MVP Lender Interface "
    Public Const gsLENDERPAYMENTFILEPREFIX As String = "MVP Lender Pmts "
    Public Const gsTEXTFILEEXTENSION As String = ".txt"

    ''' <summary>
    ''' Shared flag that checkForWildKeywords sets to True whenever the search text contains a
    ''' keyword. It starts False and nothing in this module clears it, so after one compound search
    ''' it stays True until a caller resets it.
    ''' </summary>
    Public gbCOMPOUNDSEARCH As Boolean
    Public Const giUNITSCHOOLDISTRICTTYPE As Int32 = 4560
    '-- start constants used for Physical Change
    Public Const giPROPERTYPHYSICAL As Int32 = 10110
    Public Const giEXEMPTIONPHYSICAL As Int32 = 10111
    Public Const giABATEMENTPHYSICAL As Int32 = 10112
    Public Const giHOMESTEADPHYSICAL As Int32 = 10113
    Public Const giTIFPHYSICAL As Int32 = 10114
    Public Const giUSAGETYPECATEGORY As Int32 = 810
    Public Const giLANDUSAGE As Int32 = 10210
    Public Const giIMPROVEMENTUSAGE As Int32 = 10211
    Public Const giCAUVUSAGE As Int32 = 10212
    '-- end constants used for Physical Change
    Public Const giABSTRACTVALUEEVENT As Int32 = 5310
    Public Const giTAXEDVALUEEVENT As Int32 = 5311
    Public Const giAPPLIEDVALUEEVENT As Int32 = 5312
    Public Const giVALUETYPEAPPLIED As Int32 = 80
    Public Const giVALUETYPEWIP As Int32 = 70
    Public Const giVALUETYPEABSTRACT As Int32 = 90
    Public Const giVALUETYPETAXED As Int32 = 100

    ''' <summary>
    ''' Attribute names and action words used as text in name=value strings; parseAttributeNameValue
    ''' splits pairs on gsEQUALNOSPACES and pipes on gsPIPE.
    ''' </summary>
    Public Const gsATTRIBTAGVALUES As String = "@TagValues"
    Public Const gsPIPE As String = "|"
    Public Const gsEQUALNOSPACES As String = "="
    Public Const gsATTRIBMENDTAXYEAR As String = "mendTaxYear"
    Public Const gsATTRIBMBEGTAXYEAR As String = "mbegTaxYear"
    Public Const gsATTRIBMENDEFFDATE As String = "mendEffDate"
    Public Const gsATTRIBMBEGEFFDATE As String = "mbegEffDate"
    Public Const gsATTRIBMUSERID As String = "mUserId"
    Public Const gsATTRIBMCHANGETIMESTAMP As String = "mchangeTimeStamp"
    Public Const gsATTRIBMEFFSTATUS As String = "meffStatus"
    Public Const gsATTRIBMHASCHANGED As String = "mbHasChanged"
    Public Const gsATTRIBMISNEW As String = "mbIsNew"
    Public Const gsATTRIBMISDELETED As String = "mbIsDeleted"
    Public Const gsATTRIBMISLOADED As String = "mbIsLoaded"
    Public Const gsATTRIBMTAXYEAR As String = "miTaxYear"
    Public Const gsACTIONUNPACK As String = "unPack"
    Public Const gsACTIONSAVE As String = "save"
    Public Const gsACTIONGETINFO As String = "getInfo"
    Public Const gsACTIONPACK As String = "pack"

    '#--payoff in SBP
    Public Const giPAYPROPERTYFIRST As Int32 = 0
    Public Const giPAYSPECIALSFIRST As Int32 = 1
    Public Const giPAYALLPROPERTY As Int32 = 2
    Public Const giPAYALLSPECIALS As Int32 = 3
    '#-- Constants used for TransferPropertyDetails
    Public Const giGENERALUPDATE As Int32 = 1301
    Public Const giNEWPARCEL As Int32 = 1302
    Public Const giTRANSFERPARCEL As Int32 = 1303
    Public Const giLOCATIONCHANGE As Int32 = 1304
    Public Const giSPLITPARCEL As Int32 = 1305
    Public Const giLEGALCHANGE As Int32 = 1306
    Public Const giVALUECHANGE As Int32 = 1307
    Public Const giINACTIVEPARCEL As Int32 = 1308
    Public Const giDELETEDPARCEL As Int32 = 1309
    Public Const giVALUEHISTORYUPDATE As Int32 = 1310
    Public Const giTRANSFERHISTORYUPDATE As Int32 = 1311
    Public Const giMERGE As Int32 = 1312
    Public Const giREACTIVATEPARCEL As Int32 = 1313
    Public Const giCHANGEPIN As Int32 = 1314
    Public Const giNEWFROMSPLIT As Int32 = 1315
    Public Const giSURVIVESPLIT As Int32 = 1316
    Public Const giRETIREFROMSPLIT As Int32 = 1317
    Public Const giSURVIVECOMBINE As Int32 = 1318
    Public Const giNEWFROMCOMBINE As Int32 = 1319
    Public Const giRETIREFROMCOMBINE As Int32 = 1320

    '-- Constants for Cycle collection index
    Public Const giCCYCLEID As Int32 = 0
    Public Const giCBEGEFFDATE As Int32 = 1
    Public Const giCENDEFFDATE As Int32 = 2
    Public Const giCDESCR As Int32 = 3
    Public Const giCINITIALDUEDATE As Int32 = 4
    Public Const giCINSTALLMENTS As Int32 = 5
    Public Const giCTAXYEARDUE As Int32 = 6
    Public Const giCINSTALLMENTDUE As Int32 = 7
    Public Const giCUSERID As Int32 = 8
    Public Const giCEFFSTATUS As Int32 = 9
    Public Const giCCHANGETIMESTAMP As Int32 = 10
    Public Const giCINSTALLMENTPLANID As Int32 = 11
    Public Const giCOUPONSPRINTDATE As Int32 = 12
    Public Const giESTIMATIONDATE As Int32 = 13
    Public Const giOPENSTATUS As Int32 = 14
    '-- End Constants for Cycle collection index

    '-- Constants for EscrowItem collection index
    Public Const giEI_ESCROWITEMID As Int32 = 0
    Public Const giEI_BEGEFFDATE As Int32 = 1
    Public Const giEI_ENDEFFDATE As Int32 = 2
    Public Const giEI_IDENTIFIER As Int32 = 3
    Public Const giEI_IDENTIFIERID As Int32 = 4
    Public Const giEI_IDENTIFIERSUBTYPE As Int32 = 5
    Public Const giEI_USERID As Int32 = 6
    Public Const giEI_EFFSTATUS As Int32 = 7
    Public Const giEI_CHANGETIMESTAMP As Int32 = 8
    Public Const giEI_ESCROWACCTID As Int32 = 9
    Public Const giEI_SERVICEID As Int32 = 10
    '-- End Constants for EscrowItem collection index

    '-- Constants for EscrowAccount collection index
    Public Const giEA_ESCROWACCTID As Int32 = 0
    Public Const giEA_BEGEFFDATE As Int32 = 1
    Public Const giEA_ENDEFFDATE As Int32 = 2
    Public Const giEA_ACCOUNTNUMBER As Int32 = 3
    Public Const giEA_APPLICATIONDATE As Int32 = 4
    Public Const giEA_STUBNUMBER As Int32 = 5
    Public Const giEA_BEGINBALANCE As Int32 = 6
    Public Const giEA_USERID As Int32 = 7
    Public Const giEA_EFFSTATUS As Int32 = 8
    Public Const giEA_CHANGETIMESTAMP As Int32 = 9
    Public Const giEA_PARTYID As Int32 = 10
    '-- End Constants for EscrowAccount collection index

    '-- Constants for EscrowItemCycle collection index
    Public Const giEIC_ESCROWITEMCYCLEID As Int32 = 0
    Public Const giEIC_BEGEFFDATE As Int32 = 1
    Public Const giEIC_ENDEFFDATE As Int32 = 2
    Public Const giEIC_AMOUNT1 As Int32 = 3
    Public Const giEIC_AMOUNT2 As Int32 = 4
    Public Const giEIC_COUPONSPRINTDATE As Int32 = 5
    Public Const giEIC_USERID As Int32 = 6
    Public Const giEIC_EFFSTATUS As Int32 = 7
    Public Const giEIC_CHANGETIMESTAMP As Int32 = 8
    Public Const giEIC_ESCROWITEMID As Int32 = 9
    Public Const giEIC_CYCLEID As Int32 = 10
    '-- End Constants for EscrowItemCycle collection index


    '-- Constants for Classificaiton Group Codes
    Public Const giCG_RES As Int32 = 10
    Public Const giCG_AGR As Int32 = 20
    Public Const giCG_COM As Int32 = 30
    Public Const giCG_IND As Int32 = 40
    Public Const giCG_MIN As Int32 = 50
    Public Const giCG_EXE As Int32 = 60
    Public Const giCG_PUB As Int32 = 70
    '-- End Constants for Classificaiton Group Codes

    '-- Constants for Escrow Reclass Event
    Public Const giEXEMPTLAND As Int32 = 26
    Public Const giEXEMPTIMPR As Int32 = 27
    Public Const giABATELAND As Int32 = 28
    Public Const giABATEIMPR As Int32 = 29
    '-- End Constants for Escrow Reclass Event

    '-- Constants for Escrow Cycle OpenStatus codes
    Public Const gsCYCLE_OPENSTAUS As String = "O"
    '-- End Constants for Escrow Cycle OpenStatus codes

    Public Const glTAXCONTROLSERVICEID As Int32 = 1000

    '-- Constants for MultipleOwnership collection index 
    Public Const giMO_MULTIPLEOWNERSHIPID As Int32 = 0
    Public Const giMO_BEGTAXYEAR As Int32 = 1
    Public Const giMO_ENDTAXYEAR As Int32 = 2
    Public Const giMO_BEGEFFDATE As Int32 = 3
    Public Const giMO_ENDEFFDATE As Int32 = 4
    Public Const giMO_ENTRYMETHOD As Int32 = 5
    Public Const giMO_PERCENTAGEOFOWNERSHIP As Int32 = 6
    Public Const giMO_NUMERATOR As Int32 = 7
    Public Const giMO_DENOMINATOR As Int32 = 8
    Public Const giMO_PRIMARYOWNER As Int32 = 9
    Public Const giMO_DISPLAYORDER As Int32 = 10
    Public Const giMO_PROPERTYID As Int32 = 11
    Public Const giMO_PARTYID As Int32 = 12
    Public Const giMO_DEEDEDOWNERID As Int32 = 13
    Public Const giMO_USERID As Int32 = 14
    Public Const giMO_EFFSTATUS As Int32 = 15
    Public Const giMO_CHANGETIMESTAMP As Int32 = 16
    Public Const giMO_PRIMARYMULTIPLEOWNER As Int32 = 1
    '-- End Constants for ownership collection index


    ' ########################################################
    '        === BEGIN CONSTANTS FOR ESCROW PROCESS === 
    ' ######################################################## 

    Public Const giESCROW_PROPERTY_NUM_AMOUNTS As Int32 = 2
    Public Const giESCROW_PROPERTY_TAX As Int32 = 0
    Public Const giESCROW_PROPERTY_SPECIAL As Int32 = 1

    Public Const giESCROW_NUM_AMOUNTS As Int32 = 2
    Public Const giESCROW_AMOUNT1 As Int32 = 0
    Public Const giESCROW_AMOUNT2 As Int32 = 1

    Public Const gsCYCLE_OPENSTATUS As String = "O"

    ' ########################################################
    '        === END CONSTANTS FOR ESCROW PROCESS === 
    ' ######################################################## 

    ' ########################################################
    ' *** BEGIN CONSTANTS DEALING WITH SPECIAL BILLING PROCESS
    ' ######################################################## 

    '  BEGIN constants dealing with SpecialBilling Types
    Public Const giSPATYPE_FIXED As Int32 = 4208
    Public Const giSPATYPE_PERIODIC As Int32 = 4209
    Public Const giSPATYPE_INDIVIDUAL As Int32 = 4210
    Public Const giSPATYPE_ENGINEER As Int32 = 4211
    Public Const giSPATYPE_VARIABLE As Int32 = 4212
    Public Const giSPATYPE_DECLINING As Int32 = 4213

    ' SPECIAL ASSESSMENTS VALUE TYPE
    Public Const giSPAVALUETYPE_ASSESSED As Int32 = 5051
    Public Const giSPAVALUETYPE_DOLLAR As Int32 = 5053

    ' ########################################################
    ' *** END CONSTANTS DEALING WITH SPECIAL BILLING PROCESS
    ' ######################################################## 

    ' ########################################################
    ' *        === BEGIN CONSTANTS FOR Counter Objects === 
    ' ######################################################## 
    ' constants used in counter class
    Public Const gsC_COUNTERID_ATTR As String = "mcounterId"
    Public Const gsC_COUNTERTYPE_ATTR As String = "mcounterType"
    Public Const gsC_COUNTER_ATTR As String = "mcounter"
    Public Const gsC_MASK_ATTR As String = "mmask"
    Public Const gsC_HASCHANGED_ATTR As String = "mbHasChanged"
    Public Const gsC_ISNEW_ATTR As String = "mbIsNew"

    'line any collection - need to standardize the indices
    Public Const giC_COUNTERID As Int32 = 0
    Public Const giC_COUNTERTYPE As Int32 = 1
    Public Const giC_COUNTER As Int32 = 2
    Public Const giC_MASK As Int32 = 3
    Public Const giC_BEGTAXYEAR As Int32 = 4
    Public Const giC_ENDTAXYEAR As Int32 = 5
    Public Const giC_BEGEFFDATE As Int32 = 6
    Public Const giC_ENDEFFDATE As Int32 = 7
    Public Const giC_USERID As Int32 = 8
    Public Const giC_EFFSTATUS As Int32 = 9
    Public Const giC_CHANGETIMESTAMP As Int32 = 10

    'SysType Constants for Counter Objects
    Public Const giCOUNTERTYPE_ESCROW As Int32 = 1
    Public Const giCOUNTERTYPE_ADDER As Int32 = 2
    Public Const giCOUNTERTYPE_REMITTER As Int32 = 3
    Public Const giCOUNTERTYPE_TRANSFERRECEIPTNO As Int32 = 4
    Public Const giCOUNTERTYPE_DEEDNO As Int32 = 5
    Public Const giCOUNTERTYPE_CONVEYANCENO As Int32 = 6
    Public Const giCOUNTERTYPE_INSTRUMENTNO As Int32 = 7
    Public Const giCOUNTERTYPE_REFUND As Int32 = 8

    Public Const giCOUNTERTYPE_SYSTYPEFORESCROW As Int32 = 2407
    Public Const giCOUNTERTYPE_SYSTYPEFORREFUND As Int32 = 2444
    ' ########################################################
    ' *        === END CONSTANTS FOR Counter Objects === 
    ' ######################################################## 

    Public Const giSYSTYPEEARLYPAYOFF As Int32 = 4223
    ' SPECIAL ASSESSMENTS FEE TYPE
    Public Const giSPAFEETYPE_FIXED As Int32 = 4218
    Public Const giSPAFEETYPE_PERCENT As Int32 = 4219

    ' *** TRANSFER PARAMETER
    Public Const giTP_TRANSPARAMID As Int32 = 0
    Public Const giTP_BEGTAXYEAR As Int32 = 1
    Public Const giTP_ENDTAXYEAR As Int32 = 2
    Public Const giTP_BEGEFFDATE As Int32 = 3
    Public Const giTP_ENDEFFDATE As Int32 = 4
    Public Const giTP_AUTOCONVEY As Int32 = 5
    Public Const giTP_AUTODEED As Int32 = 6
    Public Const giTP_ALLOWMAILADDRCHG As Int32 = 7
    Public Const giTP_AUTOINSTNO As Int32 = 8
    Public Const giTP_TRANSFERFEE As Int32 = 9
    Public Const giTP_ALLOWMULTOWNER As Int32 = 10
    Public Const giTP_ALLOWTXFRONPENDING As Int32 = 11
    Public Const giTP_USERID As Int32 = 12
    Public Const giTP_EFFSTATUS As Int32 = 13
    Public Const giTP_CHANGETIMESTAMP As Int32 = 14
    Public Const giTP_USECASHIERING As Int32 = 15

    '-- Begin CONSTANTS for Conveyance Fee indices  -- 
    Public Const giCF_CONVEYANCEFEEID As Int32 = 0
    Public Const giCF_BEGTAXYEAR As Int32 = 1
    Public Const giCF_ENDTAXYEAR As Int32 = 2
    Public Const giCF_BEGEFFDATE As Int32 = 3
    Public Const giCF_ENDEFFDATE As Int32 = 4
    Public Const giCF_MINAMOUNT As Int32 = 5
    Public Const giCF_MAXAMOUNT As Int32 = 6
    Public Const giCF_PERCENTAGE As Int32 = 7
    Public Const giCF_FIXEDAMOUNT As Int32 = 8
    Public Const giCF_TRANSFERPARAMETERID As Int32 = 9
    Public Const giCF_USERID As Int32 = 10
    Public Const giCF_EFFSTATUS As Int32 = 11
    Public Const giCF_CHANGETIMESTAMP As Int32 = 12
    '-- End   CONSTANTS for Conveyance Fee indices  -- 

    '-- Begin CONSTANTS for Permissive Fee indices  -- 
    Public Const giPF_PERMISSIVEFEEID As Int32 = 0
    Public Const giPF_BEGTAXYEAR As Int32 = 1
    Public Const giPF_ENDTAXYEAR As Int32 = 2
    Public Const giPF_BEGEFFDATE As Int32 = 3
    Public Const giPF_ENDEFFDATE As Int32 = 4
    Public Const giPF_MINAMOUNT As Int32 = 5
    Public Const giPF_MAXAMOUNT As Int32 = 6
    Public Const giPF_PERCENTAGE As Int32 = 7
    Public Const giPF_FIXEDAMOUNT As Int32 = 8
    Public Const giPF_TRANSFERPARAMETERID As Int32 = 9
    Public Const giPF_USERID As Int32 = 10
    Public Const giPF_EFFSTATUS As Int32 = 11
    Public Const giPF_CHANGETIMESTAMP As Int32 = 12

    Public Const gsDATACHANGED As String = " The Data of this form is modified by another user. Click Ok to refresh the data."
    Public Const giERRORDATACHED As Int32 = -100000


    ' Boolean results as SearchTransfer compares and returns them.
    Public Const gbTRUE As Boolean = True
    Public Const gbFALSE As Boolean = False

    ''' <summary>
    ''' VB6's Debug.Print: the text goes to the debug output.
    ''' </summary>
    Public Sub debugPrint(ByVal sText As String)
        ' Debug.Print is compiled only when the DEBUG constant is defined, so in other builds this
        ' call does nothing.
        Debug.Print(sText)
    End Sub

    ' ******************************************************************************
    ' checkCollection () 
    '
    ' FUNCTION: Returns True if an item with the given key exists in the collection.
    ' ******************************************************************************
    Public Function checkCollection(ByVal colTemp As Collection, ByVal sTemp As String) As Boolean
        ' Looking the key up is the existence test: a missing key makes the Collection indexer
        ' raise an error, which jumps to L0 with the result still False.
        On Error GoTo L0
        Dim oTemp As Object


        checkCollection = False
        ' Whichever branch runs, it is the read of colTemp(sTemp) that raises for a missing key;
        ' reaching the assignment of True means the key exists.
        If IsReference(colTemp(sTemp)) Then
            oTemp = colTemp(sTemp)
        Else
            oTemp = colTemp(sTemp)
        End If
        checkCollection = True
        On Error GoTo 0
L0:
        Exit Function
    End Function

    ' ******************************************************************************
    ' checkForWildCards () As Boolean
    '
    ' FUNCTION: Replaces a leading or trailing * or % by the SQL wildcard % and
    '           returns True when a wildcard was found.
    ' ******************************************************************************

    Public Function checkForWildCards(ByRef sitem As String) As Boolean

        ' sitem is ByRef, so the caller's string is rewritten in place; the Boolean tells
        ' checkTextForDataType to compare with LIKE instead of equals.
        checkForWildCards = False
        ' Only the first and last characters are examined, so an embedded wildcard such as a*b is
        ' left as it is and gives False. Blank or all-space text is returned unchanged.
        If Len(Trim(sitem)) > 0 Then
            If Mid(sitem, 1, 1) = "*" Or Mid(sitem, 1, 1) = "%" Then
                sitem = "%" + Mid(sitem, 2)
                checkForWildCards = True
            End If
            ' Runs after the leading replacement, so *smi* becomes %smi%; a lone * turns into % in
            ' the first test and stays % in the second.
            If Mid(sitem, Len(sitem)) = "*" Or Mid(sitem, Len(sitem)) = "%" Then
                sitem = Mid(sitem, 1, Len(sitem) - 1) + "%"
                checkForWildCards = True
            End If
        End If
    End Function

    ''' <summary>
    ''' vTemp is ByRef, so the caller's variable is left trimmed. Blank or non-numeric text gives 0,
    ''' and a number outside Int32 range makes CInt throw, as no handler is set.
    ''' </summary>
    Public Function convertStrToLng(ByRef vTemp As Object) As Int32

        vTemp = Trim(vTemp)
        If Not IsNumeric(vTemp) Then
            convertStrToLng = 0
        Else
            ' Math.Abs is applied after CInt, so the sign is dropped and -42 gives 42; CInt rounds
            ' halves to even, so 2.5 gives 2 and 3.5 gives 4.
            convertStrToLng = Math.Abs(CInt(vTemp))
        End If
    End Function
    ''' <summary>
    ''' Converts through CShort, so the usable range is -32768 to 32767 although the result type is
    ''' Int32; 40000 raises an overflow with no handler here. Blank or non-numeric text gives 0, and
    ''' as vTemp is ByVal the caller's value is not trimmed.
    ''' </summary>
    Public Function convertStrToInt(ByVal vTemp As Object) As Int32

        vTemp = Trim(vTemp)
        If Not IsNumeric(vTemp) Then
            convertStrToInt = 0
        Else
            convertStrToInt = CShort(vTemp)
        End If
    End Function
    ''' <summary>
    ''' Same pattern as convertStrToLng but keeps sign and fraction; the trimmed text is written
    ''' back to the caller because vTemp is ByRef, and blank or non-numeric text gives 0.
    ''' </summary>
    Public Function convertStrToDbl(ByRef vTemp As Object) As Double

        vTemp = Trim(vTemp)
        If Not IsNumeric(vTemp) Then
            convertStrToDbl = 0
        Else
            convertStrToDbl = CDbl(vTemp)
        End If
    End Function

    ''' <summary>
    ''' Blank or whitespace-only input returns DateTime.FromOADate(0), the day held in gdtNULLDATE,
    ''' which convertDateToStr later shows as an empty string. Any other text goes through CDate and
    ''' throws if it is not a date, since there is no handler.
    ''' </summary>
    Public Function convertStrToDate(ByRef vTemp As Object) As Date
        If Trim(vTemp) = String.Empty Then
            convertStrToDate = System.DateTime.FromOADate(0)
        Else
            convertStrToDate = CDate(vTemp)
        End If
    End Function

    ''' <summary>
    ''' Never throws: non-numeric text returns a boxed Decimal 0, and any failure during trimming or
    ''' conversion jumps to L0, which also returns 0. Every path leaves a Decimal in the Object
    ''' result.
    ''' </summary>
    Public Function convertStrToDec(ByVal vTemp As Object) As Object
        On Error GoTo L0

        vTemp = Trim(vTemp)
        If Not IsNumeric(vTemp) Then
            convertStrToDec = System.Convert.ToDecimal(0)
        Else
            convertStrToDec = CDec(vTemp)
        End If
        Exit Function
L0:
        convertStrToDec = System.Convert.ToDecimal(0)
    End Function

    ''' <summary>
    ''' Unlike its siblings this converter does not trim. Non-numeric input returns 0 silently;
    ''' numeric input outside gcMINCURRENCY to gcMAXCURRENCY sets lErrNo to 1702 with its text from
    ''' basErrorHandling and leaves the result at the Decimal default 0, so callers must test lErrNo
    ''' to tell a rejected value from a real zero.
    ''' </summary>
    Public Function convertStrToCur(ByRef vTemp As Object, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Decimal

        If Not IsNumeric(vTemp) Then
            convertStrToCur = 0
        ElseIf vTemp < gcMINCURRENCY Or vTemp > gcMAXCURRENCY Then
            lErrNo = 1702
            sErrDescr = basErrorHandling.getErrorTextFromResource(lErrNo)
        Else
            convertStrToCur = CDec(vTemp)
        End If

    End Function
    ''' <summary>
    ''' Only exactly 1 maps to True; 0, 2 and -1 all give False. This matches convertBlnToInt's 1/0
    ''' encoding, not VB's own -1 for True.
    ''' </summary>
    Public Function convertIntToBln(ByRef iValue As Int32) As Boolean

        convertIntToBln = False
        If iValue = 1 Then
            convertIntToBln = True
        End If

    End Function
    ''' <summary>
    ''' Always returns exactly iLen characters: ('AB', 5) gives AB followed by three spaces and
    ''' ('ABCDEF', 3) gives ABC. With iLen 0 any non-empty text comes back empty.
    ''' </summary>
    Public Function fillTrailingSpaces(ByVal sTemp As String, ByVal iLen As Int32) As String

        Dim iTempLen As Int32

        iTempLen = Len(sTemp)
        If iTempLen > iLen Then
            fillTrailingSpaces = Mid(sTemp, 1, iLen)
        ElseIf iTempLen < iLen Then
            fillTrailingSpaces = sTemp + Space(iLen - iTempLen)
        Else
            fillTrailingSpaces = sTemp
        End If

    End Function
    ''' <summary>
    ''' The value is turned into text first and then left-padded with zeros, so (42, 5) gives 00042.
    ''' Text longer than iLen keeps its first iLen characters, so (123456, 4) gives 1234 and the
    ''' low-order digits are lost.
    ''' </summary>
    Public Function fillLeadingZeros(ByVal vTemp As Object, ByVal iLen As Int32) As String

        Dim iTempLen As Int32

        vTemp = CStr(vTemp)
        iTempLen = Len(vTemp)
        If iTempLen > iLen Then
            fillLeadingZeros = Mid(vTemp, 1, iLen)
        ElseIf iTempLen < iLen Then
            fillLeadingZeros = New String("0"c, iLen - iTempLen) & vTemp

        Else
            fillLeadingZeros = vTemp
        End If

    End Function

    ''' <summary>
    ''' iDataType picks the layout: 14 turns a currency amount into scaled cents zero-filled to 17
    ''' by default, 2 and 3 zero-fill to 5 and 10 by default, 7 space-pads to 22 by default, and 8
    ''' space-pads to iStrLen with no default, so 8 with length 0 returns an empty string. A
    ''' non-zero iStrLen always wins over the default, and any other type code returns Nothing.
    ''' </summary>
    Public Function convertToFixedLengthString(ByVal vValue As Object, ByVal iDataType As Int32, Optional ByVal iStrLen As Int32 = 0) As String

        Select Case iDataType
            Case 14 ' Type is Currency
                ' roundCurrency first rounds halves away from zero to two places, then multiplying
                ' by 100 moves the cents left of the decimal point, so 12.345 becomes 12.35 and
                ' then 1235 in value before padding.
                vValue = roundCurrency(CDec(vValue)) * 100
                If iStrLen = 0 Then
                    iStrLen = 17
                End If
                convertToFixedLengthString = fillLeadingZeros(vValue, iStrLen)
            Case 2 ' Type is PartialZeroFill
                '# Length is equal to 5 if not passed in (from enumeration list), otherwise data length is equal to passed in value
                If iStrLen = 0 Then
                    iStrLen = 5
                End If
                convertToFixedLengthString = fillLeadingZeros(vValue, iStrLen)
            Case 3 ' Type is ZeroFill
                '# Length is equal to 10 if not passed in (from enumeration list), otherwise data length is equal to passed in value
                If iStrLen = 0 Then
                    iStrLen = 10
                End If
                convertToFixedLengthString = fillLeadingZeros(vValue, iStrLen)
            Case 8 ' Type is TrailingSpaces
                convertToFixedLengthString = fillTrailingSpaces(CStr(vValue), iStrLen)
            Case 7 ' Type is TrailingSpaces
                '# Length is equal to 22 if not passed in (enumeration list), otherwise data length is equal to passed in value
                If iStrLen = 0 Then
                    iStrLen = 22
                End If
                convertToFixedLengthString = fillTrailingSpaces(CStr(vValue), iStrLen)
        End Select
    End Function


    ''' <summary>
    ''' Removes index 1 on every pass and i never changes, because each removal shifts the rest
    ''' down; the loop ends when Count reaches 0. The collection object itself is kept, empty, and
    ''' Nothing is ignored.
    ''' </summary>
    Public Sub freeCollection(ByRef colTemp As Collection)
        Dim i As Int32


        ' try to effectively clean out all the items in a collection
        If colTemp Is Nothing Then
            Exit Sub ' if not a collection, do nothing
        End If
        i = 1
        Do While i <= colTemp.Count
            colTemp.Remove(i)
        Loop

    End Sub

    ''' <summary>
    ''' The Static local keeps its value across all calls for the life of the process, starting at
    ''' 0, so the first call returns 1, the next 2, and every caller shares this one counter.
    ''' </summary>
    Public Function getNextClassDebugID() As Int32
        ' use following variable to track which classes have not be modulefied to log id's.
        Static myID As Int32

        myID = myID + 1
        getNextClassDebugID = myID
    End Function


    ' ******************************************************************************
    ' myStringUBound () 
    '
    ' FUNCTION: Returns the upper bound of the array, or -1 if it has none.
    ' ******************************************************************************

    Public Function myStringUBound(ByRef sArray As Object, ByRef iDimension As Int32) As Int32
        ' UBound raises for a Nothing array or a dimension the array does not have, and the
        ' handler turns that into -1, so a loop written For i = 0 To myStringUBound(a, 1) simply
        ' does not run on an array that was never ReDim'd. For Dim a(4) and dimension 1 the result
        ' is 4.
        On Error GoTo L0

        ' function manages expansion of arrays.  For strings - doesn't crash!

        myStringUBound = UBound(sArray, iDimension)
        Exit Function
L0:
        myStringUBound = -1
    End Function


    ' ******************************************************************************
    ' myLongUBound () 
    '
    ' FUNCTION: Returns the upper bound of the array, or -1 if it has none.
    ' ******************************************************************************
    Public Function myLongUBound(ByRef lArray As Object, ByRef iDimension As Int32) As Int32


        ' function manages expansion of arrays.  For longs - doesn't crash!
        On Error GoTo L0

        ' Same contract as myStringUBound: the upper bound of the 1-based dimension iDimension, or
        ' -1 when the array is Nothing or lacks that dimension.
        myLongUBound = UBound(lArray, iDimension)
        Exit Function
L0:
        myLongUBound = -1
    End Function
    ''' <summary>
    ''' Behaves like the two functions above; all three take the array as Object, so the element
    ''' type does not matter.
    ''' </summary>
    Public Function myUBound(ByRef vArray As Object, ByRef iDimension As Int32) As Int32
        ' For cases where allow the array to get Nothing and then added to.
        On Error GoTo L0
        myUBound = UBound(vArray, iDimension)
        Exit Function
L0:
        myUBound = -1

    End Function

    ''' <summary>
    ''' iPosition is ByRef, so a variable passed by the caller ends at 0. Each quote found adds one
    ''' recursion level, and text without any quote is returned unchanged.
    ''' </summary>
    Public Function parseQuote(ByVal sitem As String, Optional ByRef iPosition As Int32 = 1) As String

        ' Replaces each single quote with two single quotes.
        ' Reset begin position to next character place after the doubled quote
        ' so that adjacent quotes are handled.

        iPosition = InStr(iPosition, sitem, gsQUOTE)
        If iPosition = 0 Then

            parseQuote = sitem

        Else

            sitem = Mid(sitem, 1, iPosition) + gsQUOTE + Mid(sitem, iPosition + 1)
            ' Example: for O'Brien the quote is found at 2, the text becomes O''Brien and the
            ' search resumes at 4, finds none and returns. Skipping two places keeps the inserted
            ' quote from being found again, which would otherwise recurse without end.
            iPosition = iPosition + 2
            parseQuote = parseQuote(sitem, iPosition)
        End If
    End Function

    ''' <summary>
    ''' Busy-waits by polling Timer, the seconds elapsed since midnight, until iNoOfSeconds have
    ''' passed; the loop never yields, so the CPU stays busy and the calling thread handles no other
    ''' work meanwhile. Any error ends the wait silently.
    ''' </summary>
    Public Sub pause(ByVal iNoOfSeconds As Int32)
        Dim lTimerVal As Object
        Dim lIntervalVal As Object

        On Error GoTo L0

        lIntervalVal = iNoOfSeconds
        lTimerVal = Timer
        Do While Timer < lTimerVal + lIntervalVal
        Loop
        Exit Sub
L0:
    End Sub

    Private Sub checkTextForDataType(ByVal sDataType As String, ByRef sDestItem As String, ByVal bCaseSensitive As Boolean, Optional ByVal bCannotAppendWildCard As Boolean = False)
        Dim bSearch As String

        ' When bCannotAppendWildCard is True no operator is picked and bSearch stays Nothing,
        ' which concatenates as empty text, so only the literal remains. makeSQL uses this for
        ' BETWEEN bounds, where the operator already sits in the token array; wildcards are also
        ' left untranslated in that mode.
        If Not bCannotAppendWildCard Then
            If checkForWildCards(sDestItem) Then
                bSearch = gsLIKE
            Else
                bSearch = gsEQUALS
            End If
        End If

        ' Type s is text: unless the search is case-sensitive it is upper-cased to match the Ucase
        ' wrapping applied to the column, then embedded quotes are doubled and the value is
        ' enclosed in single quotes. Example: smi*, case-insensitive, becomes LIKE 'SMI%' with a
        ' space on each side of LIKE.
        If sDataType = "s" Then
            If Not bCaseSensitive Then

                sDestItem = UCase(sDestItem)

            End If
            ' Upper-casing happens before quote doubling, so O'Brien becomes 'O''BRIEN', a
            ' well-formed SQL literal.
            sDestItem = bSearch + "'" + parseQuote(sDestItem) + "'"
        ElseIf sDataType = "dt" Then
            ' Type dt hands the text to Norrenia.MVPTax.MD.PS.Parser.parseDate and puts the chosen
            ' operator in front of whatever that returns.
            sDestItem = bSearch + Norrenia.MVPTax.MD.PS.Parser.parseDate(sDestItem)
        Else
            ' Any other data type: numeric text goes in bare, so 42 gives = 42 with surrounding
            ' spaces, and non-numeric text is quoted like a string but not upper-cased.
            If IsNumeric(sDestItem) Then
                sDestItem = bSearch + sDestItem
            Else
                sDestItem = bSearch + "'" + parseQuote(sDestItem) + "'"
            End If
        End If
    End Sub

    ''' <summary>
    ''' For a case-insensitive search the column F becomes Ucase(F) so it compares against the
    ''' upper-cased values checkTextForDataType produces. bCaseSensitive is an Object here, so Not
    ''' is evaluated late bound.
    ''' </summary>
    Private Sub checkFieldNameForCaseSensitivity(ByRef sTableFieldName As String, ByRef bCaseSensitive As Object)

        If Not bCaseSensitive Then
            sTableFieldName = gsUCASE & "(" & sTableFieldName & ")"
        End If
    End Sub

    '-----------------------------------------------------------------------------------
    ' buildSQLConstruct () 
    '
    ' FUNCTION: Parses the search item and returns the SQL construct for the field
    ' in the SQL statement.
    '-----------------------------------------------------------------------------------
    Public Function buildSQLConstruct(ByVal sTableFieldName As String, ByVal sitem As String, ByRef sDestItem As String, ByVal sDataType As String, ByVal bCaseSensitive As Boolean, ByVal bCannotUseAdvancedWildCard As Boolean) As Boolean
        Dim iInfoLen As Int32 ' length of sitem
        Dim iPointer As Int32 ' starting point of text parsing
        Dim iStartPosition As Int32 ' starting position of next object in string
        Dim iFinishPosition As Int32 ' finish position of object in string.
        Dim sDestItemArray() As String
        Dim sRemainingText As String

        ' The text is split into tokens by repeated checkForWildKeywords calls, then makeSQL joins
        ' them with the column name. False comes from a failed checkForWildKeywords call, for
        ' example an unmatched double quote, or from makeSQL. sDestItem is appended to rather than
        ' replaced, so pass it empty to get only this field's condition.
        buildSQLConstruct = False
        ' determine if wild keywords are present

        If bCannotUseAdvancedWildCard Then
            ' With advanced wildcards off, existing double quotes are stripped and the whole text
            ' is wrapped in one pair, so checkForWildKeywords reads it as a single quoted value
            ' and no THRU, AND, OR or comma keyword inside it is split.
            sitem = removeChar(sitem, Chr(34), 1)
            sitem = Chr(34) & sitem & Chr(34)
        End If

        ' for property number assume upper case always - all should be uppercase
        ' don't trim leading spaces since
        If sTableFieldName.ToUpper = "T_PROPERTY.MPROPERTYNUMBER" Then
            ' The property number column keeps its leading and trailing spaces here, and
            ' checkForWildKeywords also leaves the last token untrimmed for that column.
            sitem = sitem ' only trim leading zeroes when constructing query
        Else
            sitem = Trim(sitem)
        End If
        sRemainingText = sitem
        iInfoLen = Len(sRemainingText)
        iStartPosition = 1
        ' Each pass tokenizes the text from iStartPosition on; checkForWildKeywords reports in
        ' iFinishPosition how many characters it consumed, keyword included, and advances
        ' iPointer, the next free slot in sDestItemArray, so later tokens append. Example: for 1
        ' ''THRU'' 5 the first pass stores BETWEEN, 1 and AND and consumes 10 characters; the
        ' second reads the remaining space and 5 and stores 5.
        Do
            '   Parse string for key words
            If Not checkForWildKeywords(sRemainingText, sDestItemArray, iPointer, iFinishPosition, sTableFieldName) Then
                Exit Function
            End If
            iStartPosition = iStartPosition + iFinishPosition
            sRemainingText = Mid(sitem, iStartPosition)
        Loop While (iStartPosition <= Len(sitem))
        '

        If makeSQL(sDestItemArray, sTableFieldName, sDestItem, sDataType, bCaseSensitive) Then
            buildSQLConstruct = True
        End If

    End Function

    ' ******************************************************************************
    ' formatDate()
    '
    ' FUNCTION: Formats a date as MM/DD/YYYY.
    ' ******************************************************************************
    Public Function formatDate(ByVal dtTempDate As Date) As String

        ' Uses the VB6 Format compatibility routine, where MM is month and DD is day, giving
        ' two-digit month and day and a four-digit year joined by the date separator.
        formatDate = Microsoft.VisualBasic.Compatibility.VB6.Format(dtTempDate, "MM/DD/YYYY")

    End Function

    ' ******************************************************************************
    ' formatCurrencyDisplay()
    '
    ' FUNCTION: Formats a currency value for display.
    ' ******************************************************************************
    Public Function formatCurrencyDisplay(ByRef cValue As Decimal) As String

        ' Gives digit grouping and always two decimals, so 1234.5 gives 1,234.50 where the
        ' grouping symbol is a comma, and 0 gives 0.00. If formatting fails the raw value is
        ' returned through the implicit Decimal-to-String conversion.
        On Error GoTo L0
        formatCurrencyDisplay = Microsoft.VisualBasic.Compatibility.VB6.Format(cValue, "###,##0.00")
        Exit Function
L0:

        formatCurrencyDisplay = cValue

    End Function


    ' ******************************************************************************
    ' checkForWildKeywords()
    '
    ' FUNCTION: Splits the search text on the THRU, AND, OR and comma keywords.
    ' ******************************************************************************
    Private Function checkForWildKeywords(ByVal sitem As String, ByRef sDestItem() As String, ByRef iRowIndex As Int32, ByRef iReturnFinish As Int32, Optional ByVal sTableFieldName As String = "") As Boolean
        Dim bFound As Boolean
        Dim iTemp As Int32
        Dim iQuoteFinish As Int32
        Dim iCount1 As Int32
        Dim iCount2 As Int32

        ' Any runtime error lands at L0 and returns False, which makes buildSQLConstruct stop with
        ' False.
        On Error GoTo L0

        For iCount1 = 1 To Len(sitem)
            If Mid(sitem, iCount1, 1) = String.Empty Then
            ElseIf Asc(Mid(sitem, iCount1, 1)) = Asc(Chr(34)) Then
                iTemp = iCount1 + 1
                For iCount2 = iTemp To Len(sitem)
                    If Asc(Mid(sitem, iCount2, 1)) = Asc(Chr(34)) Then
                        bFound = True
                        Exit For
                    End If
                Next iCount2
                If bFound Then
                    iCount1 = iCount2 + 1
                    iQuoteFinish = iCount2
                Else
                    ' With no closing quote the function leaves with its default False, so one
                    ' unbalanced double quote makes the whole search fail.
                    Call sitem.Remove(iCount1, 1)

                    Exit Function
                End If
            End If
            ' Spaces are counted into iQuoteFinish but cannot start a keyword. iQuoteFinish is the
            ' length of value text seen so far, which becomes the stored token when a keyword is
            ' found.
            If Mid(sitem, iCount1, 1) <> " " Then
                ' THRU makes a range: three slots are added, BETWEEN, the text before the keyword
                ' as the lower bound, and AND, while the upper bound comes from the next call.
                ' Example: 1 ''THRU'' 5 stores BETWEEN, 1, AND and reports 2 + 8 = 10 characters
                ' consumed.
                If UCase(Mid(sitem, iCount1, 8)) = "''THRU''" Then
                    ' gbCOMPOUNDSEARCH becomes True as soon as any keyword text is seen, even an
                    ' AND or OR that is then rejected for lacking spaces.
                    gbCOMPOUNDSEARCH = True
                    iReturnFinish = iQuoteFinish + 8
                    ReDim Preserve sDestItem(iRowIndex + 2)
                    sDestItem(iRowIndex) = gsBETWEEN
                    iRowIndex = iRowIndex + 1
                    If bFound Then
                        ' A value that had been quoted loses its double quotes here; an unquoted
                        ' value is only trimmed.
                        sDestItem(iRowIndex) = removeChar(Trim(Mid(sitem, 1, iQuoteFinish)), Chr(34), 1)
                    Else
                        sDestItem(iRowIndex) = Trim(Mid(sitem, 1, iQuoteFinish))
                    End If
                    sDestItem(iRowIndex + 1) = gsAND
                    iRowIndex = iRowIndex + 2
                    checkForWildKeywords = True
                    Exit Function
                ElseIf UCase(Mid(sitem, iCount1, 7)) = "''AND''" Then
                    gbCOMPOUNDSEARCH = True
                    ' The keyword counts only with a space right before and right after it;
                    ' touching other characters it is treated as part of the value and just
                    ' counted into iQuoteFinish.
                    If Mid(sitem, iCount1 - 1, 1) = " " And Mid(sitem, iCount1 + 7, 1) = " " Then
                        iReturnFinish = iQuoteFinish + 7
                        ReDim Preserve sDestItem(iRowIndex + 1)
                        If bFound Then
                            sDestItem(iRowIndex) = removeChar(Trim(Mid(sitem, 1, iQuoteFinish)), Chr(34), 1)
                        Else
                            sDestItem(iRowIndex) = Trim(Mid(sitem, 1, iQuoteFinish))
                        End If
                        sDestItem(iRowIndex + 1) = gsAND
                        iRowIndex = iRowIndex + 2
                        checkForWildKeywords = True
                        Exit Function
                    End If
                    iQuoteFinish = iQuoteFinish + 1
                ElseIf UCase(Mid(sitem, iCount1, 6)) = "''OR''" Then
                    gbCOMPOUNDSEARCH = True
                    If Mid(sitem, iCount1 - 1, 1) = " " And Mid(sitem, iCount1 + 6, 1) = " " Then
                        iReturnFinish = iQuoteFinish + 6
                        ReDim Preserve sDestItem(iRowIndex + 1)
                        If bFound Then
                            sDestItem(iRowIndex) = removeChar(Trim(Mid(sitem, 1, iQuoteFinish)), Chr(34), 1)
                        Else
                            sDestItem(iRowIndex) = Trim(Mid(sitem, 1, iQuoteFinish))
                        End If
                        sDestItem(iRowIndex + 1) = gsOR
                        iRowIndex = iRowIndex + 2
                        checkForWildKeywords = True
                        Exit Function
                    End If
                    iQuoteFinish = iQuoteFinish + 1
                ElseIf UCase(Mid(sitem, iCount1, 5)) = "'',''" Then
                    gbCOMPOUNDSEARCH = True
                    iReturnFinish = iQuoteFinish + 5
                    ReDim Preserve sDestItem(iRowIndex + 1)

                    If bFound Then
                        sDestItem(iRowIndex) = removeChar(Trim(Mid(sitem, 1, iQuoteFinish)), Chr(34), 1)
                    Else
                        sDestItem(iRowIndex) = Trim(Mid(sitem, 1, iQuoteFinish))
                    End If

                    sDestItem(iRowIndex + 1) = gsOR
                    iRowIndex = iRowIndex + 2
                    checkForWildKeywords = True
                    Exit Function
                Else
                    iQuoteFinish = iQuoteFinish + 1
                End If
            Else
                iQuoteFinish = iQuoteFinish + 1
            End If
        Next iCount1
        ' No keyword was found in the rest of the text: one more slot receives everything up to
        ' iQuoteFinish as the final value, and iReturnFinish points one past it, which moves
        ' buildSQLConstruct's position past the end and ends its loop.
        ReDim Preserve sDestItem(iRowIndex)

        If bFound Then
            If sTableFieldName.ToUpper = "T_PROPERTY.MPROPERTYNUMBER" Then
                sDestItem(iRowIndex) = removeChar(Mid(sitem, 1, iQuoteFinish), Chr(34), 1)
            Else
                sDestItem(iRowIndex) = removeChar(Trim(Mid(sitem, 1, iQuoteFinish)), Chr(34), 1)
            End If
        Else
            ' for property number do not trim the property number
            If sTableFieldName.ToUpper = "T_PROPERTY.MPROPERTYNUMBER" Then
                sDestItem(iRowIndex) = Mid(sitem, 1, iQuoteFinish)
            Else
                sDestItem(iRowIndex) = Trim(Mid(sitem, 1, iQuoteFinish))
            End If

        End If


        iRowIndex = iRowIndex + 1
        iReturnFinish = iQuoteFinish + 1

        checkForWildKeywords = True
        Exit Function
L0:
    End Function

    '-----------------------------------------------------------------------------------
    ' makeSQL() 
    '
    ' FUNCTION: Builds the SQL condition for the field from the parsed search items
    '-----------------------------------------------------------------------------------
    Private Function makeSQL(ByRef sData() As String, ByVal sTableFieldName As String, ByRef sDestItem As String, ByVal sDataType As String, ByVal bCaseSensitive As Boolean) As Boolean
        Dim iTempLen As Int32
        Dim iPointer As Int32


        On Error GoTo L0
        ' A token array that was never allocated gives -1, and the function returns False without
        ' touching sDestItem.
        iTempLen = myStringUBound(sData, 1)
        If iTempLen = -1 Then
            Exit Function
        End If
        ' The column is wrapped in Ucase once, before the loop, when the search is
        ' case-insensitive, so every condition below uses the wrapped name.
        checkFieldNameForCaseSensitivity(sTableFieldName, bCaseSensitive)

        ' Tokens come in the shapes checkForWildKeywords stores: a plain value, an AND or OR
        ' joiner, or BETWEEN followed by low bound, AND and high bound.
        For iPointer = 0 To UBound(sData)
            If sData(iPointer) = gsBETWEEN Then

                ' Both range bounds are converted without an operator, since BETWEEN and AND
                ' already supply it. Example for a numeric column F: BETWEEN, 1, AND, 5 becomes F
                ' BETWEEN 1 AND 5. A THRU with nothing after it leaves no upper-bound slot, the
                ' read past the array's end raises, and the function returns False.
                checkTextForDataType(sDataType, sData(iPointer + 1), bCaseSensitive, True)
                checkTextForDataType(sDataType, sData(iPointer + 3), bCaseSensitive, True)
                sDestItem = sDestItem & sTableFieldName & sData(iPointer) & sData(iPointer + 1) & sData(iPointer + 2) & sData(iPointer + 3)
                ' Advancing the For variable by 3 here, plus the Next step, lands on the token
                ' after the upper bound.
                iPointer = iPointer + 3
            ElseIf sData(iPointer) = gsOR Then
                sDestItem = sDestItem & sData(iPointer)
            ElseIf sData(iPointer) = gsAND Then
                sDestItem = sDestItem & sData(iPointer)
            Else
                ' A plain value gets its operator, = or LIKE, from checkTextForDataType and is
                ' appended after the column name; successive conditions are joined only by the AND
                ' or OR tokens that sit between them in the array.
                checkTextForDataType(sDataType, sData(iPointer), bCaseSensitive, False)
                sDestItem = sDestItem & sTableFieldName & sData(iPointer)
                ' If the field is the social security number then also search the spouse social security number.
                If sTableFieldName.ToUpper = "Trim(T_Party.MSOCSECNUMBER)".ToUpper Then
                    sDestItem = sDestItem & gsOR & "Trim(T_Party.MSPOUSESOCSECNUMBER)" & sData(iPointer)
                ElseIf sTableFieldName.ToUpper = "T_PARTY.MSOCSECNUMBER" Then
                    sDestItem = sDestItem & gsOR & "Trim(T_Party.MSPOUSESOCSECNUMBER)" & sData(iPointer)
                End If
            End If
        Next iPointer
        ' The finished condition is OR-ed with a fully upper-cased copy of itself, column names
        ' and literals included. Example: Ucase(F) = 'AB' becomes ((Ucase(F) = 'AB') OR (UCASE(F)
        ' = 'AB')).
        sDestItem = "((" & sDestItem & ") OR (" & sDestItem.ToUpper & "))"
        makeSQL = True
        Exit Function
' An error jumps here and returns False, and sDestItem may already hold part of the condition.
L0:
    End Function

    '-----------------------------------------------------------------------------------
    ' removeChar() 
    '
    ' FUNCTION: Removes the given character from the string.
    '
    ' NOTES:
    ' 1. The search for cQuote does not take into account that two cQuotes in a row
    '    are not treated as the end of a string
    '-----------------------------------------------------------------------------------
    Public Function removeChar(ByVal sitem As String, ByVal sChar As String, Optional ByRef iPosition As Int32 = 1) As String

        ' Removes every occurrence at or after iPosition, recursing once per hit. The position is
        ' not advanced after a removal because the following character has moved into the slot
        ' just searched, so adjacent copies are also removed; iPosition is ByRef and ends at 0.
        iPosition = InStr(iPosition, sitem, sChar)
        If iPosition = 0 Then
            removeChar = sitem
        Else

            sitem = Mid(sitem, 1, iPosition - 1) + Mid(sitem, iPosition + 1)
            removeChar = removeChar(sitem, sChar, iPosition)
        End If

    End Function

    '-----------------------------------------------------------------------------------
    ' replaceCharacterBySpaces() 
    '
    ' FUNCTION: Replaces the given character in the string by spaces.
    '-----------------------------------------------------------------------------------
    Public Function replaceCharacterBySpaces(ByVal sitem As String, ByVal sChar As String, Optional ByRef iPosition As Int32 = 1) As String

        ' Replaces each occurrence from iPosition on with one space, keeping the length, so a-b-c
        ' with - gives a b c. Resuming one past the replacement is what ends the recursion when
        ' sChar is itself a space. An error returns Nothing.
        On Error GoTo L0

        iPosition = InStr(iPosition, sitem, sChar)
        If iPosition = 0 Then
            replaceCharacterBySpaces = sitem
            Exit Function
        Else

            sitem = Mid(sitem, 1, iPosition - 1) + " " + Mid(sitem, iPosition + 1)
            iPosition = iPosition + 1
            replaceCharacterBySpaces = replaceCharacterBySpaces(sitem, sChar, iPosition)
        End If
        Exit Function
L0:
    End Function

    Public Function roundCurrency(ByRef cValue As Decimal) As Decimal

        On Error GoTo L0

        ' Halves go away from zero, so 2.345 gives 2.35 and -2.345 gives -2.35, whereas
        ' Math.Round's default half-to-even rule would give 2.34. On error the value comes back
        ' unrounded.
        roundCurrency = Math.Round(cValue, 2, MidpointRounding.AwayFromZero)

        Exit Function
L0:
        roundCurrency = cValue
    End Function

    Public Function roundDoubleToSixPlaces(ByVal dValue As Double) As Double

        On Error GoTo L0
        ' Adds half a millionth, scales by a million and truncates with Fix, which rounds positive
        ' values to six places: 0.1234564 gives 0.123456 and 0.1234566 gives 0.123457. Double
        ' arithmetic can leave tiny binary representation differences in the result; on error the
        ' input is returned.
        roundDoubleToSixPlaces = Fix((dValue + 0.0000005) * 1000000) / 1000000
        Exit Function
L0:
        roundDoubleToSixPlaces = dValue
    End Function

    ''' <summary>
    ''' Rounds to a multiple of iNearestValue with exact halves going up: (1234, 100) gives 1200 and
    ''' (1250, 100) gives 1300. A step larger than the value returns -1, so (50, 100) is -1, and a
    ''' zero step with a value of zero or more reaches Mod 0, which raises DivideByZeroException as
    ''' nothing handles it.
    ''' </summary>
    Public Function roundToNearest(ByRef lValue As Int32, ByRef iNearestValue As Int32) As Int32
        Dim iRemainder As Int32
        Dim lReturnValue As Int32

        If iNearestValue > lValue Then
            lReturnValue = -1
            roundToNearest = lReturnValue
        Else

            iRemainder = lValue Mod iNearestValue
            If iRemainder < (iNearestValue / 2) Then
                lReturnValue = lValue - iRemainder
            Else
                lReturnValue = lValue - iRemainder + iNearestValue
            End If
            roundToNearest = lReturnValue
        End If
    End Function

    ''' <summary>
    ''' Rounds by working on the decimal digits as text, and only for steps of 10, 100, 1000 and
    ''' giREALTYPE, whose value is 10000; any other step, or a step larger than the value, returns
    ''' -1. It takes the low digits one place wider than the step, rounds them, and rebuilds the
    ''' number by joining the untouched high digits to the re-padded low part.
    ''' </summary>
    Public Function roundLongToNearest(ByRef lValue As Int32, ByRef iNearestValue As Int32) As Int32
        Dim iTemp As Int32
        Dim lReturnValue As Int32


        If iNearestValue > lValue Then
            lReturnValue = -1
        Else

            Select Case iNearestValue
                Case 10
                    ' Example for step 10: 1234 takes 34, whose last digit 4 is under 5, so 34
                    ' becomes 30 and the result is 12 joined to 30, that is 1230. For 1295 the 95
                    ' rounds to 100, which no longer fits two digits, so the high part is raised
                    ' instead: (12 + 1) * 100 = 1300.
                    iTemp = CInt(Right(CStr(lValue), 2))
                    If iTemp = 0 Then
                        lReturnValue = lValue
                    Else
                        If CDbl(Right(CStr(iTemp), 1)) >= 5 And CDbl(Right(CStr(iTemp), 1)) < 10 Then
                            iTemp = ((iTemp \ 10) + 1) * 10
                            If iTemp > 99 Then
                                ' Val of an empty high part is 0, so a two-digit value such as 95
                                ' gives (0 + 1) * 100 = 100.
                                lReturnValue = (Val(Left(CStr(lValue), Len(CStr(lValue)) - 2)) + 1) * 100
                                Exit Select
                            End If
                        Else
                            iTemp = (iTemp \ 10) * 10
                        End If
                        lReturnValue = CInt(Left(CStr(lValue), Len(CStr(lValue)) - 2) & fillLeadingZeros(iTemp, 2))
                    End If
                Case 100
                    iTemp = CInt(Right(CStr(lValue), 3))
                    If iTemp = 0 Then
                        lReturnValue = lValue
                    Else
                        ' Step 100 repeats the pattern on the last three digits: 1249 takes 249,
                        ' whose last two digits 49 are under 50, giving 200 and 1200; 1250 takes
                        ' 250, giving 300 and 1300.
                        If CDbl(Right(CStr(iTemp), 2)) >= 50 And CDbl(Right(CStr(iTemp), 2)) < 100 Then
                            iTemp = ((iTemp \ 100) + 1) * 100
                            If iTemp > 999 Then
                                lReturnValue = (Val(Left(CStr(lValue), Len(CStr(lValue)) - 3)) + 1) * 1000
                                Exit Select
                            End If
                        Else
                            iTemp = (iTemp \ 100) * 100
                        End If
                        lReturnValue = CInt(Left(CStr(lValue), Len(CStr(lValue)) - 3) & fillLeadingZeros(iTemp, 3))
                    End If
                Case 1000
                    iTemp = CInt(Right(CStr(lValue), 4))
                    If iTemp = 0 Then
                        lReturnValue = lValue
                    Else
                        If CDbl(Right(CStr(iTemp), 3)) >= 500 And CDbl(Right(CStr(iTemp), 3)) < 1000 Then
                            iTemp = ((iTemp \ 1000) + 1) * 1000
                            ' The carry test here compares against giDWADJUSTMENTTYPE, whose value
                            ' 9999 is the largest four-digit number, so a rounded low part of
                            ' 10000 carries into the high digits.
                            If iTemp > giDWADJUSTMENTTYPE Then
                                lReturnValue = (Val(Left(CStr(lValue), Len(CStr(lValue)) - 4)) + 1) * 10000
                                Exit Select
                            End If
                        Else
                            iTemp = (iTemp \ 1000) * 1000
                        End If
                        lReturnValue = CInt(Left(CStr(lValue), Len(CStr(lValue)) - 4) & fillLeadingZeros(iTemp, 4))
                    End If
                ' giREALTYPE is 10000, so this branch rounds to the nearest ten thousand on the
                ' last five digits, carrying into the high part when the low part reaches 100000.
                Case giREALTYPE
                    iTemp = CInt(Right(CStr(lValue), 5))
                    If iTemp = 0 Then
                        lReturnValue = lValue
                    Else
                        If CDbl(Right(CStr(iTemp), 4)) >= 5000 And CDbl(Right(CStr(iTemp), 4)) < 10000 Then
                            iTemp = ((iTemp \ giREALTYPE) + 1) * giREALTYPE
                            If iTemp > 99999 Then
                                lReturnValue = (Val(Left(CStr(lValue), Len(CStr(lValue)) - 5)) + 1) * 100000
                                Exit Select
                            End If
                        Else
                            iTemp = (iTemp \ giREALTYPE) * giREALTYPE
                        End If
                        lReturnValue = CInt(Left(CStr(lValue), Len(CStr(lValue)) - 5) & fillLeadingZeros(iTemp, 5))
                    End If
                Case Else
                    lReturnValue = -1
            End Select
        End If
        roundLongToNearest = lReturnValue
    End Function

    Public Function TearDownObjects(ByRef colObjects As Collection) As Boolean
        ' On Error Resume Next skips every failure, including items without a tearDown method and
        ' Nothing entries, so the function returns True in all cases.
        On Error Resume Next

        Dim vObject As Object
        Dim colSubObjects As Collection

        If Not colObjects Is Nothing Then
            For Each vObject In colObjects
                ' Nested collections are torn down depth first, each emptied by its own recursive
                ' call; every other item gets a late-bound tearDown call.
                If TypeOf vObject Is Collection Then
                    colSubObjects = vObject
                    TearDownObjects(colSubObjects)
                    vObject = colSubObjects
                Else
                    vObject.tearDown()
                End If
            Next

            ' After each item has been handled the collection is emptied; the collection object
            ' itself is kept.
            freeCollection(colObjects)
        End If

        TearDownObjects = True
        vObject = Nothing

    End Function

    '-----------------------------------------------------------------------------------
    ' translateAmountTendered 
    ' Translates the tender type into English.  It will translate when it is given.
    ' the number and code and translate it when it is given the English equivalent.
    '-----------------------------------------------------------------------------------
    Public Function translateAmountTendered(ByVal vArrayOrValue As Object) As String(,)

        ' Any error, such as an array that is not two-dimensional or a result that cannot be cast
        ' to String(,), ends at L0 and returns Nothing.
        On Error GoTo L0

        Dim iCount As Int32
        Dim sReceiptDetailTenderType As String
        Dim asReceiptDetailTenderType(,) As String

        ' Array input: row 0 holds one tender type per column, and each is swapped between code
        ' and name, so row 0 holding 1 and Check becomes Cash and 2. Arrays are reference types,
        ' so the caller's array is changed in place as well as returned. If element (0, 0) is
        ' Nothing the array is not scanned and Nothing is returned.
        If IsArray(vArrayOrValue) Then
            If Not IsNothing(vArrayOrValue(0, 0)) Then
                For iCount = LBound(vArrayOrValue, 2) To UBound(vArrayOrValue, 2)
                    sReceiptDetailTenderType = vArrayOrValue(0, iCount)
                    ' Numeric text is taken as a code and compared with literal case values that
                    ' repeat giCASH through giDIRECTDEPOSIT and giCHANGE. A code or name with no
                    ' match is written back unchanged.
                    If IsNumeric(sReceiptDetailTenderType) Then
                        'Check to see if there is a code or an English value.  If
                        '  there is a code, translate the code.  If there is English,
                        '  translate the English.
                        Select Case sReceiptDetailTenderType
                            Case 1
                                sReceiptDetailTenderType = gsCASH
                            Case 2
                                sReceiptDetailTenderType = gsCHECK
                            Case 3
                                sReceiptDetailTenderType = gsMONEYORDER
                            Case 4
                                sReceiptDetailTenderType = gsCREDITCARD
                            Case 5
                                sReceiptDetailTenderType = gsCASHIERSCHECK
                            Case 6
                                sReceiptDetailTenderType = gsTRAVELLERSCHECK
                            Case 100
                                sReceiptDetailTenderType = gsCHANGE
                            Case 7
                                sReceiptDetailTenderType = gsDIRECTDEPOSIT
                        End Select
                    Else
                        ' A name must equal one of the gs tender strings to be turned into its
                        ' code; because the variable is a String the code is stored as text, 1
                        ' through 7 or 100.
                        Select Case sReceiptDetailTenderType
                            Case gsCASH
                                sReceiptDetailTenderType = 1
                            Case gsCHECK
                                sReceiptDetailTenderType = 2
                            Case gsMONEYORDER
                                sReceiptDetailTenderType = 3
                            Case gsCREDITCARD
                                sReceiptDetailTenderType = 4
                            Case gsCASHIERSCHECK
                                sReceiptDetailTenderType = 5
                            Case gsTRAVELLERSCHECK
                                sReceiptDetailTenderType = 6
                            Case gsCHANGE
                                sReceiptDetailTenderType = 100
                            Case gsDIRECTDEPOSIT
                                sReceiptDetailTenderType = 7
                        End Select
                    End If
                    vArrayOrValue(0, iCount) = sReceiptDetailTenderType
                Next iCount
                Return CType(vArrayOrValue, String(,))
            End If
        Else
            ' Single value input: the result is a 1 by 2 array with the original in (0, 0) and the
            ' translation in (0, 1), so 2 gives 2 and Check, and Cash gives Cash and 1.
            ReDim asReceiptDetailTenderType(0, 1)
            asReceiptDetailTenderType(0, 0) = vArrayOrValue
            sReceiptDetailTenderType = vArrayOrValue
            If IsNumeric(sReceiptDetailTenderType) Then
                'Check to see if there is a code or an English value.  If
                '  there is a code, translate the code.  If there is English,
                '  translate the English.
                Select Case sReceiptDetailTenderType
                    Case 1
                        sReceiptDetailTenderType = gsCASH
                    Case 2
                        sReceiptDetailTenderType = gsCHECK
                    Case 3
                        sReceiptDetailTenderType = gsMONEYORDER
                    Case 4
                        sReceiptDetailTenderType = gsCREDITCARD
                    Case 5
                        sReceiptDetailTenderType = gsCASHIERSCHECK
                    Case 6
                        sReceiptDetailTenderType = gsTRAVELLERSCHECK
                    Case 100
                        sReceiptDetailTenderType = gsCHANGE
                    Case 7
                        sReceiptDetailTenderType = gsDIRECTDEPOSIT
                End Select
            Else
                Select Case sReceiptDetailTenderType
                    Case gsCASH
                        sReceiptDetailTenderType = 1
                    Case gsCHECK
                        sReceiptDetailTenderType = 2
                    Case gsMONEYORDER
                        sReceiptDetailTenderType = 3
                    Case gsCREDITCARD
                        sReceiptDetailTenderType = 4
                    Case gsCASHIERSCHECK
                        sReceiptDetailTenderType = 5
                    Case gsTRAVELLERSCHECK
                        sReceiptDetailTenderType = 6
                    Case gsCHANGE
                        sReceiptDetailTenderType = 100
                    Case gsDIRECTDEPOSIT
                        sReceiptDetailTenderType = 7
                End Select
            End If
            asReceiptDetailTenderType(0, 1) = sReceiptDetailTenderType
            vArrayOrValue = sReceiptDetailTenderType
            translateAmountTendered = CType(Microsoft.VisualBasic.Compatibility.VB6.CopyArray(asReceiptDetailTenderType), String(,))
            Exit Function

        End If

        Exit Function
L0:
    End Function

    '-----------------------------------------------------------------------------------
    ' convertDateToStr()
    'This function is needed to check date 12/30/1899 which is used as null date. VB returns 1/1/1900 instead
    'of 12/30/1899, either by converting with CDate() function or by using format function.
    'In addition to checking for 12/30/1899 the function also checks for 12/31/1899= zero time accessible by VB.
    '-----------------------------------------------------------------------------------
    Public Function convertDateToStr(ByRef vTemp As Object, Optional ByRef sFormat As String = "") As String

        On Error GoTo L0

        ' Non-date input and any error give an empty string. A date equal to gdtNULLDATE,
        ' gdtNULL_DATEDATATYPE or gdtVBNULLDATE also gives empty; any other date is formatted with
        ' sFormat through the VB6 Format routine, or with the default conversion to String when
        ' sFormat is empty.
        If IsDate(vTemp) Then
            If vTemp = gdtNULLDATE Or vTemp = gdtNULL_DATEDATATYPE Or vTemp = gdtVBNULLDATE Then
                convertDateToStr = String.Empty
            Else
                If sFormat > String.Empty Then
                    convertDateToStr = Microsoft.VisualBasic.Compatibility.VB6.Format(vTemp, sFormat)
                Else
                    convertDateToStr = vTemp
                End If
            End If
        Else
            convertDateToStr = String.Empty
        End If
        Exit Function
L0:
        convertDateToStr = String.Empty
    End Function

    ''' <summary>
    ''' True gives 1 and False gives 0, the encoding convertIntToBln reads back; VB's own CInt(True)
    ''' would give -1.
    ''' </summary>
    Public Function convertBlnToInt(ByRef bValue As Boolean) As Int32

        convertBlnToInt = 0
        If bValue Then
            convertBlnToInt = 1
        End If

    End Function

    ' ******************************************************************************
    ' isSpace (ByVal sItem As String) As Boolean
    '
    ' FUNCTION: Returns True if the item is a single space.
    ' ******************************************************************************
    Public Function isSpace(ByVal sitem As String) As Boolean

        ' Only a single space matches; two spaces and an empty string both return False.
        isSpace = False
        If sitem = " " Then
            isSpace = True
        End If

    End Function

    ' ******************************************************************************
    ' isNumberInStringExcludingZero (ByVal sItem As String) As Boolean
    '
    ' FUNCTION: Returns True if the item contains a digit from 1 to 9.
    ' ******************************************************************************
    Public Function isNumberInStringExcludingZero(ByVal sitem As String) As Boolean
        ' Each character is compared as text with 0 and 9, so 007 is True because of the 7, while
        ' 000, A0B and an empty string are False.
        Dim iPointer As Int32

        isNumberInStringExcludingZero = False

        For iPointer = 1 To Len(sitem)
            If Mid(sitem, iPointer, 1) > "0" And Mid(sitem, iPointer, 1) <= "9" Then
                isNumberInStringExcludingZero = True
                Exit For
            End If
        Next iPointer

    End Function

    ''' <summary>
    ''' Items whose late-bound isNew() is True are removed; every other item is kept and marked
    ''' IsDeleted = True. The index advances only when an item is kept, because a removal shifts the
    ''' next item into the same position. Example: new, old, new ends as just old, marked deleted.
    ''' </summary>
    Public Function removeNewObjectsFromCollection(ByRef colTemp As Collection, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim iCount As Int32
        Dim obj As Object

        On Error GoTo L0

        If colTemp.Count > 0 Then
            iCount = 1
            Do
                obj = colTemp.Item(iCount)
                If obj.isNew() Then
                    Call colTemp.Remove(iCount)
                Else        ' Set Deleted flag
                    obj.IsDeleted = True
                    iCount = iCount + 1
                End If
            Loop While iCount <= colTemp.Count
        End If
        removeNewObjectsFromCollection = True


        Exit Function
L0:
        ' An error, including a Nothing collection, copies Err into lErrNo and sErrDescr and
        ' returns False; items already handled stay removed or marked.
        lErrNo = Err.Number
        sErrDescr = Err.Description

    End Function

    '********************************************************************************
    ' Routine:      parseAttributeNameValue
    '
    ' Description:  Parses the next name=value pair from a pipe delimited string.
    '
    ' Parameters:
    ' iStart        - I - Pos 1 - Start point for the search
    '
    ' sInString     - I - Pos 1 - String to search in
    '
    ' vAttributeName- O - String containing the attribute name
    '
    ' vAttributeValue-O - Variant containing the attribute value
    '
    ' iPipePosition - O - Pos 1 - The ending position of this attribute name/value pair
    '                     so the calling routine can call this routine again from the
    '                     proper point
    '
    ' Returns:      True    - vAttributeName contains the attribute name
    '               vAttributeValue contains the attribute value
    '               iPipePosition is set
    '
    '               False   - An error occurred
    '********************************************************************************
    Public Function parseAttributeNameValue(ByVal iStart As Int32, ByVal sInString As String, ByRef sAttributeName As String, ByRef vAttributeValue As Object, ByRef iPipePosition As Int32) As Boolean
        Dim iEqualsPosition As Int32

        On Error GoTo L0

        parseAttributeNameValue = False

        ' With no pipe after iStart the pair runs to the end, so iPipePosition is set one past the
        ' last character; the caller restarts at iPipePosition + 1 and thus stops after the last
        ' pair.
        iPipePosition = InStr(iStart, sInString, gsPIPE, vbTextCompare)
        If iPipePosition = 0 Then
            iPipePosition = Len(sInString) + 1
        End If

        ' The equals sign is searched from iStart without regard to the pipe, so every segment
        ' needs its own. Example: in a=1|b=2 from 1 the pipe is at 4 and the equals at 2, giving
        ' name a and value 1; from 5 there is no pipe, so 8 is used, the equals is at 6, giving b
        ' and 2.
        iEqualsPosition = InStr(iStart, sInString, gsEQUALNOSPACES, vbTextCompare)
        sAttributeName = Mid(sInString, iStart, Math.Abs(iEqualsPosition - iStart))
        vAttributeValue = Mid(sInString, iEqualsPosition + 1, Math.Abs(iPipePosition - iEqualsPosition) - 1)

        parseAttributeNameValue = True

        Exit Function
L0:

    End Function
    '********************************************************************************
    ' Routine:      getTagValue
    '
    ' Description:  Get the value associated with the tag supplied if the value exists.
    '
    ' Parameters:
    ' sParam     - I - Multiple tag=value pairs as a string
    '               DLP|effDate = 990114
    '               DLP|ExEmPtYear = 1999
    ' sTag          - I - Name of tag to get the value for
    ' sValue        - O - Value of Tag if tag found.
    ' lErrNo        - Err.Number if any
    ' sErrDescr     - Err.Description if any
    '
    ' Returns:      - True  - Use sValue as the value of sTag
    '               - False - sTag not found
    '********************************************************************************
    Public Function getTagValue(ByVal sParam As String, ByVal sTag As String, ByRef sValue As String, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim i As Int32
        Dim aParams() As String
        Dim aPair() As String

        On Error GoTo L0

        getTagValue = False

        '   Split up the params by the pipe into an array
        aParams = Split(sParam, gsPIPE)

        '   Go through the params array
        For i = LBound(aParams) To UBound(aParams)

            '   Split each element from the params array on the equals
            aPair = Split(aParams(i), gsEQUALS)

            '   If the name is a match for the tag....
            If aPair(0) = sTag Then

                '   set the value and return true
                sValue = aPair(1)
                Return True

            End If
        Next i


        Exit Function
L0:
        ' A matching name with no value part makes aPair(1) fail, which lands here and returns
        ' False with the error recorded.
        lErrNo = Err.Number
        sErrDescr = Err.Description
    End Function

    '********************************************************************************
    ' Routine:      isXMLString
    '
    ' Description:  Determine if a string is an xml defined string.
    '
    ' Parameters:   ByVal   sString String to be tested.
    '
    ' Returns:      True    - xml formatted string
    '               False   -  normal character string
    '********************************************************************************
    Public Function isXMLString(ByVal sString As String) As Boolean


        ' Any less-than sign anywhere counts, so a < b is reported as XML; the position InStr
        ' returns serves as the condition, non-zero meaning True.
        If InStr(sString, "<", vbBinaryCompare) Then
            isXMLString = True
        Else
            isXMLString = False
        End If
    End Function
    '********************************************************************************
    ' * Routine:      roundToNearestEvenPenny
    ' *
    ' * Description:  Round to the nearest even penny.
    ' * Parameters:   By Ref (vNum)
    ' * Returns:      The whole pennies of the value, raised by one penny when odd.
    ' *
    ' * Called By:    Function used during tax calculations.
    ' ********************************************************************************
    Public Function roundToNearestEvenPenny(ByRef vNum As Object) As Decimal
        Dim sTemp As String
        Dim iPos As Int32
        Dim iRemdr As Int32
        Dim lTemp As Decimal

        ' The amount is scaled to pennies and formatted with six decimals, and the digits before
        ' the point are kept, dropping fractions of a penny. Example: 12.345 gives 1234, which is
        ' even, so 12.34; 12.355 gives 1235, which is odd, so 1236 and 12.36.
        sTemp = Microsoft.VisualBasic.Compatibility.VB6.Format(vNum * 100, "0.000000")
        ' The penny count is an Int32, so amounts above about 21.4 million overflow CInt and
        ' throw, as there is no handler.
        iPos = CInt(Left(sTemp, InStr(1, sTemp, ".") - 1))
        iRemdr = iPos Mod 2
        ' For a negative odd count Mod gives -1, and adding 1 moves the count toward zero, so
        ' -1235 pennies become -1234.
        If iRemdr <> 0 Then
            iPos = iPos + 1
        End If

        lTemp = iPos / 100
        roundToNearestEvenPenny = lTemp

    End Function

    '********************************************************************************
    ' Routine:      letAllItems
    '
    ' Description:  Allows the system to set all the items in a container from a source string
    '               Generic formula is x|x|x|x
    '
    ' Parameters:   By Ref (oContainer) The container you wish to set the items in
    '               By Ref (skey) The source string
    '
    ' Calls:        basErrorHandling - validateError
    ' ********************************************************************************

    Public Sub letAllItems(ByRef oContainer As Object, ByRef skey As String)
        ' Assigns the first name=value pair before a pipe to the container's item property by
        ' name, then hands all remaining text to the container's item member in one assignment.
        ' Without a pipe the whole string is treated as a single pair, and a pair without an
        ' equals sign is skipped.
        Dim sFrontKey As String
        Dim sRearKey As String
        Dim sFrontFrontKey As String
        Dim sFrontRearKey As String
        Dim lErrNo As Int32
        Dim sErrDescr As String
        Dim lRtnCd As Int32

        On Error GoTo L0

        If parseKey(skey, "|", sFrontKey, sRearKey) Then
            If parseKey(sFrontKey, "=", sFrontFrontKey, sFrontRearKey) Then
                oContainer.item(sFrontFrontKey) = sFrontRearKey
            End If

            'now go on and get rearkey
            If sRearKey <> Nothing Then
                oContainer.item = sRearKey
            End If
        Else
            If parseKey(sFrontKey, "=", sFrontFrontKey, sFrontRearKey) Then
                oContainer.item(sFrontFrontKey) = sFrontRearKey
            End If
        End If

        Exit Sub
L0:
        ' Errors go to basErrorHandling.validateError with the shared moErrorHandler and the
        ' routine name, and the sub then returns.
        lRtnCd = basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "letAllItems", "basCama")
        Exit Sub
    End Sub
    '*********************************************************************************
    ' * Routine:      ParseKey
    ' *
    ' * Description:  Splits skey at the first occurrence of sfindTarget.
    ' * Parameters:   ByRef skey           The key to parse
    ' *               ByRef sfindTarget    The separator to search for
    ' *               ByRef sfrontKey
    ' *               out           Returns the part before the separator
    ' *               ByRef srearKey
    ' *               out           Returns the part after the separator
    ' * Returns:      True if key was found and parsing successful
    ' *               False if sFindTarget is not found
    ' *
    ' * Calls:        basErrorHandling - validateError
    ' ********************************************************************************
    Public Function parseKey(ByRef skey As String, ByRef sfindTarget As String, ByRef sfrontKey As String, ByRef srearKey As String) As Boolean
        Dim iFindPos As Int32, iRtnCd As Int32
        Dim lRtnCd As Int32
        Dim sErrDescr As String

        On Error GoTo L0

        parseKey = False                ' dimension as not found

        ' Only the first occurrence counts, and vbTextCompare makes letter separators
        ' case-insensitive. Example: a=1|b=2 split on the pipe gives a=1 and b=2. The separator
        ' may be several characters long, since Len skips all of it.
        iFindPos = InStr(1, skey, sfindTarget, vbTextCompare)     'Find the points of the searched key
        ' Separator absent: the whole key becomes the front part and the rear is Nothing, which
        ' letAllItems relies on to parse a lone pair.
        If iFindPos = 0 Then
            sfrontKey = skey
            srearKey = Nothing
            Exit Function
        End If

        sfrontKey = Left(skey, iFindPos - 1)
        srearKey = Mid(skey, iFindPos + Len(sfindTarget))
        parseKey = True

        Exit Function
L0:                     '  Error Trap

        lRtnCd = basErrorHandling.validateError(moErrorHandler, iRtnCd, sErrDescr, "parseKey", "basCama")

        Exit Function               ' parseKey = False
    End Function

    '********************************************************************************
    ' Routine:      errHandle
    '
    ' Description:  Error Handle Routine for general routines
    '
    ' Parameters:   ex - the exception whose stack trace is shown
    '********************************************************************************

    Public Sub errHandle(ByVal ex As System.Exception)

        ' Only the exception's stack trace is shown, not its message, and MsgBox blocks the
        ' calling thread until the box is closed.
        Dim strError As String = ex.StackTrace
        MsgBox(strError)

    End Sub

    ' **************************************************************************************
    ' Call to RoundTo ()
    ' Rounds a value to nearest place (10^iPowerOf10) and returns the value as iReturnAs type.
    ' iPowerOf10 - positive/negative power of 10 to which value needs to be rounded. If
    '              Nothing is passed then defaults to 0 (rounds to nearest integer).
    ' iReturnAs - Variant subtype in which the rounded value is to be returned. Uses function
    '             cToVarType () to convert from Decimal to iReturnAs subtype. If nothing
    '             is passed then returns Decimal.
    ' Calls:        cToVarType()
    ' *************************************************************************************
    Public Function RoundTo(ByVal vVal As Object, Optional ByVal iPowerOf10 As Int32 = 0, Optional ByRef iReturnAs As Object = Nothing) As Object

        ' Rounds to a multiple of 10 ^ iPowerOf10 with exact halves going up. Powers above 28
        ' return 0 and powers below -28 return the value unrounded, both through cToVarType.
        ' iReturnAs is ByRef, so when it was Nothing the caller's variable is set to
        ' VariantType.Decimal.
        On Error GoTo L0
        If iPowerOf10 > 28 Then
            RoundTo = cToVarType(0, CInt(iReturnAs))
        ElseIf iPowerOf10 < -28 Then
            RoundTo = cToVarType(vVal, CInt(iReturnAs))
        Else
            If IsNothing(iReturnAs) Then
                iReturnAs = VariantType.Decimal
            End If
            ' mult is built from a Double power of ten and then made Decimal, so iPowerOf10 = -2
            ' gives 0.01 for rounding to cents.
            Dim mult As Object = CDec(10 ^ iPowerOf10)
            vVal = cToVarType(vVal, VariantType.Decimal)
            ' The value is first cut with Int to one digit below the target place, 0.1 is added so
            ' an exact 5 in that digit rounds up under Math.Round's half-to-even rule, and the
            ' result is scaled back. With iPowerOf10 = 1: 1235 gives 123.51, then 124 and 1240;
            ' 1234.5 gives 123.41, then 123 and 1230. Int rounds negatives down, so -1235 gives
            ' -1230.
            RoundTo = cToVarType(CDec(CDec(Math.Round((Int(vVal / (mult / 10)) + 0.1) * (mult / 10) / mult)) * mult), CInt(iReturnAs))
        End If
        Exit Function
' Errors end here and return Nothing.
L0:
    End Function

    Public Function cToVarType(ByVal vVal As Object, ByVal iVarType As VariantType) As Object
        ' **********************************************************************************
        '   Call to convert value to VariantType's subtype.
        '   vVal - value to be converted.
        '   iVarType - value to be converted to.
        '   cToVarType will either return value of specific type, default (zero) or
        '   a reference to the object.
        ' **********************************************************************************

        On Error GoTo L0             'inTypeRange

        ' Examples: 12.7 as Integer gives 13 and 12.5 gives 12, because CInt rounds halves to
        ' even; abc as Integer fails and the handler below returns 0.
        Select Case iVarType

            Case VariantType.String
                cToVarType = CStr(vVal)

            Case VariantType.Short
                cToVarType = CShort(vVal)

            Case VariantType.Integer
                cToVarType = CInt(vVal)

            Case VariantType.Single
                cToVarType = CSng(vVal)

            Case VariantType.Double
                cToVarType = CDbl(vVal)

            Case VariantType.Decimal
                cToVarType = CDec(vVal)

            Case VariantType.Boolean
                cToVarType = CBool(vVal)

            ' Types without a case here, such as Date or Object, return the value unchanged.
            Case Else
                If IsReference(vVal) Then
                    cToVarType = vVal
                Else
                    cToVarType = vVal
                End If
        End Select
        Exit Function
L0:
        '  If vval cannot be converted to the specified data type then
        '  the variant gets a zero or Zero length String as the case may be

        Select Case iVarType

            Case VariantType.String
                cToVarType = ""

            Case VariantType.Short
                cToVarType = CShort(0)

            Case VariantType.Integer
                cToVarType = CInt(0)

            Case VariantType.Single
                cToVarType = CSng(0)

            Case VariantType.Double
                cToVarType = CDbl(0)

            Case VariantType.Decimal
                cToVarType = CDec(0)

            Case VariantType.Boolean
                cToVarType = False

        End Select
    End Function

    ''' <summary>
    ''' Each member names a fixed slot, 0 to 14, in a classification row array, so an array holding
    ''' every field needs upper bound 14.
    ''' </summary>
    Public Enum giFILLCLASSIFICATION
        giCLASSMCLASSIFICATIONID = 0
        giCLASSMBEGTAXYEAR = 1
        giCLASSMENDTAXYEAR = 2
        giCLASSMBEGEFFDATE = 3
        giCLASSMENDEFFDATE = 4
        giCLASSMUSERID = 5
        giCLASSMEFFSTATUS = 6
        giCLASSMCHANGETIMESTAMP = 7
        giCLASSMCLASSIFICATION = 8
        giCLASSMDESCR = 9
        giCLASSMCLASSIFICATIONGROUPID = 10
        giCLASSMCLASSIFICATIONRED = 11
        giCLASSMCLASSIFICATIONREDPERCLAND = 12
        giCLASSMCLASSIFICATIONREDPERCIMPR = 13
        giCLASSMCLASSIFICATIONMAXREDAMOUNT = 14
    End Enum

    ''' <summary>
    ''' Slots 0 to 21 in a classification group row array.
    ''' </summary>
    Public Enum giFILLCLASSIFICATIONGROUP
        giCLASSGROUPMCLASSIFICATIONGROUPID = 0
        giCLASSGROUPMBEGTAXYEAR = 1
        giCLASSGROUPMENDTAXYEAR = 2
        giCLASSGROUPMBEGEFFDATE = 3
        giCLASSGROUPMENDEFFDATE = 4
        giCLASSGROUPMUSERID = 5
        giCLASSGROUPMEFFSTATUS = 6
        giCLASSGROUPMCHANGETIMESTAMP = 7
        giCLASSGROUPMCLASSIFICATIONGROUPCODE = 8
        giCLASSGROUPMDESCR = 9
        giCLASSGROUPMSUBTYPE = 10
        giCLASSGROUPMPRIMARYGROUP = 11
        giCLASSGROUPMDEDUCTIONGROUP = 12
        giCLASSGROUPMTIFGROUP = 13
        giCLASSGROUPMEXEMPTFROMTAXES = 14
        giCLASSGROUPMVALUATIONMETHOD = 15
        giCLASSGROUPMEFFECTIVERATE = 16
        giCLASSGROUPMLANDVALUE = 17
        giCLASSGROUPMIMPRVALUE = 18
        giCLASSGROUPMCAUVVALUE = 19
        giCLASSGROUPMHOMESTEADVALUE = 20
        giCLASSGROUPMTIFVALUE = 21
    End Enum

    ''' <summary>
    ''' Slots 0 to 37 in a county parameter row array, so a full row needs upper bound 37.
    ''' </summary>
    Public Enum giFILLCOUNTYPARAMETER
        giCPCOUNTYPARAMETERID = 0
        giCPBEGTAXYEAR = 1
        giCPENDTAXYEAR = 2
        giCPBEGEFFDATE = 3
        giCPENDEFFDATE = 4
        giCPUSERID = 5
        giCPEFFSTATUS = 6
        giCPCHANGETIMESTAMP = 7
        giCPCOUNTYNAME = 8
        giCPCOUNTYNUMBER = 9
        giCPSTARTINGBILLNUMBER = 10
        giCPSTARTEACHTAXSET = 11
        giCPREALPROPERTYNOMASK = 12
        giCPPERSPROPERTYNOMASK = 13
        giCPMAPNUMBERMASK = 14
        giCPBREAKOUTTYPE = 15
        giCPAANUMBERMASK = 16
        giCPCENUMBERMASK = 17
        giCPPPTRCQUALIFYINGAV = 18
        giCPSTATEDIUNITID = 19
        giCPSTATE = 20
        giCPTXFRMULTIPLEDEEDEDOWNERS = 21
        giCPAPPINTTYPE = 22
        giCPCALCSTYLE = 23
        giCPCAUVCALCULATIONMETHOD = 24
        giCPCAUVRECOUPMENTYEARS = 25
        giCPPERVALUATIONFACTOR = 26
        giCPCREDITFACTOR01 = 27
        giCPCREDITFACTOR02 = 28
        giCPCALCSALESCREDIT = 29
        giCPSALESTAXFACTOR = 30
        giCPCAUVCAMAINTERFACE = 31
        giCPREFUNDINTEREST = 32
        giCPMOWNERPERCTOL = 33
        giCPMOWNERZEROPERC = 34
        giCPBORINTTYPE = 35
        giCPHOMESTEADMAXINCOME = 36
        giCPHOMESTEADSENIORAGE = 37
    End Enum

    ''' <summary>
    ''' Slots 0 to 10 in a description lot row array.
    ''' </summary>
    Public Enum giFILLDESCRLOT
        giDESLDESCRLOTID = 0
        giDESLBEGTAXYEAR = 1
        giDESLENDTAXYEAR = 2
        giDESLBEGEFFDATE = 3
        giDESLENDEFFDATE = 4
        giDESLLOT = 5
        giDESLSUBLOT = 6
        giDESLUSERID = 7
        giDESLEFFSTATUS = 8
        giDESLCHANGETIMESTAMP = 9
        giDESLPROPERTYID = 10
    End Enum

    ''' <summary>
    ''' Values are not in declaration order: giINSTTYPEDESCRIPTION is 1 though declared after 2
    ''' through 5, and the full set covers 0 to 18.
    ''' </summary>
    Public Enum giFILLINSTRUMENTTYPE
        giINSTTYPEID = 0
        giINSTTYPEBEGTAXYEAR = 2
        giINSTTYPEENDTAXYEAR = 3
        giINSTTYPEBEGEFFDATE = 4
        giINSTTYPEENDEFFDATE = 5
        giINSTTYPEDESCRIPTION = 1
        giINSTTYPEUSECONVEYANCENUMBER = 6
        giINSTTYPEUSEDEEDEXEMPTNUMBER = 7
        giINSTTYPESUBJECTTOCONVEYANCEFEE = 8
        giINSTTYPESUBJECTTOTRANSFERFEE = 9
        giINSTTYPESUBJECTTOPERMISSIVEFEE = 10
        giINSTTYPEDEFAULTVALIDSALE = 11
        giINSTTYPEPRINTFORM = 12
        giINSTTYPEDISPLAYORDER = 13
        giINSTTYPEEFFSTATUS = 14
        giINSTTYPEUSERID = 15
        giINSTTYPECHANGETIMESTAMP = 16
        giINSTTYPETRANSFERPARAMETERID = 17
        giINSTTYPEEXEMPT = 18
    End Enum

    ''' <summary>
    ''' Slots 0 to 16 in a lender row array.
    ''' </summary>
    Public Enum giFILLLENDER
        giLLENDERID = 0
        giLBEGEFFDATE = 1
        giLENDEFFDATE = 2
        giLBEGTAXYEAR = 3
        giLENDTAXYEAR = 4
        giLNAME = 5
        giLUSERID = 6
        giLLENDERCODE = 7
        giLADDRESS1 = 8
        giLADDRESS2 = 9
        giLCITY = 10
        giLSTATE = 11
        giLZIPCODE = 12
        giLCOUNTRY = 13
        giLBANKID = 14
        giLEFFSTATUS = 15
        giLCHANGETIMESTAMP = 16
    End Enum

    ''' <summary>
    ''' Slots start at 48 and are not contiguous: 60 and 62 to 80 are unused, 61 is declared last,
    ''' and 81 and 82 are the highest, so an array reaching every slot needs upper bound 82.
    ''' </summary>
    Public Enum giFILLPERSONALPROPERTYVIEW
        giPERSVPERSONALTYPE = 48
        giPERSVSTATECHARTERNUMBER = 49
        giPERSVSTATEEMPLOYERID = 50
        giPERSVFEDERALEMPLOYERID = 51
        giPERSVFEDERALINDUSTRYCODE = 52
        giPERSVSOCIALSECURITYNUMBER = 53
        giPERSVVENDORLICENSENUMBER = 54
        giPERSVINCORPORATIONDATE = 55
        giPERSVSTARTDATEOFBUSINESS = 56
        giPERSVTYPEOFFILER = 57
        giPERSVFORMFILED = 58
        giPERSVSUPPLEMENTALFORMSFILED = 59
        giPERSVBUSINESSTYPECODE = 81
        giPERSVLOTSIZE = 82
        giPERSVTERMINATIONREASON = 61
    End Enum

    ''' <summary>
    ''' Slots 0 to 48, contiguous.
    ''' </summary>
    Public Enum giFILLPERSREALPROPERTYVIEW
        giPRPVPROPERTYID = 0
        giPRPVBEGTAXYEAR = 1
        giPRPVENDTAXYEAR = 2
        giPRPVBEGEFFDATE = 3
        giPRPVENDEFFDATE = 4
        giPRPVPROPERTYTYPE = 5
        giPRPVPROPERTYNUMBER = 6
        giPRPVPROPERTYNUM1 = 7
        giPRPVPROPERTYNUM2 = 8
        giPRPVROUTINGNUMBER = 9
        giPRPVMAPNUMBER = 10
        giPRPVPOLITICALTOWNSHIP = 11
        giPRPVUSERID = 12
        giPRPVEFFSTATUS = 13
        giPRPVCHANGETIMESTAMP = 14
        giPRPVDEEDEDOWNERID = 15
        giPRPVCAMAID = 16
        giPRPVManufID = 17
        giPRPVParcelType = 18
        giPRPVDEEDEDOWNERBEGEFFDATE = 19
        giPRPVDEEDEDOWNERENDEFFDATE = 20
        giPRPVDEEDEDOWNERBEGTAXYEAR = 21
        giPRPVDEEDEDOWNERENDTAXYEAR = 22
        giPRPVDEEDEDOWNERNAME = 23
        giPRPVDEEDEDOWNERUSERID = 24
        giPRPVDEEDEDOWNEREFFSTATUS = 25
        giPRPVDEEDEDOWNERCHANGETIMESTAMP = 26
        giPRPVDESCRIPTIONID = 27
        giPRPVDESCRIPTIONBEGTAXYEAR = 28
        giPRPVDESCRIPTIONENDTAXYEAR = 29
        giPRPVDESCRIPTIONBEGEFFDATE = 30
        giPRPVDESCRIPTIONENDEFFDATE = 31
        giPRPVDESCRIPTIONLEGALDESCRIPTION = 32
        giPRPVDESCRIPTIONLOCSTRDIR = 33
        giPRPVDESCRIPTIONLOCSTRNO = 34
        giPRPVDESCRIPTIONLOCSTRNAME = 35
        giPRPVDESCRIPTIONLOCSTRSUFFIX = 36
        giPRPVDESCRIPTIONLOCCITY = 37
        giPRPVDESCRIPTIONLOCSTATE = 38
        giPRPVDESCRIPTIONLOCZIPCODE = 39
        giPRPVDESCRIPTIONLOCDESCRIPTION = 40
        giPRPVDESCRIPTIONUSERID = 41
        giPRPVDESCRIPTIONEFFSTATUS = 42
        giPRPVDESCRIPTIONCHANGETIMESTAMP = 43
        giPRPVDESCRIPTIONLOCADDRSTREETNO2 = 44
        giPRPVDESCRIPTIONLOCADDRSTREETPRETYPE = 45
        giPRPVDESCRIPTIONLOCADDRSTREETSUFFIXDIR = 46
        giPRPVDESCRIPTIONCOUNTRY = 47
        giPRPVDESCRIPTIONSECONDARYADDRESS = 48
    End Enum

    ''' <summary>
    ''' Slots 0 to 18 in a property row array.
    ''' </summary>
    Public Enum giFILLPROPERTIES
        giPPROPERTYID = 0
        giPBEGTAXYEAR = 1
        giPENDTAXYEAR = 2
        giPBEGEFFDATE = 3
        giPENDEFFDATE = 4
        giPPROPERTYTYPE = 5
        giPPROPERTYNUMBER = 6
        giPPROPERTYNUM1 = 7
        giPPROPERTYNUM2 = 8
        giPROUTINGNUMBER = 9
        giPMAPNUMBER = 10
        giPPOLITICALTOWNSHIP = 11
        giPUSERID = 12
        giPEFFSTATUS = 13
        giPCHANGETIMESTAMP = 14
        giPDEEDEDOWNERID = 15
        giPCAMAID = 16
        giPMANUFID = 17
        giPSUBTYPE = 18
    End Enum

    ''' <summary>
    ''' Slots run from 49 to 80 and then jump to 83 through 85, leaving 81 and 82 unnamed here.
    ''' </summary>
    Public Enum giFILLREALPROPERTYVIEW
        giRPVREALTYPE = 49
        giRPVACRES = 50
        giRPVQTRQTRSEC = 51
        giRPVQTRSEC = 52
        giRPVSEC = 53
        giRPVTOWNSHIP = 54
        giRPVRANGE = 55
        giRPVSUBDIVISION = 56
        giRPVSUBSECTION = 57
        giRPVBLOCK = 58
        giRPVPLAT = 59
        giRPVPROPERTYCLASS = 60
        giRPVZONINGCODE = 61
        giRPVUSECODE = 62
        giRPVNUMBERHOUSEHOLDS = 63
        giRPVNEIGHBORHOOD = 64
        girpvcensustract = 65
        girpvfrontfootage = 66
        giRPVNEWCONSTRUCTION = 67
        girpvwatershed = 68
        girpvdeedvolume = 69
        girpvdeedpage = 70
        girpvplatbook = 71
        girpvplatpage = 72
        girpvmapbook = 73
        girpvmappage = 74
        giRPVPENREMITAPPLNUMBER = 75
        giRPVEXEMPTAPPLNUMBER = 76
        giRPVAUDITORCODE = 77
        giRPVTREASURERCODE = 78
        giRPVCLASSEXTENSION = 79
        giRPVSUSPEND = 80
        giGROUNDRENTFLAG = 83
        giGROUNDRENTAMOUNT = 84
        giDELFLAG = 85
    End Enum

    ''' <summary>
    ''' Slots 0 to 15 in a recording info row array.
    ''' </summary>
    Public Enum giFILLRECORDINGINFO
        giRIRECORDINGINFOID = 0
        giRIBEGTAXYEAR = 1
        giRIENDTAXYEAR = 2
        giRIBEGEFFDATE = 3
        giRIENDEFFDATE = 4
        giRIINSTRUMENTTYPE = 5
        giRIINSTRUMENTNUMBER = 6
        giRIINSTRUMENTDATE = 7
        giRIRECORDEDDATE = 8
        giRIBOOKTYPE = 9
        giRIBOOKNUMBER = 10
        giRIPAGENUMBER = 11
        giRIUSERID = 12
        giRIEFFSTATUS = 13
        giRICHANGETIMESTAMP = 14
        giRIPROPERTYID = 15
    End Enum

    ''' <summary>
    ''' Slots 0 to 7 in a deeded owner search result row.
    ''' </summary>
    Public Enum giFILLSEARCHDEEDEDOWNER
        giSDDEEDEDOWNERID = 0
        giSDDEEDEDOWNERNAME = 1
        giSDPROPERTYNUMBER = 2
        giSDPROPERTYTYPE = 3
        giSDLEGALDESCRIPTION = 4
        giSDPROPERTYNUM1 = 5
        giSDPROPERTYNUM2 = 6
        giSDPROPERTYSTATUS = 7
    End Enum

    ''' <summary>
    ''' Slots 15 to 18 are unnamed: giSPYSOUNDEXID is 14 and the mail address slots start at 19,
    ''' running to 25.
    ''' </summary>
    Public Enum giFILLSEARCHPARTY
        giSPYPARTYID = 0
        giSPYOWNERNAME = 1
        giSPYFIRSTNAME = 2
        giSPYMIDDLEINITIAL = 3
        giSPYLASTNAME = 4
        giSPYSTREETNUMBER = 5
        giSPYSTREETDIRECTION = 6
        giSPYSTREETNAME = 7
        giSPYSTREETSUFFIX = 8
        giSPYCITY = 9
        giSPYSTATE = 10
        giSPYZIPCODE = 11
        giSPYCOUNTRY = 12
        giSPYATTENTIONLINE = 13
        giSPYSOUNDEXID = 14
        giSPYMAILADDRESS1 = 19
        giSPYMAILADDRESS2 = 20
        giSPYMAILADDRESS3 = 21
        giSPYMAILADDRESS4 = 22
        giSPYPANHOUSENUM = 23
        giSPYHOUSEFRACTION = 24
        giSPYSPANHOUSEFRACTION = 25
    End Enum

    ''' <summary>
    ''' Slots 0 to 60 in a property search result row, contiguous.
    ''' </summary>
    Public Enum giFILLSEARCHPROPERTY
        giSPPROPERTYID = 0
        giSPPROPERTYTYPE = 1
        giSPPROPERTYNUMBER = 2
        giSPMAPNUMBER = 3
        giSPLEGALDESCRIPTION = 4
        giSPSITESTRNO = 5
        giSPSITESTRNOSUFFIX = 6
        giSPSITESTRNAME = 7
        giSPSITESTRNO1 = 8
        giSPSITESTRSUFFIX1 = 9
        giSPSITESTRDIR = 10
        giSPSITESTRSUFFIX = 11
        giSPSITEUNITNUM = 12
        giSPSITECITY = 13
        giSPSITESTATE = 14
        giSPSITEZIPCODE = 15
        giSPSITEZIPCODE1 = 16
        giSPSITECOUNTRY = 17
        giSPSITEADDRESS1 = 18
        giSPSITEADDRESS2 = 19
        giSPSITEADDRESS3 = 20
        giSPSITEADDRESS4 = 21
        giSPDEEDEDOWNERNAME = 22
        giSPPARTYNAME = 23
        giSPSTREETNUMBER = 24
        giSPSTREETDIRECTION = 25
        giSPSTREETNAME = 26
        giSPSTREETSUFFIX = 27
        giSPCITY = 28
        giSPSTATE = 29
        giSPZIPCODE = 30
        giSPCOUNTRY = 31
        giSPSUBDIVISION = 32
        giSPGROUNDRENT = 33
        giSPCENSUSTRACT = 34
        giSPRESIDENTREGIST = 35
        giSPVACANTHOUSE = 36
        giSPLEADPAINT = 37
        giSPMULTIFAMILY = 38
        giSPRANGE = 39
        giSPSEC = 40
        giSPQTRSEC = 41
        giSPQTRQTRSEC = 42
        giSPtOWNSHIP = 43
        giSPPROPERTYNUM1 = 44
        giSPPROPERTYNUM2 = 45
        giSPsTATUS = 46
        giSPADDRESS1 = 47
        giSPADDRESS2 = 48
        giSPADDRESS3 = 49
        giSPADDRESS4 = 50
        giSPATTENTION = 51
        giSP1PROPNUM1 = 52
        giSP1PROPNUM2 = 53
        giSPCONGRESSdIST = 54
        giSPCOUNCILDIST = 55
        giSPlEGISLATIVEdIST = 56
        giSPHOUSEFRACTION = 57
        giSPSHOUSEFRACTION = 58
        giSPSPANHOUSENUM = 59
        giSPPROJECTCODE = 60
    End Enum

    Public Enum giFILLSEARCHREALPROPERTY
        giSP1PROPERTYID = 0
        giSP1PROPERTYTYPE = 1
        giSP1PROPERTYNUMBER = 2
        giSP1MAPNUMBER = 3
        giSP1LEGALDESCRIPTION = 4
        giSP1LOCSTRNO = 5
        giSP1LOCSTRDIR = 6
        giSP1LOCSTRNAME = 7
        giSP1LOCSTRSUFFIX = 8
        giSP1LOCCITY = 9
        giSP1LOCSTATE = 10
        giSP1LOCZIPCODE = 11
        giSP1DEEDEDOWNERNAME = 12
        giSP1PARTYNAME = 13
        giSP1STREETNUMBER = 14
        giSP1STREETDIRECTION = 15
        giSP1STREETNAME = 16
        giSP1STREETSUFFIX = 17
        giSP1CITY = 18
        giSP1STATE = 19
        giSP1ZIPCODE = 20
        giSP1COUNTRY = 21
        giSP1LOT = 22
        giSP1RANGE = 23
        giSP1SEC = 24
        giSP1QTRSEC = 25
        giSP1QTRQTRSEC = 26
        giSP1SUBDIVISION = 27
        giSP1TOWNSHIP = 28
        giSP1PROPNUM1 = 29
        giSP1PROPNUM2 = 30
        giSP1TAXSETID = 29
    End Enum

    ''' <summary>
    ''' Slots 0 to 17 in a remittance search result row.
    ''' </summary>
    Public Enum giFILLSEARCHREMITTANCE
        giSPYPROPID = 0
        giSPYPROPERTYNUMBER = 1
        giSPYREMITTANCEID = 2
        giSPYTAXYEAR = 3
        giSPYAPPLICATIONCODE = 4
        giSPYBATCHNUMBER = 5
        giSPYSEQUENCENUMBER = 6
        giSPYCASHPROCESSDATE = 7
        giSPYAMOUNTPAID = 8
        giSPYCHECKNUMBER1 = 9
        giSPYCHECKNUMBER2 = 10
        giSPYLENDERCODE = 11
        giSPYBANKCODE = 12
        giSPYPPROCESSSTATUS = 13
        giSPYRECSTATUS = 14
        giSPYPROPERTYNUM1 = 15
        giSPYPROPERTYNUM2 = 16
        giSPYPROPERTYTYPE = 17
    End Enum

    ''' <summary>
    ''' Slots 0 to 26 in a transfer history search result row.
    ''' </summary>
    Public Enum giFILLSEARCHTRANSFERHISTORY
        giSTHPROPERTYID = 0
        giSTHTRANSFERDATE = 1
        giSTHTRANSFERTYPE = 2
        giSTHRECORDEDDATE = 3
        giSTHRECORDEDBOOKTYPE = 4
        giSTHRECORDEDBOOK = 5
        giSTHRECORDEDPAGE = 6
        giSTHINSTRUMENTDATE = 7
        giSTHINSTRUMENTTYPE = 8
        giSTHINSTRUMENTNUMBER = 9
        giSTHPROPERTYNUMBER = 10
        giSTHMAPNUMBER = 11
        giSTHPROPERTYTYPE = 12
        giSTHDEEDEDOWNER = 13
        giSTHLEGALDESCRIPTION = 14
        giSTHSEC = 15
        giSTHTOWNSHIP = 16
        giSTHRANGE = 17
        giSTHSUBDIVISION = 18
        giSTHLOT = 19
        giSTHSUBLOT = 20
        giSTHLANDVALUE = 21
        giSTHIMPROVEMENTVALUE = 22
        giSTHTRANSFERHISTORYID = 23
        giSTHTRANSFERTOID = 24
        giSTHRECEIPTNUMBER = 25
        giSTHTRANSACTIONSTATUS = 26
    End Enum

    ''' <summary>
    ''' Slots 0 to 10 in a system type category row.
    ''' </summary>
    Public Enum giFILLSYSTYPECATEGORY
        giSTCSYSTYPECATEGORYID = 0
        giSTCBEGTAXYEAR = 1
        giSTCENDTAXYEAR = 2
        giSTCBEGEFFDATE = 3
        giSTCENDEFFDATE = 4
        giSTCSYSTYPECATEGORY = 5
        giSTCDESCR = 6
        giSTCREQUIRED = 7
        giSTCUSERID = 8
        giSTCEFFSTATUS = 9
        giSTCCHANGETIMESTAMP = 10
    End Enum

    ''' <summary>
    ''' Slots 0 to 14 in a system type row.
    ''' </summary>
    Public Enum giFILLSYSTYPES
        giSTTYPEID = 0
        giSTBEGTAXYEAR = 1
        giSTENDTAXYEAR = 2
        giSTBEGEFFDATE = 3
        giSTENDEFFDATE = 4
        giSTTYPECODE = 5
        giSTDESCR = 6
        giSTREQUIRED = 7
        giSTDISPLAYORDER = 8
        giSTUSERID = 9
        giSTEFFSTATUS = 10
        giSTCHANGETIMESTAMP = 11
        giSTSYSTYPECATEGORYID = 12
        giSTSYSTYPEVALUE1 = 13
        giSTSYSTYPEVALUE2 = 14
    End Enum

    ''' <summary>
    ''' Slots 0 to 6 for the location address printed on a tax bill.
    ''' </summary>
    Public Enum giFILLTAXBILLLOCATIONADDRESSINFO
        giTBLALOCSTRDIR = 0
        giTBLALOCSTRNO = 1
        giTBLALOCSTRNAME = 2
        giTBLALOCSTRSUFFIX = 3
        giTBLALOCCITY = 4
        giTBLALOCSTATE = 5
        giTBLALOCZIPCODE = 6
    End Enum

    ''' <summary>
    ''' Slots 0 to 10 for the party block of a tax bill.
    ''' </summary>
    Public Enum giFILLTAXBILLPARTYINFO
        giTBPPARTYName = 0
        giTBPPARTYSTREETNAME = 1
        giTBPPARTYstreetNumber = 2
        giTBPPARTYstreetDirection = 3
        giTBPPARTYstreetSuffix = 4
        giTBPPARTYcity = 5
        giTBPPARTYstate = 6
        giTBPPARTYzipCode = 7
        giTBPPARTYcountry = 8
        giTBPPARTYattentionLine = 9
        giTBPPARTYID = 10
    End Enum

    ''' <summary>
    ''' Slots 0 to 9 for the return address of a tax bill.
    ''' </summary>
    Public Enum giFILLTAXBILLRETURNADDRESSINFO
        giTBRAReturnName = 0
        giTBRAReturnStreetname = 1
        giTBRAReturnStreetNumber = 2
        giTBRAReturnStreetDirection = 3
        giTBRAReturnStreetSuffix = 4
        giTBRAReturnCity = 5
        giTBRAReturnState = 6
        giTBRAReturnZipCode = 7
        giTBRAReturnCountry = 8
        giTBRAReturnAttentionLine = 9
    End Enum

    ''' <summary>
    ''' Slots 0 to 12 in a transfer-from row.
    ''' </summary>
    Public Enum giFILLTRANSFERFROM
        giTHFTRANSFERFROMID = 0
        giTHFPROPERTYTYPE = 1
        giTHFPROPERTYNUMBER = 2
        giTHFDEEDEDOWNER = 3
        giTHFMAPNUMBER = 4
        giTHFUSERID = 5
        giTHFCHANGETIMESTAMP = 6
        giTHFPROPERTYID = 7
        giTHFTRANSFERHISTORYID = 8
        giTHFTAXSETID = 9
        giTHFTRANSFERSTATUS = 10
        giTHFWARD = 11
        GITHFSECTION = 12
    End Enum

    ''' <summary>
    ''' Slots 0 to 72 in a transfer history row, so a full row needs upper bound 72.
    ''' </summary>
    Public Enum giFILLTRANSFERHISTORY
        giTHTRANSFERHISTORYID = 0
        giTHTRANSFERNUMBER = 1
        giTHTRANSFERDATE = 2
        giTHTRANSFERTYPE = 3
        giTHINSTRUMENTNUMBER = 4
        giTHINSTRUMENTTYPE = 5
        giTHINSTRUMENTDATE = 6
        giTHRECORDEDDATE = 7
        giTHRECORDEDBOOKTYPE = 8
        giTHRECORDEDBOOK = 9
        giTHRECORDEDPAGE = 10
        giTHUSERID = 11
        giTHCHANGETIMESTAMP = 12
        giTHSALESAMOUNT = 13
        giTHASSUMEDLOANAMOUNT = 14
        giTHPERSONALPROPERTYAMOUNT = 15
        giTHEXEMPTCODE = 16
        giTHBUILDINGSONLAND = 17
        giTHGIFT = 18
        giTHLANDCONTRACT = 19
        giTHLEASEDFEE = 20
        giTHLEASEHOLD = 21
        giTHLIFEESTATE = 22
        giTHMINERALRIGHTSRESERVED = 23
        giTHOTHER = 24
        giTHPARTINTERESTTRANSFERRED = 25
        giTHGRANTORISMORTGAGEE = 26
        giTHGRANTORISRELATIVE = 27
        giTHTRADE = 28
        giTHSALEVALID = 29
        giTHSALESSOURCE = 30
        giTHMULTIPROPERTYSALE = 31
        giTHNUMBEROFPROPERTIESINSALE = 32
        giTHFEEDATE = 33
        giTHCONVEYANCENUMBER = 34
        giTHDEEDNUMBER = 35
        giTHTRANSFERFEE = 36
        gITHCONVEYANCEFEE = 37
        giTHPERMISSIVEFEE = 38
        giTHAMOUNTPAID = 39
        giTHTRANSFERSTATUS = 40
        giTHFORMINDEX = 41
        giTHNUMNEWPLATPROPS = 42
        giTHINCPROPERTYNUMBER = 43
        giTHSTARTINGPLATNUMBER = 44
        giTHLOTDEFAULT = 45
        giTHSUBDEFAULT = 46
        giTHCHGPROPERTYNUMBER = 47
        giTHTRANSFERTAXYEAR = 48
        giTHRECEIPTNUMBER = 49
        giTHRECEIPTDETAILID = 50
        giTHPROPERTYTYPE = 51
        giINITIALS = 52
        giLIBER = 53
        giFOLIO = 54
        giSDAT = 55
        giTHCHANGESHEETNUMBER = 56
        giIMPROVEMENTVALUE = 57
        giREFERANCENUMBER = 58
        giCONDITIONOFSALE = 59
        giARMSLENGTHSALE = 60
        giCONVEYANCETYPE = 61
        giTITLEHELDAS = 62
        giGROUNDRENTONLY = 63
        giCALCULATETAXUSING = 64
        giCONSIDERATIONAMOUNT = 65
        giBALANCEMORTGAGEAMOUNT = 66
        giCONVEYANCECODE = 67
        giPAYMENTTYPE = 68
        giCOMPUTEDTAX = 69
        giOVERRIDETAXAMOUNT = 70
        giGROUNDRENTAMOUNT = 71
        giCONVEYANCECODEOVERRIDE = 72
    End Enum

    ''' <summary>
    ''' Slots 0 to 58 in a transfer-to row.
    ''' </summary>
    Public Enum giFILLTRANSFERTO
        giTHTTRANSFERTOID = 0
        giTHTRETIRED = 1
        giTHTPROPERTYTYPE = 2
        giTHTPROPERTYNUMBER = 3
        giTHTMAPNUMBER = 4
        giTHTDEEDEDOWNER = 5
        giTHTLANDVALUE = 6
        giTHTIMPROVEMENTVALUE = 7
        giTHTLEGALDESCRIPTION = 8
        giTHTACRES = 9
        giTHTQTRQTRSEC = 10
        giTHTQTRSEC = 11
        giTHTSEC = 12
        giTHTTOWNSHIP = 13
        giTHTRANGE = 14
        giTHTSUBDIVISION = 15
        giTHTSUBSECTION = 16
        giTHTBLOCK = 17
        giTHTPLAT = 18
        giTHTNAME = 19
        giTHTFIRSTNAME = 20
        giTHTMIDDLEINITIAL = 21
        giTHTLASTNAME = 22
        giTHTNAMESUFFIX = 23
        giTHTBUSINESS = 24
        giTHTSTREETNAME = 25
        giTHTSTREETNUMBER = 26
        giTHTSTREETDIRECTION = 27
        giTHTSTREETSUFFIX = 28
        giTHTCITY = 29
        giTHTSTATE = 30
        giTHTZIPCODE = 31
        giTHTCOUNTRY = 32
        giTHTATTENTIONLINE = 33
        giTHTUSERID = 34
        giTHTCHANGETIMESTAMP = 35
        giTHTPROPERTYID = 36
        giTHTRECORDINGINFOId = 37
        giTHTTRANSFERHISTORYID = 38
        giTHTTAXSETID = 39
        giTHTOWNEROCCUPIED = 40
        giTHTTRANSFERSTATUS = 41
        giTHTDEEDEDOWNERID = 42
        giTHTLOCSTRNO = 43
        giTHTLOCSTRDIR = 44
        giTHTLOCSTRNAME = 45
        giTHTLOCSTRSUFFIX = 46
        giTHTLOCCITY = 47
        giTHTLOCSTATE = 48
        giTHTLOCZIPCODE = 49
        giTHTLOCDESCRIPTION = 50
        giTHTLOCSTRSUFFIXDIR = 51
        giTHTSECONDARYADDRESS = 52
        giTHTOLDPROPERTYNUMBER = 53
        giTHTPROPERTYCLASS = 54
        giTHTINSTRUMENTTYPE = 55
        giTHTGROUNDRENTAMOUNT = 56
        giTHTWARD = 57
        giTHTSECTION = 58
    End Enum

    ''' <summary>
    ''' Slots 0 to 6 in a transfer-to lot row.
    ''' </summary>
    Public Enum giFILLTRANSFERTOLOT
        giTTLTRANSFERTOLOTID = 0
        giTTLLOT = 1
        giTTLSUBLOT = 2
        giTTLUSERID = 3
        giTTLCHANGETIMESTAMP = 4
        giTTLTRANSFERTOID = 5
        giTTLDESCRLOTID = 6
    End Enum

    ''' <summary>
    ''' Slots 0 to 12 in a transfer-to multiple ownership row.
    ''' </summary>
    Public Enum giFILLTRANSFERTOMO
        giTTMTRANSFERTOMOID = 0
        giTTMENTRYMETHOD = 1
        giTTMPERCOFOWNERSHIP = 2
        giTTMNUMERATOR = 3
        giTTMDENOMINATOR = 4
        giTTMPRIMARYOWNER = 5
        giTTMDISPLAYORDER = 6
        giTTMPARTYID = 7
        giTTMDEEDEDOWNERID = 8
        giTTMUSERID = 9
        giTTMCHANGETIMESTAMP = 10
        giTTMTRANSFERTOID = 11
        giTTMMULTIPLEOWNERID = 12
    End Enum

    ''' <summary>
    ''' Slots 0 to 5 in a transfer-to party row.
    ''' </summary>
    Public Enum giFILLTRANSFERTOPARTY
        giTTPTRANSFERTOPARTYID = 0
        giTTPTRANSFERTOID = 1
        giTTPPARTYID = 2
        giTTPPARTYTYPE = 3
        giTTPUSERID = 4
        giTTPCHANGETIMESTAMP = 5
    End Enum

    ''' <summary>
    ''' Slots 0 to 10 in a transfer reconfiguration flag row.
    ''' </summary>
    Public Enum giFILLTRANSRECONFIGFLAG
        giTRFID = 0
        giTRFBEGTAXYEAR = 1
        giTRFENDTAXYEAR = 2
        giTRFBEGEFFDATE = 3
        giTRFENDEFFDATE = 4
        giTRFVALUE = 5
        giTRFTRANSACTIONTYPE = 6
        giTRFEFFSTATUS = 7
        giTRFUSERID = 8
        giTRFCHANGETIMESTAMP = 9
        giTRFTRANSFERPARAMETERID = 10
    End Enum

    ''' <summary>
    ''' Slots 0 to 10 in an office holder row.
    ''' </summary>
    Public Enum giOFFICEHOLDER
        giOHOFFICEHOLDERID = 0
        giOHBEGTAXYEAR = 1
        giOHENDTAXYEAR = 2
        giOHBEGEFFDATE = 3
        giOHENDEFFDATE = 4
        giOHOFFICEPARTYTYPE = 5
        giOHUSERID = 6
        giOHEFFSTATUS = 7
        giOHCHANGETIMESTAMP = 8
        giOHCOUNTYPARAMETERID = 9
        giOHPARTYID = 10
    End Enum

    ''' <summary>
    ''' Slots 0 to 44 in a party information array, so a full array needs upper bound 44.
    ''' </summary>
    Public Enum giPARRAYFILLPARTYINFO
        giPARRAYNAME = 0
        giPARRAYNAMESUFFIX = 1
        giPARRAYATTNLINE = 2
        giPARRAYSTREETNUMBER = 3
        giPARRAYSTREETDIR = 4
        giPARRAYSTREETNAME = 5
        giPARRAYSTREETSUFFIX = 6
        giPARRAYZIPCODE = 7
        giPARRAYCITY = 8
        giPARRAYSTATE = 9
        giPARRAYCOUNTRY = 10
        giPARRAYGOVEMPLOYEE = 11
        giPARRAYBANKRUPTCY = 12
        giPARRAYSOCSECNO = 13
        giPARRAYPHONENO = 14
        giPARRAYOPTPHONENO = 15
        giPARRAYOPTPHONETYPE = 16
        giPARRAYEMAILADDRESS = 17
        giPARRAYPARTYID = 18
        giPARRAYPARTYFIRSTNAME = 19
        giPARRAYPARTYMIDDLEINIT = 20
        giPARRAYPARTYLASTNAME = 21
        giPARRAYBUSADDRESS = 22
        giPARRAYSTREETSUFFIXDIRECTION = 23
        giPARRAYSECONDARYADDRESS = 24
        giPARRAYREASONFORCHANGEID = 25
        giPARRAYREASONFORCHANGEDESCR = 26
        giPARRAYMAILADDRESS1 = 27
        giPARRAYMAILADDRESS2 = 28
        giPARRAYMAILADDRESS3 = 29
        giPARRAYMAILADDRESS4 = 30
        giPARRAYADDRESSTYPE = 31
        giPARRAYHOUSEFRACTION = 32
        giPARRAYSHOUSEFRACTION = 33
        giPARRAYSPANHOUSENUM = 34
        giPARRAYUNIT = 35
        giPARRAYSPOUSESOCSECNUMBER = 36
        giPARRAYOWNER1 = 37
        giPARRAYOWNER2 = 38
        giPARRAYOWNER3 = 39
        giPARRAYCONT1 = 40
        giPARRAYCONT2 = 41
        giPARRAYZIP_CKDIG = 42
        giPARRAYZIP_PLUS2 = 43
        giPARRAYBADCHECK = 44
    End Enum

    ' Calendar component types (T_CalendarComponentType ids) Party takes its tax year by.
    Public Enum CalendarType
        APPRAISALCALENDARTYPE = 1
        BILLINGCALENDARTYPE = 4
    End Enum

    ' T_SysTypeCategory ids of the code lists Party shows its address and change reason with.
    Public Enum SorcCode
        PartySubAddressType = 1100
        StreetSuffixcode = 1101
        PartySubAddressStreetDirections = 1102
        ReasonForChangeCode = 1103
        PartySubAddressFractionalCode = 1104
    End Enum

    ' The flag type, value and stage Party stores and shows the NSF flag with.
    Public Enum FlagType
        ''' <summary>
        ''' Defined from giNSFFLAG, so this member and the constant always hold the same value.
        ''' </summary>
        NSF = giNSFFLAG
    End Enum
    Public Enum NSFFLAgValue
        [SET] = 1
    End Enum
    Public Enum FlagValue
        ONSTAGE = 1
    End Enum

End Module

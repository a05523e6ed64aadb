' Shared definitions and helpers for the rest of the program. The enums number the fields of each
' record kind from 0. The constants hold numeric codes, date limits, text characters and setting
' names, and module-level objects are created once and used everywhere, such as goTranconnect,
' which AppLog relies on for its store calls. The helper functions convert between Integer,
' Boolean and String, double single quotes in text, test whether a Collection holds a key, read
' array bounds and tear down nested collections of objects.
Option Strict On
Option Explicit On

Module basCS

#Region " CRITICAL DECLARATIONS "

    ''' <summary>
    ''' Each member names a zero-based field position, with the primary key at 0 where marked. For
    ''' example, giAFTABNUMBER = 15 means an app-function record has 16 positions in all.
    ''' </summary>
    Public Enum giFILLAPPFUNCTION
        giAFAPPFUNCTIONID = 0 'Primary Key
        giAFNAME = 1
        giAFDESCRIPTION = 2
        giAFPRIMARYFORM = 3
        giAFNAVIGATIONAL = 4
        giAFIMAGE = 5
        giAFBEGEFFDATE = 6
        giAFENDEFFDATE = 7
        giAFUSERID = 8
        giAFEFFSTATUS = 9
        giAFCHANGETIMESTAMP = 10
        giAFSECAPPLICATIONID = 11
        giAFPARENTAPPFUNCTIONID = 12
        giAFTREESTRING = 13
        giAFFORMNAME = 14
        giAFTABNUMBER = 15
    End Enum
    Public Enum giFILLCALENDARCOMPONENTTYPE
        giCCTCALENDARCOMPONENTTYPEID = 0 'Primary Key
        giCCTBEGEFFDATE = 1
        giCCTENDEFFDATE = 2
        giCCTDESCR = 3
        giCCTDATERANGETYPE = 4
        giCCTUSERID = 5
        giCCTEFFSTATUS = 6
        giCCTCHANGETIMESTAMP = 7
    End Enum
    Public Enum giFILLCALENDARCOMPONENT
        giCCCALENDARCOMPONENTID = 0 'Primary Key
        giCCBEGEFFDATE = 1
        giCCENDEFFDATE = 2
        giCCDESCR = 3
        giCCBEGDATE = 4
        giCCENDDATE = 5
        giCCUSERID = 6
        giCCEFFSTATUS = 7
        giCCCHANGETIMESTAMP = 8
        giCCCALENDARID = 9
        giCCCALENDARCOMPONENTTYPEID = 10
    End Enum
    Public Enum giFILLCALENDAR
        giCALCALENDARID = 0 'Primary Key
        giCALBEGEFFDATE = 1
        giCALENDEFFDATE = 2
        giCALTAXYEAR = 3
        giCALDESCR = 4
        giCALDESCRSHORT = 5
        giCALOPENSTATUS = 6
        giCALUSERID = 7
        giCALEFFSTATUS = 8
        giCALCHANGETIMESTAMP = 9
        giPROPERTYTYPE = 10
    End Enum
    Public Enum giFILLCONCURRENT
        giCOCONCURRENTID = 0
        giCOLOCKEDTIMESTAMP = 1
        giCOMACHINEID = 2
        giCOUSERID = 3
        giCOOBJECTTYPE = 4
        giCOOBJECTID = 5
        giCOTAXYEAR = 6
        giCOLOCKTYPE = 7
        giCOLOCKINGFUNCTION = 8
    End Enum
    Public Enum giFILLCUSTOMERINFO
        giCICUSTOMERINFOID = 0
        giCIBEGTAXYEAR = 1
        giCIENDTAXYEAR = 2
        giCIBEGEFFDATE = 3
        giCIENDEFFDATE = 4
        giCICUSTOMERNUMBER = 5
        giCICUSTOMERDESCR = 6
        giCIUSERID = 7
        giCIEFFSTATUS = 8
        giCICHANGETIMESTAMP = 9
    End Enum
    Public Enum giFILLFLAG
        giFGFLAGID = 0
        giFGBEGTAXYEAR = 1
        giFGENDTAXYEAR = 2
        giFGBEGEFFDATE = 3
        giFGENDEFFDATE = 4
        giFGOBJECTTYPE = 5
        giFGOBJECTID = 6
        giFGFLAGTYPE = 7
        giFGNOTE = 8
        giFGFLAGSTATE = 9
        giFGFLAGORIGIN = 10
        giFGUSERREMOVABLE = 11
        giFGUSERID = 12
        giFGEFFSTATUS = 13
        giFGCHANGETIMESTAMP = 14
    End Enum
    Public Enum giFILLGROUP
        giGRGROUPID = 0 'Primary Key
        giGRNAME = 1
        giGRDESCRIPTION = 2
        giGRBEGEFFDATE = 3
        giGRENDEFFDATE = 4
        giGRUSERID = 5
        giGREFFSTATUS = 6
        giGRCHANGETIMESTAMP = 7
    End Enum
    Public Enum giFILLPANEL
        giGRPANELID = 0 'Primary Key
        giGRPANELNAME = 1
        giGRPANELDESCRIPTION = 2
        giGRPANELLEVEL = 3
        giGRPARENTPANELID = 4
        giGRBEGEFFDATE = 5
        giGRENDEFFDATE = 6
        giGRUSERID = 7
        giGREFFSTATUS = 8
        giGRCHANGETIMESTAMP = 9
    End Enum
    Public Enum giFILLPOLICY
        giPOPOLICYID = 0
        giPOLOGINLOCKOUT = 1
        giPOVALIDTILLCANCEL = 2
        giPOCASESENSITIVE = 3
        giPOUSERPROFILEEXPIREDAYS = 4
        giPOMINPSWRDLENGTH = 5
        giPOMAXPSWRDLENGTH = 6
        giPOMINUSERIDLENGTH = 7
        giPOMAXUSERIDLENGTH = 8
        giPOPSWRDUNIQUECOUNT = 9
        giPOENFORCEPSWRDMASK = 10
        giPOTIMEOUTMINUTES = 11
        giPOCHGPSWRDNEXTLOGON = 12
        giPOPSWRDEXPIREDAYS = 13
        giPOGRACELOGONS = 14
        giPOSTRICTENFORCE = 15
        giPOBEGEFFDATE = 16
        giPOENDEFFDATE = 17
        giPOUSERID = 18
        giPOEFFSTATUS = 19
        giPOCHANGETIMESTAMP = 20
    End Enum
    Public Enum giFILLPREFERENCE
        giPREPREFERENCEID = 0
        giPREACTIVEBARLAYOUTPATH = 1
        giPRESTARTUPFUNCTION = 2
        giPREKEEPFORMSVISIBLE = 3
        giPREMAXIMIZEFORM = 4
        giPREUSERID = 5
        giPRECHANGETIMESTAMP = 6
        giPRECUSTOMERINFOID = 7
        giPREUSERPROFILEID = 8
        giPRECALENDARID = 9
        giPRELOGSQLQUERY = 10
        giPREFINDRESULTLIMIT = 11
    End Enum
    Public Enum giPRIORPASSWORD
        giPWPRIORPASSWORDID = 0
        giPWPRIORPASSWORD = 1
        giPWBEGEFFDATE = 2
        giPWENDEFFDATE = 3
        giPWUSERID = 4
        giPWEFFSTATUS = 5
        giPWCHANGETIMESTAMP = 6
    End Enum
    Public Enum giROLE
        giRLROLEID = 0 'Primary Key
        giRLNAME = 1
        giRLDEFAULTFORM = 2
        giRLBEGEFFDATE = 3
        giRLENDEFFDATE = 4
        giRLUSERID = 5
        giRLEFFSTATUS = 6
        giRLCHANGETIMESTAMP = 7
        giRLGROUPID = 8
    End Enum
    Public Enum giROLEFUNCTION
        giRFROLEFUNCTIONID = 0 'Primary Key
        giRFCANVIEW = 1
        giRFCANCREATE = 2
        giRFCANUPDATE = 3
        giRFCANDELETE = 4
        giRFCANEXECUTE = 5
        giRFDEFAULTFORM = 6
        giRFBEGEFFDATE = 7
        giRFENDEFFDATE = 8
        giRFUSERID = 9
        giRFEFFSTATUS = 10
        giRFCHANGETIMESTAMP = 11
        giRFROLEID = 12
        giRFAPPFUNCTIONID = 13
    End Enum
    Public Enum giFILLRESPONSIBILITY
        giRESRESPONSIBILITYID = 0
        giRESHOMEFORM = 1
        giRESBEGEFFDATE = 2
        giRESDEFAULT = 3
        giRESENDEFFDATE = 4
        giRESUSERID = 5
        giRESEFFSTATUS = 6
        giRESCHANGETIMESTAMP = 7
        giRESUSERPROFILEID = 8
        giRESROLEID = 9
    End Enum
    Public Enum giSECAPPLICATION
        giSASECAPPLICATIONID = 0 'Primary Key
        giSANAME = 1
        giSADBUSERID = 2
        giSADSN = 3
        giSADESCRIPTION = 4
        giSABEGEFFDATE = 5
        giSAENDEFFDATE = 6
        giSAUSERID = 7
        giSAEFFSTATUS = 8
        giSACHANGETIMESTAMP = 9
    End Enum
    Public Enum giSECATTRIBUTE
        giSATSECATTRIBUTEID = 0 'Primary Key
        giSATNAME = 1
        giSATBEGEFFDATE = 2
        giSATENDEFFDATE = 3
        giSATUSERID = 4
        giSATEFFSTATUS = 5
        giSATCHANGETIMESTAMP = 6
        giSATSECAPPLICATIONID = 7
    End Enum
    Public Enum giFILLUSERPROFILE
        giUPUSERPROFILEID = 0
        giUPBEGEFFDATE = 1
        giUPENDEFFDATE = 2
        giUPUSERNAME = 3
        giUPGOODFROMDATE = 4
        giUPGOODUNTILDATE = 5
        giUPUSEREXTERNALID = 6
        giUPUSERPASSWORD = 7
        giUPPSWRDEXPIREDATE = 8
        giUPDESCRIPTION = 9
        giUPLOCKEDOUT = 10
        giUPCHGPSWRDNEXTLOGON = 11
        giUPGRACELOGONCOUNT = 12
        giUPUSERID = 13
        giUPEFFSTATUS = 14
        giUPCHANGETIMESTAMP = 15
    End Enum
    Public Enum giGETCURRENTTIMESTAMP
        giTIMESTAMP = 0
    End Enum
#End Region

#Region " PUBLIC VARIABLES "

    ''' <summary>
    ''' The property type codes run from 800 to 802 and the calendar component type codes from 1 to
    ''' 5. All of them are plain Integer constants, so they compare directly with numeric fields.
    ''' </summary>
    Public Const giREALESTATE As Integer = 800
    Public Const giPERSONAL As Integer = 801
    Public Const giMANUFACTURED As Integer = 802

    Public Const glCCTASSESSMENTCYCLE As Integer = 1
    Public Const glCCTBILLING1STINSTALLMENTDUEDATE As Integer = 2
    Public Const glCCTBILLING2NDINSTALLMENTDUEDATE As Integer = 3
    Public Const glCCTBILLINGCYCLE As Integer = 4
    Public Const glCCTCOLLECTIONCYCLE As Integer = 5
    ''' <summary>
    ''' The date and time limits are held as strings, so callers must convert them. The month/day
    ''' order of "12/31/9999" only parses as intended under a culture that reads month first.
    ''' </summary>
    Public Const glMAXEFFTAXYEAR As Integer = 999999999
    Public Const gdtMAXEFFDATE As String = "12/31/9999"
    Public Const gdtMAXTIME As String = "23:59:59"
    Public Const gdtNULL_DATEDATATYPE As String = "12/30/1899"

    Public Const gsACTIVE As String = "A"
    Public Const gsINACTIVE As String = "I"
    Public Const gsQUOTE As String = "'"
    Public Const gsSPACE As String = " "
    Public Const gsCOMMA As String = ","

    ''' <summary>
    ''' These are String constants despite the gi prefix.
    ''' </summary>
    Public Const giSECURITYSECTION As String = "Security"
    Public Const giLASTUSERNAME As String = "LastUserName"
    Public Const giSECURITYUSERID As String = "SecurityUserId"
    Public Const giSECURITYPASSWORD As String = "SecurityPassWord"
    Public Const giSECURITYDSN As String = "DSN"
    Public Const giPROVIDER As String = "Provider"
    Public Const giINITIALCATALOG As String = "InitialCatalog"
    Public Const giDATASOURCE As String = "DataSource"
    Public Const giTIMEOUT As String = "TimeOut"

    ''' <summary>
    ''' These read and update codes sit in their own range from 3000 to 3003, apart from the
    ''' property type codes.
    ''' </summary>
    Public Const giREADONLY As Integer = 3000
    Public Const giREADUPDATE As Integer = 3001
    Public Const giEXCLUSIVE As Integer = 3002
    Public Const giREADISDIRTY As Integer = 3003

    Public Const gdtPARTYBEGEFFDATE As String = "07/04/1776"

    ''' <summary>
    ''' Each of these globals is created with New when the module is first used and is then shared.
    ''' AppLog's create, isIdAvailable and getAllInfo all call setContext on the same goTranconnect
    ''' instance.
    ''' </summary>
    Public goOSInfo As New OSInfo
    Public goPreference As New Preference
    Public goTranconnect As New TranConnect
    Public goCalendar As New MVPCalendar
    Public goSecuritySystem As New SecuritySystem
    Public goTranRead As New TR.Tran

#End Region

#Region " PUBLIC FUNCTIONS "


    ''' <summary>
    ''' Only exactly 1 gives True, while 0, 2 or -1 all give False.
    ''' </summary>
    Public Function convertIntToBln(ByRef iValue As Integer) As Boolean

        convertIntToBln = False

        If iValue = 1 Then convertIntToBln = True

    End Function
    ''' <summary>
    ''' i never moves off 1, so each pass removes the current first item until Count reaches 0. For
    ''' example, three items take three passes, and a Nothing collection is left alone.
    ''' </summary>
    Public Sub freeCollection(ByRef colTemp As Collection)
        Dim i As Integer

        If colTemp Is Nothing Then
            Exit Sub
        End If

        i = 1
        Do While i <= colTemp.Count
            colTemp.Remove(i)
        Loop
    End Sub
    ''' <summary>
    ''' Returns True when sTemp is a key in colTemp. A missing key makes the indexer raise, which
    ''' jumps to errCatch with the result still False, and both branches simply fetch the item.
    ''' </summary>
    Public Function checkCollection(ByVal colTemp As Collection, ByVal sTemp As String) As Boolean

        On Error GoTo errCatch
        Dim oTemp As Object

        checkCollection = False
        If IsReference(colTemp(sTemp)) Then
            oTemp = colTemp(sTemp)
        Else
            oTemp = colTemp(sTemp)
        End If
        checkCollection = True

        On Error GoTo 0
        Exit Function

errCatch:
        Exit Function
    End Function
    ''' <summary>
    ''' Doubles each single quote. For O'Neil, InStr finds position 2, the text becomes O''Neil and
    ''' the search restarts at 4, past both quotes, so the added quote is not found again. The next
    ''' search returns 0 and ends the recursion. Text without quotes comes back unchanged. Because
    ''' iPosition is ByRef and shared by every level of recursion, the caller's variable ends at 0,
    ''' and a starting value below 1 raises.
    ''' </summary>
    Public Function parseQuote(ByVal sItem As String, Optional ByRef iPosition As Integer = 1) As String
        'This function replaces all quotes with fist quote to
        'distinguish it from a quote that begins a string

        iPosition = InStr(iPosition, sItem, gsQUOTE)

        If iPosition = 0 Then
            parseQuote = sItem
        Else

            sItem = Mid(sItem, 1, iPosition) & gsQUOTE & Mid(sItem, iPosition + 1)
            iPosition = iPosition + 2
            parseQuote = parseQuote(sItem, iPosition)

        End If

    End Function
    ''' <summary>
    ''' True gives 1 and False gives 0, the inverse of convertIntToBln for those two values.
    ''' </summary>
    Public Function convertBlnToInt(ByRef bValue As Boolean) As Integer
        If bValue Then convertBlnToInt = 1 Else convertBlnToInt = 0
    End Function
    ''' <summary>
    ''' Walks the collection depth first. Nested Collections, lists and dictionaries go to the
    ''' matching overload, and disposable items are disposed. The outer collection is emptied only
    ''' after the loop. Nothing returns True at once, an exception from Dispose is not caught here,
    ''' and every other path returns True.
    ''' </summary>
    Public Function TearDownObjects(ByRef colObjects As Collection) As Boolean
        Dim obj As Object
        If colObjects Is Nothing Then Return True 'nothing to free, just return
        ' Collection is tested before IList because Microsoft.VisualBasic.Collection also
        ' implements IList. This order sends it to the overload that also empties it.
        For Each obj In colObjects

            'recursively call this same code in case there are
            'nested collections
            If TypeOf obj Is Collection Then
                Dim tempCol As Collection
                tempCol = DirectCast(obj, Collection)
                TearDownObjects(tempCol)
            ElseIf TypeOf obj Is IList Then
                TearDownObjects(DirectCast(obj, IList))
            ElseIf TypeOf obj Is IDictionary Then
                TearDownObjects(DirectCast(obj, IDictionary))
            ElseIf TypeOf obj Is IDisposable Then
                'use its dispose routine to release resources
                DirectCast(obj, IDisposable).Dispose()
            Else
                'no way to free it, just set to nothing
                obj = Nothing
            End If

        Next

        ' Emptying waits until the loop ends, so the walk sees every item before any is removed.
        Call freeCollection(colObjects)

        Return True
    End Function

    ''' <summary>
    ''' Lists get the same recursion and disposal, but their entries are not removed. Setting the
    ''' ByVal parameter to Nothing changes only this method's copy of the reference, not the
    ''' caller's variable.
    ''' </summary>
    Public Function TearDownObjects(ByVal listOfObjects As IList) As Boolean
        Dim obj As Object
        If listOfObjects Is Nothing Then Return True 'nothing to free, just return

        For Each obj In listOfObjects

            'recursively call this same code in case there are
            'nested lists
            If TypeOf obj Is Collection Then
                Dim tempCol As Collection
                tempCol = DirectCast(obj, Collection)
                TearDownObjects(tempCol)
            ElseIf TypeOf obj Is IDictionary Then
                TearDownObjects(DirectCast(obj, IDictionary))
            ElseIf TypeOf obj Is IList Then
                TearDownObjects(DirectCast(obj, IList))
            ElseIf TypeOf obj Is IDisposable Then
                DirectCast(obj, IDisposable).Dispose()
            Else
                obj = Nothing
            End If
        Next

        listOfObjects = Nothing

        Return True
    End Function
    ''' <summary>
    ''' Recurses into or disposes each value, then disposes each key that is IDisposable. Entries
    ''' are never added or removed, since changing a dictionary while enumerating its Keys would
    ''' raise.
    ''' </summary>
    Public Function TearDownObjects(ByVal dictionaryOfObjects As IDictionary) As Boolean
        Dim obj, key As Object

        If dictionaryOfObjects Is Nothing Then Return True 'nothing to free, just return
        For Each key In dictionaryOfObjects.Keys

            obj = dictionaryOfObjects(key)

            'recursively call this same code in case there are
            'nested collections
            If TypeOf obj Is Collection Then
                Dim tempCol As Collection
                tempCol = DirectCast(obj, Collection)
                TearDownObjects(tempCol)
            ElseIf TypeOf obj Is IDictionary Then
                TearDownObjects(DirectCast(obj, IDictionary))
            ElseIf TypeOf obj Is IList Then
                TearDownObjects(DirectCast(obj, IList))
            ElseIf TypeOf obj Is IDisposable Then
                'use its dispose routine to release resources
                DirectCast(obj, IDisposable).Dispose()
            Else
                'no way to free it, just set to nothing
                obj = Nothing
            End If

            If TypeOf key Is IDisposable Then
                DirectCast(key, IDisposable).Dispose()
            Else
                key = Nothing
            End If
        Next

        Return True

    End Function
    ''' <summary>
    ''' Trims the caller's string in place because vTemp is ByRef, e.g. " 42 " becomes "42" and
    ''' returns 42. Non-numeric or empty text gives 0. The value must fit in Integer, or the
    ''' conversion raises an overflow.
    ''' </summary>
    Public Function convertStrToInt(ByRef vTemp As String) As Integer

        vTemp = Trim(vTemp)
        ' IsNumeric also accepts decimal text, which CInt then rounds, so "1.6" gives 2. Halves
        ' round to even, so "2.5" also gives 2.
        If Not IsNumeric(vTemp) Then
            convertStrToInt = 0
        Else
            convertStrToInt = CInt(vTemp)
        End If

    End Function
    ''' <summary>
    ''' iDimension counts from 1, so for a 2-D array a(4, 9), myUBound(a, 2) gives 9. A dimension
    ''' beyond the array's rank, or a Nothing array, raises.
    ''' </summary>
    Public Function myUBound(ByRef vArray As Array, ByVal iDimension As Integer) As Integer
        'this allows dirty arrays to be passed in
        myUBound = UBound(vArray, iDimension)
    End Function

    ''' <summary>
    ''' Shows only the stack trace in a message box, not ex.Message, and the exception is neither
    ''' logged nor rethrown.
    ''' </summary>
    Public Sub errHandle(ByVal ex As Exception)
        MsgBox(ex.StackTrace)
    End Sub

#End Region


End Module

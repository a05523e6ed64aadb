' Represents one instrument type record, which is stored as versioned rows keyed by id and tax
' year, and also loads lists of such records. Each column value is an MAttribute registered in
' mcolAttributes under a string key and read or written through the default item property. persist
' reads the new, deleted and changed flags and calls create, update or retire; update and retire
' first compare timestamps, then close the current row and insert a new version. pack and unPack
' copy attributes to and from one column of a 19-row string array. The loaders unpack each
' returned column into a new InstrumentType held in mcolInstrumentType.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.CS.DTUtil
Imports Norrenia.MVPTax.MD.TR

''' <summary>
''' The ProgId attribute registers the class for COM under the name
''' InstrumentType_NET.InstrumentType.
''' </summary>
<System.Runtime.InteropServices.ProgId("InstrumentType_NET.InstrumentType")> Public Class InstrumentType
    ''' <summary>
    ''' Each MAttribute holds one value. initAttributes creates them all and registers each one in
    ''' mcolAttributes under a string key, and every other method reaches them through that key.
    ''' </summary>
    Private mlInstrumentTypeId As MAttribute
    Private mlBegTaxYear As MAttribute
    Private mlEndTaxYear As MAttribute
    Private mdtBegEffDate As MAttribute
    Private mdtEndEffDAte As MAttribute
    Private msUserId As MAttribute
    Private msEffStatus As MAttribute
    Private mdtChangeTimeStamp As MAttribute
    ''' <summary>
    ''' persist reads these flags to pick create, update or retire. They are registered with False
    ''' as the last addAttribute argument, while the column attributes pass True.
    ''' </summary>
    Private mbHasChanged As MAttribute
    Private mbIsNew As MAttribute
    Private mbIsDeleted As MAttribute
    Private mbIsLoaded As MAttribute
    'Save copy of these attributes ******************
    Private mcolAttributes As Collection
    'need to tell persist-delet  ***********************
    Private mbSaveIsNew As Boolean 'memmber of class
    'Need to tell Persist-change ************************
    Private mbSaveIsDeleted As Boolean 'member of class
    'Need to save for persist-change/Delete *************
    Private mbSaveHasChanged As Boolean 'member of class
    ''' <summary>
    ''' persist captures this before it overwrites mchangeTimeStamp. checkForDirtyRead compares it
    ''' with the stored timestamp.
    ''' </summary>
    Private mdtSaveChangeTimeStamp As Date 'member of the class
    ''' <summary>
    ''' Copied from mbegEffDate by persist before the effective date is replaced.
    ''' </summary>
    Private mdtSaveBegEffDate As Date 'member of class
    Private mlSaveBegTaxYear As Integer 'member of class

    'Errors ******************************
    Private moErrorHandler As ErrorHandler

    ''' <summary>
    ''' Assigned only by persist. create, update, retire and checkForDirtyRead call through it, so
    ''' they rely on persist having set it first. The read methods and isIdAvailable use the global
    ''' goTranConnect instead.
    ''' </summary>
    Private moTranConnect As TranConnect

    '******************************
    'Additional instance variables
    '******************************
    Private msDescription As MAttribute
    Private miUseConveyanceNumber As MAttribute
    Private miUseDeedExemptNumber As MAttribute

    Private miSubjectToConveyanceFee As MAttribute
    Private miSubjectToTranferFee As MAttribute
    Private miSubjectToPermissiveFee As MAttribute

    Private miDefaultValidSale As MAttribute
    Private miExempt As MAttribute
    Private miPrintForm As MAttribute
    Private miDisplayOrder As MAttribute
    ''' <summary>
    ''' Stored under the key "mTransParamId", which is row 17 of the packed array.
    ''' </summary>
    Private mlTransferParameterId As MAttribute

    ''' <summary>
    ''' New creates an empty one. getInfoByTransferParameterID replaces it on each loaded child with
    ''' the parent it queried by.
    ''' </summary>
    Private moTransferParameter As TransferParameter

    ''' <summary>
    ''' Filled by getInfoByTransferParameterID and getInstrumentTypes and keyed by id.
    ''' Collection.Add raises an error on a duplicate key, which ends the loader in its
    ''' ErrorHandler.
    ''' </summary>
    Private mcolInstrumentType As Collection

    ''' <summary>
    ''' Passed as the class or table name to every tran call and used as the object name in error
    ''' reports.
    ''' </summary>
    Private Const msOBJECTNAME As String = "InstrumentType"

    '****************************************
    'Context
    '****************************************
    Public Property colInstrumentType() As Collection
        Get
            colInstrumentType = mcolInstrumentType
        End Get
        Set(ByVal value As Collection)
            mcolInstrumentType = value
        End Set
    End Property
    Public Property theTransferParameter() As TransferParameter
        Get
            theTransferParameter = moTransferParameter
        End Get
        Set(ByVal Value As TransferParameter)
            moTransferParameter = Value
        End Set
    End Property
    ''' <summary>
    ''' Lets callers write obj("key"). This is how pack and unPack reach the attributes of another
    ''' instance. Gets and sets are routed through getItem and letItem on this instance's
    ''' mcolAttributes.
    ''' </summary>
    Public Default Property item(ByVal sAttributeKey As String) As Object
        Get
            item = getItem(mcolAttributes, sAttributeKey)
        End Get
        Set(ByVal Value As Object)
            letItem(mcolAttributes, sAttributeKey, Value)
        End Set
    End Property

    '********************************************
    'Creates a row of data in the table
    '********************************************
    Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++
        On Error GoTo ErrorHandler
        Dim iBegTaxYear As Integer
        Dim oRandom As Random

        ' Maps the requested tax year to the beginning tax year that new rows are stored under. On
        ' failure the error comes back in lErrNo and sErrDescr, and create stays False.
        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then
            GoTo ExitHandler
        End If

        'all new versions are added in current BegTaxYear
        item("meffStatus") = "A"
        ' The far end date and end tax year mark this row as the open, current version.
        item("mendEffDate") = #12/31/9999#
        item("mbegTaxYear") = iBegTaxYear
        item("mendTaxYear") = 999999999

        'add the primary key
        oRandom = New System.Random
        ' Cleared so that the loop condition can tell a taken id (retry with lErrNo 0) from a
        ' lookup error (stop).
        lErrNo = 0
        Do
            ' Random.Next gives a non-negative Integer. For example, if the first draw matches an
            ' existing row, the count is 1, isIdAvailable returns False with lErrNo 0, and a new
            ' id is drawn.
            item("mInstrumentTypeId") = oRandom.Next
        Loop While Not isIdAvailable(lErrNo, sErrDescr) AndAlso lErrNo = 0
        ' A lookup error leaves create False and skips the insert.
        If lErrNo <> 0 Then GoTo ExitHandler

        'insert the row
        If Not moTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then GoTo ExitHandler

        ' Reached only after both the id search and the insert succeed.
        create = True

        GoTo ExitHandler
' validateError fills lErrNo and sErrDescr, then execution falls into ExitHandler with create
' still False.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
ExitHandler:
        oRandom = Nothing

    End Function
    '********************************************
    'end of create
    '********************************************

    '********************************************
    'validates row does not already exist in the table
    '********************************************
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++
        On Error GoTo ErrorHandler

        Dim sData(,) As String
        Dim lCount As Integer

        ' Starts False, so any early exit below reports the id as unavailable.
        isIdAvailable = False

        'set into read only mode
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function


        ' Counts stored rows that already carry the candidate id. The count comes back as text in
        ' sData(0, 0).
        If Not goTranConnect.tran.countIdByClassName(msOBJECTNAME, CType(Item("mInstrumentTypeId"), Integer), sData, lErrNo, sErrDescr) Then Exit Function

        lCount = CType(sData(0, 0), Integer)
        ' Only a count of exactly zero makes the id available.
        If lCount = 0 Then
            isIdAvailable = True
        End If

        ' When an error occurs this function leaves isIdAvailable False
        ' and the error code set.

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
    End Function
    '********************************************
    'end of isIdAvailable
    '********************************************

    '********************************************
    'sets row of data as retired or inactive
    '********************************************
    Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++

        On Error GoTo ErrorHandler
        Dim iBegTaxYear As Integer

        ' Any early Exit Function below returns False with the callee's error in lErrNo and
        ' sErrDescr.
        retire = False

        'obtain previous version id
        If Not goCalendar.obtainBegTaxYearUpdate(item("mbegTaxYear"), iTaxYear, iBegTaxYear, lErrNo, sErrDescr) _
        Then Exit Function

        ' checkForDirtyRead returns True both on a timestamp mismatch and on a failed lookup, so
        ' either case stops retire before any row is written.
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) Then Exit Function

        ' end effective date at t minus 1 second
        item("mendEffDate") = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, item("mbegEffDate"))

        ' Closes the current row. If the new beginning tax year is N, the old row's end tax year
        ' becomes N - 1, so the two versions' year ranges meet without overlapping. Its end date
        ' is one second before the new begin date.
        If Not moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, item("mInstrumentTypeId"), item("mbegTaxYear"), iBegTaxYear - 1, item("mbegEffDate"), item("mendEffDate"), lErrNo, sErrDescr, "TaxYear") Then Exit Function

        ' The same attribute set is then inserted as a new version: it starts at the new beginning
        ' tax year, has an open end date and has status "I". mendTaxYear keeps its loaded value.
        item("mbegTaxYear") = iBegTaxYear
        item("mendEffDate") = #12/31/9999#
        item("meffStatus") = "I"
        If Not moTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then Exit Function

        ' Both the close of the old row and the insert of the new one succeeded.
        retire = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
    End Function
    '********************************************
    'end of retire
    '********************************************

    '********************************************
    'Performs a check for a dirty read
    '********************************************
    Private Function checkForDirtyRead(ByRef iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++

        On Error GoTo ErrorHandler

        Dim sData(,) As String
        Dim iBegYear As Integer

        ' Starts True so that any early exit counts as dirty, and callers abort instead of
        ' writing.
        checkForDirtyRead = True

        ' Converts the tax year into the effective tax year used to find the stored row's
        ' timestamp.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iBegYear, lErrNo, sErrDescr) Then Exit Function

        If Not moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, item("mInstrumentTypeId"), iBegYear, sData, lErrNo, sErrDescr) Then Exit Function
        ' The saved value is the timestamp from when the object was loaded. Any difference means
        ' the stored row was written after that, so the change is refused.
        If mdtSaveChangeTimeStamp <> CType(sData(0, 0), Date) Then
            checkForDirtyRead = True
            ' This fixed code and message are returned to the caller, which aborts the update or
            ' retire.
            lErrNo = -100000
            sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
        Else
            ' False is the only result that lets update or retire go on.
            checkForDirtyRead = False
        End If

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)

    End Function
    '********************************************
    'end of checkForDirtyRead
    '********************************************

    '********************************************
    'packs data from the object into a string array
    '********************************************
    Public Function pack(ByRef oInstrumentType As InstrumentType, ByRef sData(,) As String, ByVal Index As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++
        On Error GoTo ErrorHandler
        ' Stays False if an error occurs, for example when a key lookup or array assignment
        ' raises.
        pack = False

        Dim oIT As InstrumentType

        ' ReDim Preserve grows the array to Index + 1 columns when needed. Only column Index is
        ' filled, and earlier columns are kept.
        If sData Is Nothing OrElse UBound(sData, 2) < Index Then ReDim Preserve sData(18, Index)

        ' Each value is read by key through the default property of the passed object, not from
        ' this instance.
        oIT = oInstrumentType

        ' Layout, one column per object: row 0 is the id, 1 the description, 2-5 tax years and
        ' effective dates, 6-13 flags and display order, 14 status, 15 user, 16 timestamp, 17
        ' transfer parameter id, 18 exempt.
        sData(0, Index) = oIT("mInstrumentTypeId")
        ' Each value goes to a fixed row, so the order of these assignments does not matter.
        ' unPack reads back from the same row numbers.
        sData(2, Index) = oIT("mbegTaxYear")
        sData(3, Index) = oIT("mendTaxYear")
        sData(4, Index) = oIT("mbegEffDate")
        sData(5, Index) = oIT("mendEffDate")

        sData(1, Index) = oIT("mDescription")
        sData(6, Index) = oIT("mUseConveyNo")
        sData(7, Index) = oIT("mUseDeedNo")
        sData(8, Index) = oIT("mSubToConveyFee")
        sData(9, Index) = oIT("mSubToTransFee")
        sData(10, Index) = oIT("mSubToPermFee")
        sData(11, Index) = oIT("mDefaultValidSale")
        sData(12, Index) = oIT("mPrintForm")
        sData(13, Index) = oIT("mDisplayOrder")

        ' Row 15 holds the user and row 14 the status. unPack uses the same pairing.
        sData(15, Index) = oIT("muserId")
        sData(14, Index) = oIT("meffStatus")
        sData(16, Index) = oIT("mchangeTimeStamp")
        sData(17, Index) = oIT("mTransParamId")
        sData(18, Index) = oIT("mexempt")
        
        ' True means all 19 rows of column Index were written.
        pack = True

        oIT = Nothing

        Exit Function
ErrorHandler:
        ' validateError records the failure. pack returns False, and rows already written stay in
        ' sData.
        validateError(moErrorHandler, lErrNo, sErrDescr, "Pack", msOBJECTNAME)
    End Function
    '********************************************
    'end of pack
    '********************************************

    '********************************************
    'main logic for the persistence of the object
    '********************************************
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++
        On Error GoTo ErrorHandler

        ' Returns True both after a write and when the flags call for no write.
        persist = False
        'Copy of attributes for possible use in undeleting
        mbSaveIsNew = item("misNew")
        ' These copies are taken before the branches below overwrite the timestamp and begin date.
        mbSaveIsDeleted = item("misDeleted")
        mbSaveHasChanged = item("mhasChanged")
        ' Must be captured here, before the branches overwrite mchangeTimeStamp with dtEffDate.
        ' Otherwise checkForDirtyRead would compare against the new value.
        mdtSaveChangeTimeStamp = item("mchangeTimeStamp")
        mdtSaveBegEffDate = item("mbegEffDate")

        ' Stops with the calendar error before any attribute is changed or the connection is
        ' stored.
        If Not goCalendar.findTaxYear(iTaxYear, lErrNo, sErrDescr) Then Exit Function

        ' create, update and retire reach the database only through this stored connection.
        moTranConnect = oTranConnect

        'Delete
        If item("misDeleted") And Not item("misNew") Then
            ' Branches: deleted and not new calls retire, not new and changed calls update, new
            ' and not deleted calls create. New and deleted, or old and unchanged, writes nothing.
            ' Each writing branch stamps the begin date and change timestamp with the same
            ' dtEffDate.
            item("mbegEffDate") = dtEffDate
            item("mchangeTimeStamp") = dtEffDate
            item("muserId") = sUserId
            If Not retire(iTaxYear, lErrNo, sErrDescr) Then Exit Function

            'Update
        ElseIf Not item("misNew") And item("mhasChanged") Then
            ' Same stamping as the delete branch, so the new version's begin date and timestamp
            ' match.
            item("mbegEffDate") = dtEffDate
            item("mchangeTimeStamp") = dtEffDate
            item("muserId") = sUserId
            If Not update(iTaxYear, lErrNo, sErrDescr) Then Exit Function

            'Insert
        ElseIf item("misNew") And Not item("misDeleted") Then
            ' The new row starts at dtEffDate, and create sets its end date and tax years.
            item("mbegEffDate") = dtEffDate
            item("mchangeTimeStamp") = dtEffDate
            item("muserId") = sUserId
            If Not create(iTaxYear, lErrNo, sErrDescr) Then Exit Function
        End If

        ' Cleared only after a successful write or a no-op, so a failed persist keeps the flags
        ' for a retry. misDeleted is not reset here.
        item("misNew") = False
        item("mhasChanged") = False

        persist = True

        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
    End Function
    '********************************************
    'end of persist
    '********************************************

    '********************************************
    'retrieves rows of data from the table
    '********************************************
    Public Function getInfoByTransferParameterID(ByRef oTransferParameter As TransferParameter, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++
        On Error GoTo ErrorHandler

        Dim oInstrumentType As InstrumentType
        Dim iEndYear As Integer
        Dim iBegYear As Integer
        Dim sData(,) As String

        ' Any early exit below returns False.
        getInfoByTransferParameterID = False

        ' The effective tax year found here is the year used in the row query.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEndYear, lErrNo, sErrDescr) Then Exit Function

        ' Filters by the transfer parameter id read from the passed parent object.
        If goTranConnect.tran.getAllInstrumentTypeByTransferParameterId(iEndYear, oTransferParameter("mTransParamID"), sData, lErrNo, sErrDescr) Then

            'checking if there are entries in sData
            If myUBound(sData, 2) <> -1 Then

                ' iBegYear is used here as the column index into sData, not as a year. Each column
                ' is one instrument type row.
                For iBegYear = LBound(sData, 2) To UBound(sData, 2)
                    oInstrumentType = New InstrumentType
                    ' Every child shares the same parent TransferParameter object.
                    oInstrumentType.theTransferParameter = oTransferParameter
                    ' A column that fails to unpack is skipped, and the loop goes on with the next
                    ' one.
                    If unPack(oInstrumentType, sData, iBegYear, lErrNo, sErrDescr) Then
                        ' Keyed by id. A duplicate id raises an error, which goes to ErrorHandler
                        ' and returns False, and children added before it stay in the collection.
                        mcolInstrumentType.Add(oInstrumentType, oInstrumentType("mInstrumentTypeId"))
                    End If
                    oInstrumentType = Nothing
                Next iBegYear

            Else
                'No rows to return
            End If
        Else
            'No rows to return (non-fatal condition)
        End If
      
        ' Reached whether rows were loaded, none were found, or the query returned False.
        getInfoByTransferParameterID = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByTransferParameterId", msOBJECTNAME)
    End Function
    '********************************************
    'end of getInfoByTransferParameterId
    '********************************************


    Public Function getInstrumentTypes(ByVal iTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByRef bFillCollection As Boolean = False) As Boolean
        '+++ VB/Rig Skip +++
        On Error GoTo ErrorHandler

        Dim oInstrumentType As InstrumentType
        Dim iEndYear As Integer
        Dim iBegYear As Integer

        ' Any early exit below returns False.
        getInstrumentTypes = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEndYear, lErrNo, sErrDescr) Then Exit Function

        ' sData is passed back to the caller in every case. It is unpacked into the collection
        ' only when bFillCollection is True.
        If goTranConnect.tran.getAllInstrumentTypes(iEndYear, sData, lErrNo, sErrDescr) Then
            If bFillCollection Then

                'checking if there are entries in sData
                If myUBound(sData, 2) <> -1 Then

                    ' Same loop as in getInfoByTransferParameterID, but the children get no parent
                    ' TransferParameter.
                    For iBegYear = LBound(sData, 2) To UBound(sData, 2)
                        oInstrumentType = New InstrumentType
                        If unPack(oInstrumentType, sData, iBegYear, lErrNo, sErrDescr) Then
                            mcolInstrumentType.Add(oInstrumentType, oInstrumentType("mInstrumentTypeId"))
                        End If
                        oInstrumentType = Nothing
                    Next iBegYear

                Else
                    'No rows to return
                End If
            End If
        ElseIf lErrNo <> 0 Then
            ' A False result with an error code is fatal. A False result with lErrNo 0 is treated
            ' as an empty result and returns True.
            Exit Function
            'No rows to return
        End If

        ' True covers both a filled result and an empty one.
        getInstrumentTypes = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInstrumentTypes", msOBJECTNAME)
    End Function
    '********************************************
    'end of getAllInstrumentTypes
    '********************************************

    '********************************************
    'unpacks data from a string array to collection
    '********************************************
    Public Function unPack(ByRef oInstrumentType As InstrumentType, ByRef sData(,) As String, ByVal Index As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++
        On Error GoTo ErrorHandler
        ' Stays False if any index or conversion error occurs.
        unPack = False

        Dim oIT As InstrumentType

        ' The values are written into the passed object's attributes, not into this instance's.
        oIT = oInstrumentType

        ' Reverses pack using the same row layout, so a column packed by pack unpacks back to the
        ' same keys.
        oIT("mInstrumentTypeId") = sData(0, Index)

        oIT("mDescription") = sData(1, Index)

        oIT("mbegTaxYear") = sData(2, Index)
        oIT("mendTaxYear") = sData(3, Index)
        oIT("mbegEffDate") = sData(4, Index)
        oIT("mendEffDate") = sData(5, Index)

        oIT("mDescription") = sData(1, Index)

        oIT("mUseConveyNo") = sData(6, Index)
        oIT("mUseDeedNo") = sData(7, Index)
        oIT("mSubToConveyFee") = sData(8, Index)
        oIT("mSubToTransFee") = sData(9, Index)
        oIT("mSubToPermFee") = sData(10, Index)
        oIT("mDefaultValidSale") = sData(11, Index)
        oIT("mPrintForm") = sData(12, Index)
        oIT("mDisplayOrder") = sData(13, Index)

        ' Row 15 is the user and row 14 the status, the same pairing pack uses.
        oIT("muserId") = sData(15, Index)
        oIT("meffStatus") = sData(14, Index)
        oIT("mchangeTimeStamp") = sData(16, Index)
        oIT("mTransParamId") = sData(17, Index)
        oIT("mexempt") = sData(18, Index)

        ' True means every key was assigned from column Index.
        unPack = True

        oIT = Nothing

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
    End Function
    '********************************************
    'end of unpack
    '********************************************

    '********************************************
    'inserts a row into the table with new values
    '********************************************
    Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++ VB/Rig Skip +++

        On Error GoTo ErrorHandler
        Dim iBegTaxYear As Integer
        Dim dtEndEffDate As Date

        ' Any early exit below returns False.
        update = False

        'obtain previous version id
        If Not goCalendar.obtainBegTaxYearUpdate(item("mbegTaxYear"), iTaxYear, iBegTaxYear, lErrNo, sErrDescr) _
        Then Exit Function

        ' A True result, whether from a mismatch or a lookup failure, aborts update before any
        ' write.
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) Then Exit Function

        ' end effective date at t minus 1 second
        dtEndEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, item("mbegEffDate"))

        'Update old Most-Recent row with the end tax year for Id+BegTaxYear
        If Not moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, item("mInstrumentTypeId"), item("mbegTaxYear"), iBegTaxYear - 1, item("mbegEffDate"), dtEndEffDate, lErrNo, sErrDescr, "TaxYear") Then Exit Function

        ' The new version starts at the new beginning tax year with status "A". Unlike retire,
        ' mendEffDate and mendTaxYear keep the values loaded from the current row.
        item("mbegTaxYear") = iBegTaxYear
        item("meffStatus") = "A"

        'Insert new row
        If Not moTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then Exit Function

        ' Both the close of the old row and the insert of the new one succeeded.
        update = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
    End Function
    '********************************************
    'end of update
    '********************************************

    '********************************************
    'adds attributes to the collection
    '********************************************
    Private Sub initAttributes()
        'Add attributes to attribute Collection
        mlInstrumentTypeId = New MAttribute
        ' Each MAttribute is created fresh per instance, so two InstrumentType objects never share
        ' attribute values.
        mlBegTaxYear = New MAttribute
        mlEndTaxYear = New MAttribute
        mdtBegEffDate = New MAttribute
        mdtEndEffDAte = New MAttribute

        msDescription = New MAttribute

        miUseConveyanceNumber = New MAttribute
        miUseDeedExemptNumber = New MAttribute

        miSubjectToConveyanceFee = New MAttribute
        miSubjectToTranferFee = New MAttribute
        miSubjectToPermissiveFee = New MAttribute

        miDefaultValidSale = New MAttribute
        miPrintForm = New MAttribute
        miDisplayOrder = New MAttribute
        miExempt = New MAttribute

        msUserId = New MAttribute
        msEffStatus = New MAttribute
        mdtChangeTimeStamp = New MAttribute

        mlTransferParameterId = New MAttribute

        mbHasChanged = New MAttribute
        mbIsNew = New MAttribute
        mbIsDeleted = New MAttribute
        mbIsLoaded = New MAttribute

        'Create Empty Collection
        mcolAttributes = New Collection

        'add attributes to collection
        addAttribute(mlInstrumentTypeId, "mInstrumentTypeId", 3, True, mcolAttributes)

        ' These key strings must match the literal keys used by pack, unPack, persist and the CRUD
        ' methods, because every access goes through them.
        addAttribute(mlBegTaxYear, "mbegTaxYear", 3, True, mcolAttributes)
        addAttribute(mlEndTaxYear, "mendTaxYear", 3, True, mcolAttributes)
        addAttribute(mdtBegEffDate, "mbegEffDate", 7, True, mcolAttributes)
        addAttribute(mdtEndEffDAte, "mendEffDate", 7, True, mcolAttributes)

        addAttribute(msDescription, "mDescription", 8, True, mcolAttributes)

        addAttribute(miUseConveyanceNumber, "mUseConveyNo", 2, True, mcolAttributes)
        addAttribute(miUseDeedExemptNumber, "mUseDeedNo", 2, True, mcolAttributes)

        addAttribute(miSubjectToConveyanceFee, "mSubToConveyFee", 2, True, mcolAttributes)
        addAttribute(miSubjectToTranferFee, "mSubToTransFee", 2, True, mcolAttributes)
        addAttribute(miSubjectToPermissiveFee, "mSubToPermFee", 2, True, mcolAttributes)

        addAttribute(miDefaultValidSale, "mDefaultValidSale", 2, True, mcolAttributes)
        addAttribute(miPrintForm, "mPrintForm", 2, True, mcolAttributes)
        addAttribute(miDisplayOrder, "mDisplayOrder", 2, True, mcolAttributes)
        addAttribute(miExempt, "mexempt", 2, True, mcolAttributes)

        addAttribute(msUserId, "muserId", 8, True, mcolAttributes)
        addAttribute(msEffStatus, "meffStatus", 8, True, mcolAttributes)
        addAttribute(mdtChangeTimeStamp, "mchangeTimeStamp", 7, True, mcolAttributes)
        addAttribute(mlTransferParameterId, "mTransParamId", 3, True, mcolAttributes)

        ' The flag attributes pass False as the fourth argument, where every column attribute
        ' passes True.
        addAttribute(mbHasChanged, "mhasChanged", 11, False, mcolAttributes)
        addAttribute(mbIsNew, "misNew", 11, False, mcolAttributes)
        addAttribute(mbIsDeleted, "misDeleted", 11, False, mcolAttributes)
        addAttribute(mbIsLoaded, "misLoaded", 11, False, mcolAttributes)

    End Sub
    '********************************************
    'end of initAttributes
    '********************************************

    '********************************************
    'class instantiation
    '********************************************
    Public Sub New()
        MyBase.New()
        ' Must run before any item access, because the default property reads mcolAttributes.
        initAttributes()

        'object declarations
        moTransferParameter = New TransferParameter
        ' Created empty here so that the loaders can add to it without a null check.
        mcolInstrumentType = New Collection
    End Sub
    '********************************************
    'end of Class_Initialize
    '********************************************

    '*************************************************************
    'Returns instrument type based on the instrument type id
    '*************************************************************
    Public Function getInstrumentTypeByInstrumentTypeID(ByRef iTaxYear As Integer, ByRef sInstrumentDescr As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Object
        '+++ VB/Rig Skip +++
        On Error GoTo ErrorHandler

        Dim sData(,) As String

        ' The declared return type is Object, but only True or False is assigned.
        getInstrumentTypeByInstrumentTypeID = False

        Dim iBegYear As Integer
        Dim iEndYear As Integer

        ' Converts the tax year into the effective year used in the lookup.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEndYear, lErrNo, sErrDescr) Then Exit Function
        'Using a function in transfer class return a string array of data
        If Not goTranConnect.tran.getInstrumentTypeByID(item("mInstrumentTypeId"), iEndYear, sData, lErrNo, sErrDescr) Then Exit Function

        ' The description comes from row 1 of the first returned column. mInstrumentTypeId must be
        ' set before the call, because the query uses it.
        sInstrumentDescr = sData(1, 0)

        getInstrumentTypeByInstrumentTypeID = True

        Exit Function

ErrorHandler:
        ' validateError fills lErrNo and sErrDescr, and the function returns False.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInstrumentTypeByInstrumentTypeID", msOBJECTNAME)
    End Function
    '********************************************
    'end of getInstrumentTypeByinstrumentTypeID
    '********************************************

End Class
'************************************************
'end of class InstrumentType - InstrumentType.cls
'************************************************

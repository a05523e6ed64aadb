Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR


' A repeat of TR.col (006 col.vb), which is the copy built.
#If False Then
''' <summary>
''' Name-keyed collection. Setting a key that is not present adds it, while the integer indexer
''' works only on positions that already exist.
''' </summary>
Public Class col
    Inherits System.Collections.Specialized.NameObjectCollectionBase


    Default Public Property item(ByVal key As String) As Object
        Get
            item = MyBase.BaseGet(key)
        End Get
        Set(ByVal Value As Object)
            MyBase.BaseSet(key, Value)
        End Set
    End Property

    Default Public Property item(ByVal key As Integer) As Object
        Get
            item = MyBase.BaseGet(key)
        End Get
        Set(ByVal Value As Object)
            MyBase.BaseSet(key, Value)
        End Set
    End Property
End Class
#End If
''' <summary>
''' Business object for one conveyance fee row. Its attributes live in mcolAttributes and are
''' reached through item by the names registered in initAttributes. The same class also acts as
''' the list holder, collecting fee objects in colConveyanceFee.
''' </summary>
<ProgId("ConveyanceFee_NET.ConveyanceFee")> Public Class ConveyanceFee

    'Name:  ConveyanceFee
    'Type:  Class Module
    'Function:  Encapsulate all objects and methods that provide a way for other objects to access and manipulate the Conveyance Fee information.

#Region " Private Constants "

    Private Const msOBJECTNAME As String = "ConveyanceFee"

#End Region

#Region " Properties (note:  these instance variables must be named in accordance with the Columns(Attributes) within the associated database table  "

#Region "Properties"
    Private mConveyanceFeeID As MAttribute

    Private mbegTaxYear As MAttribute
    Private mendTaxYear As MAttribute
    Private mbegEffDate As MAttribute
    Private mendEffDate As MAttribute
    Private mminAmount As MAttribute
    Private mmaxAmount As MAttribute
    Private mpercent As MAttribute
    Private mfixedAmount As MAttribute
    Private muserId As MAttribute
    Private mchangeTimeStamp As MAttribute
    Private meffStatus As MAttribute
    Private mtransferParameterID As MAttribute

    'Need a child TransferParameter object
    Private mtheTransferParameter As New TransferParameter

    'Need a collection object of ConveyanceFee here
    Private mcolConveyanceFee As New Collection


#End Region

#Region "Transient attributes (attributes needed for the UI but not persisted)"
    Private mbHasChanged As MAttribute
    Private mbIsNew As MAttribute
    Private mbIsDeleted As MAttribute
#End Region

#Region "Private Access"

    Private moErrorHandler As ErrorHandler
    Private mcolAttributes As Collection

#End Region

#Region "Public Access"

    Public Property colConveyanceFee() As Collection
        Get
            colConveyanceFee = mcolConveyanceFee
        End Get
        Set(ByVal Value As Collection)
            mcolConveyanceFee = Value
        End Set
    End Property

    Public Property theTransferParameter() As TransferParameter
        Get
            theTransferParameter = mtheTransferParameter
        End Get
        Set(ByVal Value As TransferParameter)
            mtheTransferParameter = Value
        End Set
    End Property

    ''' <summary>
    ''' Keys are the names passed to addAttribute, not the field names. For example, the parent
    ''' id is "mTransParamID" and the fixed amount is "mFixedAmount".
    ''' </summary>
    Default Public Property item(ByVal sAttributeKey As String) As Object
        Get
            item = getItem(mcolAttributes, sAttributeKey)
        End Get

        Set(ByVal Value As Object)
            letItem(mcolAttributes, sAttributeKey, Value)
        End Set

    End Property
#End Region

#End Region

#Region " Instance access (can be accessed by procedures within this object) "

    Private moTranConnect As TranConnect

#End Region

#Region " Save Variables "
    ''' <summary>
    ''' These hold the values read at the start of persist. update and checkForDirtyRead need
    ''' the begin date and change timestamp as they were before persist overwrote them.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    Private mlSaveBegTaxYear As Integer
#End Region

#Region " Methods "

#Region " clone "
    ''' <summary>
    ''' Copies every persisted column except mTransParamID. The copy keeps misNew = True from
    ''' its constructor and shares the same TransferParameter reference.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As ConveyanceFee

        'Name:  clone
        'Type:  Method
        'Function:  Clone itself

        On Error GoTo ErrorHandler

        Dim oConveyanceFee As New ConveyanceFee

        clone = Nothing

        With oConveyanceFee
            .item("mConveyanceFeeID") = item("mConveyanceFeeID")
            .item("mbegTaxYear") = item("mbegTaxYear")
            .item("mendTaxYear") = item("mendTaxYear")
            .item("mbegEffDate") = item("mbegEffDate")
            .item("mendEffDate") = item("mendEffDate")
            .item("mminAmount") = item("mminAmount")
            .item("mmaxAmount") = item("mmaxAmount")
            .item("mpercent") = item("mpercent")
            .item("mFixedAmount") = item("mFixedAmount")
            .item("muserId") = item("muserId")
            .item("mchangeTimeStamp") = item("mchangeTimeStamp")
            .item("meffStatus") = item("meffStatus")
            .theTransferParameter = mtheTransferParameter
        End With

        Return oConveyanceFee
        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
        Exit Function

    End Function
#End Region

#Region " create "
    ''' <summary>
    ''' Inserts a new open-ended row. The begin tax year comes from the calendar for iTaxYear,
    ''' and the far end date and end tax year keep the row open until a later update closes it.
    ''' </summary>
    Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Name:  create
        'Type:  Method
        'Function:  insert one row into table, with a given id and parent-id
        'Date:  2001/03/02

        On Error GoTo ErrorHandler

        Dim rng As Random

        Dim lBegTaxYear As Integer

        If goCalendar.obtainBegTaxYearCreate(iTaxYear, lBegTaxYear, lErrNo, sErrDescr) = False Then GoTo rtn

        item("meffStatus") = "A"
        item("mendEffDate") = #12/31/9999#
        item("mbegTaxYear") = lBegTaxYear
        item("mendTaxYear") = 999999999

        'get a unique Conveyance Fee id
        rng = New Random
        ' Random.Next returns a non-negative Int32, and the loop retries until the database
        ' reports the id unused. isIdAvailable starts as True, so a failed lookup also ends
        ' the loop. The lErrNo check below tells that case apart from a free id.
        Do
            item("mConveyanceFeeID") = rng.Next()
        Loop Until isIdAvailable(lErrNo, sErrDescr) = True
        If lErrNo <> 0 Then GoTo rtn

        If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) = False Then GoTo rtn

        create = True

        GoTo rtn

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)

rtn:
        rng = Nothing


    End Function
#End Region

#Region " getInfo "
    ''' <summary>
    ''' Appends to mcolConveyanceFee without clearing it, so calling this twice on one object
    ''' adds the rows again. Each row is keyed by its fee id, and a duplicate id raises a
    ''' Collection error that goes to the handler.
    ''' </summary>
    Public Function getInfoByTransferParameterID(ByRef oTransferParameter As TransferParameter, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Name:  getInfo
        'Type:  Method
        'Function:  Get one row from database

        'Date:  2001/03/20
        'The strategies used here:
        '   It obtains ALL records of a given Conveyance Fee by transfer parameter ID first.
        '   Secondly, calculate the number of records obtained as Integer
        '   Since the data is returned as two dimensional array, the Integer here is actually the upper bound
        '   of the second dimension array

        'NOTE: this is actually two layers loops: The first layer loop returns only attributes values
        '   then a soon as we call unPack function then it becomes a nested loop

        On Error GoTo ErrorHandler

        Dim iIndex As Integer
        Dim iLen As Integer

        Dim sData(,) As String

        Dim oConveyanceFee As ConveyanceFee

        Dim iEffTaxYear As Integer


        getInfoByTransferParameterID = False

        If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        If goTranConnect.tran.getAllConveyanceFeeByTransferParameterID(iEffTaxYear, oTransferParameter.item("mTransParamID"), sData, lErrNo, sErrDescr) = True Then

            iLen = myUBound(sData, 2)
            ' -1 from myUBound is treated as "no rows", so the loop is skipped.
            If iLen <> -1 Then
                For iIndex = LBound(sData, 2) To UBound(sData, 2)
                    oConveyanceFee = New ConveyanceFee
                    oConveyanceFee.theTransferParameter = oTransferParameter
                    ' A row that fails to unpack is left out of the collection; it is not
                    ' reported as a failure.
                    If unPack(oConveyanceFee, sData, iIndex, lErrNo, sErrDescr) = True Then
                        mcolConveyanceFee.Add(oConveyanceFee, oConveyanceFee.item("mConveyanceFeeID"))
                    End If
                    oConveyanceFee = Nothing
                Next iIndex
            End If
        ElseIf lErrNo <> 0 Then
            Exit Function
        End If
        Return True
        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function

    End Function
#End Region

#Region " retire "
    ''' <summary>
    ''' Closes the current row and inserts an inactive copy. The order matters: the end-date
    ''' update must run while mbegTaxYear still holds the old begin year, because that value
    ''' identifies the row to close.
    ''' </summary>
    Public Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Name:  retire
        'Type:  Method
        'Function:  retire a row


        On Error GoTo ErrorHandler

        Dim lEffTaxYear As Integer

        retire = False

        'This routine requires a proper context--a begin tax year.
        If goCalendar.obtainBegTaxYearUpdate(item("mbegTaxYear"), iTaxYear, lEffTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        mdtSaveChangeTimeStamp = item("mchangeTimeStamp")
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) = True Then Exit Function

        ' The old row ends one second before the new begin. A begin of 10:00:00 gives an end
        ' of 09:59:59.
        item("mendEffDate") = DateAdd(DateInterval.Second, -1, item("mbegEffDate"))


        ' The old row's tax-year range ends at lEffTaxYear - 1, so the inserted row starts at
        ' lEffTaxYear without overlap.
        If goTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, item("mConveyanceFeeID"), item("mbegTaxYear"), lEffTaxYear - 1, item("mbegEffDate"), item("mendEffDate"), lErrNo, sErrDescr, "TaxYear") = False Then Exit Function

        item("mbegTaxYear") = lEffTaxYear
        item("meffStatus") = "I"
        item("mendEffDate") = #12/31/9999#

        'Insert a copy of this object but set its effective status to "I"
        If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) = False Then Exit Function

        Return True
        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
        Exit Function

    End Function
#End Region

#Region " storeInfo "
    Public Function storeInfo(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Name:  storeInfo
        'Type:  Method
        'Function:  persist the currently set information back to database

        On Error GoTo ErrorHandler

        storeInfo = False

        Return True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "storeInfo", msOBJECTNAME)
        Exit Function

    End Function
#End Region

#Region " unPack "
    ''' <summary>
    ''' Column positions in sData follow the query result, not the attribute list order.
    ''' Position 9 is the parent id, and positions 10–12 are user id, status and timestamp.
    ''' </summary>
    Private Function unPack(ByRef oConveyanceFee As ConveyanceFee, ByRef sData(,) As String, ByRef lIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Name:  unPack
        'Type:  Method
        'Function: load attributes into object from two-dimension array that is obtained from calling getInfo

        On Error GoTo ErrorHandler

        With oConveyanceFee
            .item("mConveyanceFeeID") = sData(0, lIndex)
            .item("mbegTaxYear") = sData(1, lIndex)
            .item("mendTaxYear") = sData(2, lIndex)
            .item("mbegEffDate") = sData(3, lIndex)
            .item("mendEffDate") = sData(4, lIndex)
            .item("mminAmount") = sData(5, lIndex)
            .item("mmaxAmount") = sData(6, lIndex)
            .item("mpercent") = sData(7, lIndex)
            .item("mFixedAmount") = sData(8, lIndex)
            .item("muserId") = sData(10, lIndex)
            .item("meffStatus") = sData(11, lIndex)
            .item("mchangeTimeStamp") = sData(12, lIndex)
            ' Need to add the parent-id
            .item("mTransParamID") = sData(9, lIndex)
            ' Marks loaded rows as existing so persist sends them to update rather than
            ' create.
            .item("misNew") = False
        End With

        Return True

        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME)
        Exit Function

    End Function

#End Region

#Region "update"
    ''' <summary>
    ''' Closes the stored row and inserts the current values as a new row. The row to close is
    ''' matched by mdtSaveBegEffDate, the begin date saved before persist replaced
    ''' item("mbegEffDate").
    ''' </summary>
    Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        'Name:  update
        'Type:  Method
        'Function:  Need update user-id, begin-time-stamp, end-effective-date, beg-effective-date
        '           Besides the above four columns need to be updated, other columns (name, bc-status, pc-status)
        '               will be inserted as a new row with updated values

        'The Generic Routine:
        '   If dirty read then exit
        '   update End-Tran-Timestamp to Process-Tran-timestamp minus 1 second where End-Tran-Timestamp = 999999999 and Id = 909090
        '   Set Begin-Tran-Timestamp of current object to Process-Tran-timestamp
        '   Insert current object

        On Error GoTo ErrorHandler

        Dim lEffTaxYear As Integer
        Dim dtEndEffDate As Date

        update = False

        'This routine requires a proper context--a begin tax year.
        If goCalendar.obtainBegTaxYearUpdate(item("mbegTaxYear"), iTaxYear, lEffTaxYear, lErrNo, sErrDescr) = False Then Exit Function
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        ' Must run before any write. It compares against mdtSaveChangeTimeStamp, captured
        ' before persist set the new timestamp.
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) = True Then Exit Function

        dtEndEffDate = DateAdd(DateInterval.Second, -1, item("mbegEffDate"))

        If goTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, item("mConveyanceFeeID"), item("mbegTaxYear"), lEffTaxYear - 1, mdtSaveBegEffDate, dtEndEffDate, lErrNo, sErrDescr, "TaxYear") = True Then

            ' The new row starts at the effective tax year, right after the closed row's end
            ' of lEffTaxYear - 1.
            item("mbegTaxYear") = lEffTaxYear
            If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) = True Then Return True

        End If

        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
        Exit Function


    End Function


#End Region

#Region " persist "
    ''' <summary>
    ''' Chooses one action from the flags. A deleted existing row is closed and reinserted as
    ''' "I", and a changed existing row is closed and reinserted as "A". A new row that is not
    ''' deleted is created. A new row that is also deleted, or an existing row with no change,
    ''' writes nothing and still returns True.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtBegEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Name:  persist
        'Type:  Method

        On Error GoTo ErrorHandler

        persist = False

        'Save the current state in case we need to backout
        'these values

        'Save the current states of flags before starting the Begin Tran command

        mbSaveIsNew = item("misNew")
        ' These must be read before any item below is reassigned. Later steps compare against,
        ' or close rows by, these original values.
        mbSaveIsDeleted = item("misDeleted")
        mbSaveHasChanged = item("mhasChanged")
        mdtSaveChangeTimeStamp = item("mchangeTimeStamp")

        mdtSaveBegEffDate = item("mbegEffDate")
        mlSaveBegTaxYear = item("mbegTaxYear")


        'need to make sure tax year is within range before
        'enter this process
        If goCalendar.findTaxYear(iTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        If dtBegEffDate = Date.MinValue Then dtBegEffDate = goOSInfo.getCurrentTimeStamp(0, "")

        ' We are using a shared tran connect object
        goTranConnect = oTranConnect


        ' Deletion is checked first, so a row that is both changed and deleted is retired
        ' rather than updated.
        If item("misDeleted") And Not item("misNew") Then

            item("mbegEffDate") = dtBegEffDate
            item("mchangeTimeStamp") = dtBegEffDate
            item("muserId") = sUserId

            item("meffStatus") = "I"
            If update(iTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        ElseIf Not item("misNew") And item("mhasChanged") Then

            item("mbegEffDate") = dtBegEffDate
            item("mchangeTimeStamp") = dtBegEffDate
            item("muserId") = sUserId
            item("meffStatus") = "A"
            If update(iTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        ElseIf item("misNew") And Not item("misDeleted") Then
            item("mbegEffDate") = dtBegEffDate
            item("mchangeTimeStamp") = dtBegEffDate
            item("muserId") = sUserId

            If create(iTaxYear, lErrNo, sErrDescr) = False Then Exit Function
        End If

        Return True

        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        Exit Function

    End Function
#End Region

#Region " isIdAvailable "
    ''' <summary>
    ''' Checks the id currently in item("mConveyanceFeeID"), so create must set the candidate id
    ''' before calling this. sIdData(0, 0) holds the count of rows using that id.
    ''' </summary>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Name:  isIdAvailable
        'Type:  Method
        'Function:  This routine returns true only if the id is not used in database

        On Error GoTo ErrorHandler

        isIdAvailable = True

        Dim sIdData(,) As String

        Dim lCount As Integer

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        If goTranConnect.tran.countIdByClassName(msOBJECTNAME, item("mConveyanceFeeID"), sIdData, lErrNo, sErrDescr) = False Then Exit Function

        lCount = sIdData(0, 0)

        If lCount > 0 Then isIdAvailable = False

        Exit Function


ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)
        Exit Function

    End Function
#End Region

#Region " checkForDirtyRead "
    ''' <summary>
    ''' Returns True when the stored timestamp for this id and effective tax year differs from
    ''' the one read at load time. In that case it sets lErrNo to -100000. It also returns True when
    ''' the calendar or timestamp lookup fails.
    ''' </summary>
    Private Function checkForDirtyRead(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'Name:  checkForDirtyRead
        'Type:  Method
        'Function:  This routine returns true only if the record is modified by other users

        Dim iEffTaxYear As Integer
        Dim sData(,) As String

        On Error GoTo ErrorHandler

        checkForDirtyRead = True

        If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        If goTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, item("mConveyanceFeeID"), iEffTaxYear, sData, lErrNo, sErrDescr) = False Then Exit Function

        If mdtSaveChangeTimeStamp <> CDate(sData(0, 0)) Then
            checkForDirtyRead = True
            lErrNo = -100000
            sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
        Else
            checkForDirtyRead = False
        End If

        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)
        Exit Function

    End Function
#End Region

#End Region

#Region " Class events "

    Sub New()
        MyBase.New()
        initAttributes()
        ' A fresh object counts as new, so persist sends it to create unless it is loaded
        ' through unPack.
        item("misNew") = True
    End Sub

#End Region

#Region " initAttributes "
    ''' <summary>
    ''' Rebuilds every attribute and the collection, discarding any values already set. Columns
    ''' are registered with True and the UI-only flags with False.
    ''' </summary>
    Public Sub initAttributes()

        'Name:  initAttributes
        'Type:  Method

        mConveyanceFeeID = New MAttribute
        mbegTaxYear = New MAttribute
        mendTaxYear = New MAttribute
        mbegEffDate = New MAttribute
        mendEffDate = New MAttribute
        mminAmount = New MAttribute
        mmaxAmount = New MAttribute
        mpercent = New MAttribute
        mfixedAmount = New MAttribute
        muserId = New MAttribute
        mchangeTimeStamp = New MAttribute
        meffStatus = New MAttribute

        mbHasChanged = New MAttribute
        mbIsNew = New MAttribute
        mbIsDeleted = New MAttribute

        mtransferParameterID = New MAttribute


        mcolAttributes = New Collection

        ' These registered names are the keys used by item, clone and unPack, and they must
        ' match exactly.
        addAttribute(mConveyanceFeeID, "mConveyanceFeeID", DataTypeConstants.BigInt, True, mcolAttributes)
        addAttribute(mbegTaxYear, "mbegTaxYear", DataTypeConstants.BigInt, True, mcolAttributes)
        addAttribute(mendTaxYear, "mendTaxYear", DataTypeConstants.BigInt, True, mcolAttributes)
        addAttribute(mbegEffDate, "mbegEffDate", DataTypeConstants.EffDate, True, mcolAttributes)
        addAttribute(mendEffDate, "mendEffDate", DataTypeConstants.EffDate, True, mcolAttributes)
        addAttribute(mminAmount, "mminAmount", DataTypeConstants.BigInt, True, mcolAttributes)
        addAttribute(mmaxAmount, "mmaxAmount", DataTypeConstants.BigInt, True, mcolAttributes)
        addAttribute(mpercent, "mpercent", DataTypeConstants.Decimal, True, mcolAttributes)
        addAttribute(mfixedAmount, "mFixedAmount", DataTypeConstants.Decimal, True, mcolAttributes)
        addAttribute(muserId, "muserId", DataTypeConstants.Varchar, True, mcolAttributes)
        addAttribute(mchangeTimeStamp, "mchangeTimeStamp", DataTypeConstants.EffDate, True, mcolAttributes)
        addAttribute(meffStatus, "meffStatus", DataTypeConstants.Varchar, True, mcolAttributes)
        addAttribute(mtransferParameterID, "mTransParamID", DataTypeConstants.BigInt, True, mcolAttributes)

        addAttribute(mbHasChanged, "mhasChanged", DataTypeConstants.Bit, False, mcolAttributes)
        addAttribute(mbIsNew, "misNew", DataTypeConstants.Bit, False, mcolAttributes)
        addAttribute(mbIsDeleted, "misDeleted", DataTypeConstants.Bit, False, mcolAttributes)

    End Sub

#End Region

End Class

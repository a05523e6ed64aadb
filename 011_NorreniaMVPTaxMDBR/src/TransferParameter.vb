Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

<ProgId("TransferParameter_NET.TransferParameter")> _
Public Class TransferParameter

    Private Const msOBJECTNAME As String = "TransferParameter"


    ' ********************************************************************************************
    '   Generic Attributes - to store the column data
    ' ********************************************************************************************
    Private mTransParamID As MAttribute
    Private mBegTaxYear As MAttribute
    Private mEndTaxYear As MAttribute
    Private mBegEffDate As MAttribute
    Private mEndEffDate As MAttribute
    Private mAutoConveyNo As MAttribute
    Private mautoDeedNo As MAttribute
    Private mAllowMailAddrChg As MAttribute
    Private mallowTrfOnPending As MAttribute
    Private mallowMultOwnTxfr As MAttribute
    Private mautoInstNo As MAttribute
    Private muserID As MAttribute
    Private mchangeTimeStamp As MAttribute
    Private meffStatus As MAttribute
    Private mtransferFee As MAttribute
    Private museCashiering As MAttribute

    ' ********************************************************************************************
    '   Generic state attributes to determine the state of the object
    ' ********************************************************************************************
    Private mbhasChanged As MAttribute
    Private mbisNew As MAttribute
    Private mbisDeleted As MAttribute

    Private moErrorHandler As ErrorHandler
    Private miTaxYear As Integer
    Private mcolAttributes As Collection
    Private mtheInstrumentType As New Collection
    Private mtheConveyanceFee As New Collection
    Private mthePermissiveFee As New Collection
    Private mtheTransReconfigFlag As New Collection


    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    Private mlSaveBegTaxYear As Integer

    Public Property taxYear() As Integer
        Get
            taxYear = miTaxYear
        End Get
        Set(ByVal Value As Integer)
            miTaxYear = Value
        End Set
    End Property

    Public Property theInstrumentType() As Collection
        Get
            theInstrumentType = mtheInstrumentType
        End Get
        Set(ByVal Value As Collection)
            mtheInstrumentType = Value
        End Set
    End Property

    Public Property thePermissiveFee() As Collection
        Get
            thePermissiveFee = mthePermissiveFee
        End Get
        Set(ByVal Value As Collection)
            mthePermissiveFee = Value
        End Set
    End Property

    Public Property theConveyanceFee() As Collection
        Get
            theConveyanceFee = mtheConveyanceFee
        End Get
        Set(ByVal Value As Collection)
            mtheConveyanceFee = Value
        End Set
    End Property

    Public Property theTransReconfigFlag() As Collection
        Get
            theTransReconfigFlag = mtheTransReconfigFlag
        End Get
        Set(ByVal Value As Collection)
            mtheTransReconfigFlag = Value
        End Set
    End Property

    ' *********************************************************************************
    '  The default property assigned in the COM object special attrubutes
    '  NOTE - This property should only be used by the user interface tier
    ' **********************************************************************************
    Default Public Property item(ByVal sAttributeKey As String) As Object
        Get
            item = basItem.getItem(Me.mcolAttributes, sAttributeKey)
        End Get
        Set(ByVal Value As Object)
            basItem.letItem(Me.mcolAttributes, sAttributeKey, Value)
        End Set
    End Property

    ' ********************************************************************************************
    '   This sub is used to initialized the attributes
    '   when a user click the add button  on screen
    ' ********************************************************************************************
    Public Sub New()

        MyBase.New()
        initAttributes()

        ' A freshly constructed object counts as new, so persist creates it unless getInfo loads a
        ' stored row into it.
        Item("misNew") = True

    End Sub

    Public Sub initAttributes()

        ' *********************************************************************************
        '   Create all attributes and columns
        ' **********************************************************************************
        mTransParamID = New MAttribute
        mBegTaxYear = New MAttribute
        mEndTaxYear = New MAttribute
        mBegEffDate = New MAttribute
        mEndEffDate = New MAttribute
        mAutoConveyNo = New MAttribute
        mautoDeedNo = New MAttribute
        mAllowMailAddrChg = New MAttribute
        mautoInstNo = New MAttribute
        muserID = New MAttribute
        mchangeTimeStamp = New MAttribute
        meffStatus = New MAttribute
        mbhasChanged = New MAttribute
        mbisNew = New MAttribute
        mbisDeleted = New MAttribute
        mtransferFee = New MAttribute
        mallowMultOwnTxfr = New MAttribute
        mallowTrfOnPending = New MAttribute
        museCashiering = New MAttribute

        ' *********************************************************************************
        '  Initialize and LoadUp Collection of Attributes
        ' *********************************************************************************
        mcolAttributes = New Collection
        ' The registration key is the name used by item, unPack and persist. Renaming a key here
        ' breaks every lookup by that name.
        basItem.addAttribute(mTransParamID, "mTransParamID", 3, True, mcolAttributes)
        basItem.addAttribute(mBegTaxYear, "mbegTaxYear", 3, True, mcolAttributes)
        basItem.addAttribute(mEndTaxYear, "mendTaxYear", 3, True, mcolAttributes)
        basItem.addAttribute(mBegEffDate, "mbegEffDate", 7, True, mcolAttributes)
        basItem.addAttribute(mEndEffDate, "mendEffDate", 7, True, mcolAttributes)
        basItem.addAttribute(mAutoConveyNo, "mAutoConveyNo", 2, True, mcolAttributes)
        basItem.addAttribute(mautoDeedNo, "mautoDeedNo", 2, True, mcolAttributes)
        basItem.addAttribute(mAllowMailAddrChg, "mAllowMailAddrChg", 2, True, mcolAttributes)
        basItem.addAttribute(mautoInstNo, "mautoInstNo", 2, True, mcolAttributes)
        basItem.addAttribute(mtransferFee, "mtransferFee", 14, True, mcolAttributes)
        basItem.addAttribute(mallowMultOwnTxfr, "mallowMultOwnTxfr", 2, True, mcolAttributes)
        basItem.addAttribute(mallowTrfOnPending, "mallowTrfOnPending", 2, True, mcolAttributes)
        basItem.addAttribute(muserID, "muserId", 8, True, mcolAttributes)
        basItem.addAttribute(meffStatus, "meffStatus", 8, True, mcolAttributes)
        basItem.addAttribute(mchangeTimeStamp, "mchangeTimeStamp", 7, True, mcolAttributes)
        basItem.addAttribute(museCashiering, "museCashiering", 2, True, mcolAttributes)
        basItem.addAttribute(mbhasChanged, "mhasChanged", 11, False, mcolAttributes)
        basItem.addAttribute(mbisNew, "misNew", 11, False, mcolAttributes)
        basItem.addAttribute(mbisDeleted, "misDeleted", 11, False, mcolAttributes)

    End Sub

    ' ********************************************************************************************
    '   This function is used for to clone the business object, which starts to initialized the
    '   value of the known attributes to the form's control.
    ' ********************************************************************************************
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo hndlError

        clone = False

        clone = True

        Exit Function

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)

    End Function

    ' ********************************************************************************************
    '   This sub is used to create a new record, which...
    '   It will let the database to generate the business object's identifier(s).
    ' ********************************************************************************************
    Private Function create(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '* 1/23/06 iTaxYear changed from long to Integer
        Dim iNegativeTaxYear As Integer
        Dim oRan As Random

        On Error GoTo hndlError

        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iNegativeTaxYear, lErrNo, sErrDescr) Then
            GoTo hndlReturn
        End If

        'When it is new.. end Tax Year is 999999999
        Item("meffStatus") = "A"
        Item("mendEffDate") = #12/31/9999#
        ' The begin tax year comes from obtainBegTaxYearCreate, not directly from iTaxYear.
        Item("mbegTaxYear") = iNegativeTaxYear
        Item("mendTaxYear") = 999999999

        oRan = New Random

        ' The id is drawn at random and redrawn until no stored row has it. Random.Next returns a
        ' non-negative Integer, so ids are never negative.
        Do
            Item("mTransParamID") = oRan.Next
        Loop While Not isIdAvailable(lErrNo, sErrDescr)

        ' A lookup failure inside isIdAvailable also ends the loop above, so an error has to be
        ' checked for before inserting.
        If lErrNo <> 0 Then
            GoTo hndlReturn
        End If

        ' *********************************************************************************
        'Insert record into BD only after the id is generated uniquely.
        ' **********************************************************************************

        If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then
            create = True
        End If

        GoTo hndlReturn

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)

hndlReturn:
        oRan = Nothing

    End Function

    ' **********************************************************************************************
    '   This function is used to retrieve the information from the database and initialize the
    '   attributes of the Business Object.
    '   Note, the reset sub is internally called and all attributes will be reinitialize to
    '   the value from the database or their default values.
    '   <return value> - return true only when all attributes are successfully initialized.
    '   iTaxYear - the tax year requested to get the information for
    '   sData - a two dimensional array used to store the data returned by the call to the DB.
    '           The firt dimension represends the attributes for a tuple and the second dimension
    '           represents multiple tuples.
    '   iIndex - the index used to walk throught the multiple tuples in the array sData
    ' **********************************************************************************************
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim iIndex As Integer
        Dim sData(,) As String
        Dim iBegTaxYear As Integer

        On Error GoTo hndlError

        getInfo = False

        ' miTaxYear is kept so that unPack can load the child lists for the same year.
        miTaxYear = iTaxYear
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iBegTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If


        ' mbegTaxYear is set before the read because the read is passed the attribute collection.
        Item("mbegTaxYear") = iBegTaxYear

        If Not goTranConnect.tran.getTransferParameter(msOBJECTNAME, mcolAttributes, sData, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If unPack(Me, sData, iIndex, lErrNo, sErrDescr) Then
            getInfo = True
        End If

        Exit Function

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)

    End Function

    Public Function retire(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo hndlError

        retire = False

        'Initialize attributes to their necessary state.
        retire = True

        Exit Function

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)

    End Function

    Public Function storeInfo(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo hndlError

        storeInfo = False

        'Initialize attributes to their necessary state.
        storeInfo = True

        Exit Function

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "storeInfo", msOBJECTNAME)


    End Function

    Private Function unPack(ByRef oTransferParameter As TransferParameter, ByRef sData(,) As String, ByRef lIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim iTaxYear As Integer
        Dim oInstrumentType As InstrumentType
        Dim oConveyanceFee As ConveyanceFee
        Dim oPermissiveFee As PermissiveFee
        Dim oTransReconfigFlag As TransReconfigFlag

        On Error GoTo hndlError

        unPack = False
        oPermissiveFee = New PermissiveFee
        oConveyanceFee = New ConveyanceFee
        oInstrumentType = New InstrumentType
        oTransReconfigFlag = New TransReconfigFlag

        With oTransferParameter
            ' The column order in sData must match the order of the stored attributes. Only the
            ' first row, the second index 0, is read.
            .Item("mTransParamID") = sData(0, 0)
            .Item("mbegTaxYear") = sData(1, 0)
            .Item("mendTaxYear") = sData(2, 0)
            .Item("mbegEffDate") = sData(3, 0)
            .Item("mendEffDate") = sData(4, 0)
            .Item("mAutoConveyNo") = sData(5, 0)
            .Item("mautoDeedNo") = sData(6, 0)
            .Item("mAllowMailAddrChg") = sData(7, 0)
            .Item("mautoInstNo") = sData(8, 0)
            .Item("mtransferFee") = sData(9, 0)
            .Item("mallowMultOwnTxfr") = sData(10, 0)
            .Item("mallowTrfOnPending") = sData(11, 0)
            .Item("muserId") = sData(12, 0)
            .Item("meffStatus") = sData(13, 0)
            .Item("mchangeTimeStamp") = sData(14, 0)
            .Item("museCashiering") = sData(15, 0)
            ' Flagged as stored so that a later persist updates this row instead of creating a new
            ' one.
            .Item("misNew") = False


            'Retrieve Data
            iTaxYear = miTaxYear
            ' If a child load fails, the function returns False. Any child collections already
            ' replaced before the failure stay replaced.
            If Not oInstrumentType.getInfoByTransferParameterID(oTransferParameter, iTaxYear, lErrNo, sErrDescr) Then
                GoTo hndlReturn

            Else

                mtheInstrumentType = oInstrumentType.colInstrumentType

            End If

            If Not oConveyanceFee.getInfoByTransferParameterID(oTransferParameter, iTaxYear, lErrNo, sErrDescr) Then
                GoTo hndlReturn

            Else

                mtheConveyanceFee = oConveyanceFee.colConveyanceFee

            End If

            If Not oPermissiveFee.getInfoByTransferParameterID(oTransferParameter, iTaxYear, lErrNo, sErrDescr) Then
                GoTo hndlReturn

            Else

                mthePermissiveFee = oPermissiveFee.colPermissiveFees

            End If
            If Not oTransReconfigFlag.getInfoByTransferParameterID(oTransferParameter, iTaxYear, lErrNo, sErrDescr) Then
                GoTo hndlReturn

            Else

                mtheTransReconfigFlag = oTransReconfigFlag.colTransReconfigFlag

            End If

        End With


        unPack = True


        GoTo hndlReturn

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME)

hndlReturn:
        oInstrumentType = Nothing
        oConveyanceFee = Nothing
        oPermissiveFee = Nothing
        oTransReconfigFlag = Nothing

    End Function

    ' **********************************************************************************************
    '   This function is used to update the tax year based on the requested tax year(s).
    '   <return value> - return true only when the full intended updates were successfully done.
    '       If false, no updated happen at all.
    ' **********************************************************************************************
    Private Function update(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim iNewBegTaxYear As Integer
        Dim dEndEffDate As Date

        On Error GoTo hndlError

        update = False

        ' The new begin tax year is derived from the stored begin year and the requested year. If
        ' this fails, nothing is written.
        If Not goCalendar.obtainBegTaxYearUpdate(Item("mbegTaxYear"), _
                                                 iTaxYear, iNewBegTaxYear, _
                                                 lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' *********************************************************************************
        '   Only when the data object is selected in arrear mode,
        '   the dirty read conflict would need to be checked.
        ' **********************************************************************************
        goTranConnect.setContext(False, lErrNo, sErrDescr)
        ' True means either a concurrent edit or nothing. A failed lookup returns False and lets
        ' the update go ahead.
        If checkForDirtyRead(iTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' The old row ends one second before the new begin date, so the two rows never overlap in
        ' time. For example, a new begin of midnight gives an old end of 23:59:59 the day before.
        dEndEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, Item("mbegEffDate"))

        ' The current row is closed first and then the changed attributes are inserted as a new
        ' row. Its end tax year is the new begin year less one, so a new begin year of 5 ends the
        ' old row at 4. The insert happens only if the close succeeded.
        If goTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, Item("mTransParamID"), _
                                                (Item("mbegTaxYear")), _
                                           iNewBegTaxYear - 1, mdtSaveBegEffDate, dEndEffDate, _
                                                lErrNo, sErrDescr, "TaxYear") Then

            ' mbegTaxYear is overwritten only after the old row has been closed under its previous
            ' begin tax year.
            Item("mbegTaxYear") = iNewBegTaxYear
            If goTranConnect.tran.insert(msOBJECTNAME, mcolAttributes, lErrNo, sErrDescr) Then

                update = True
            End If
        End If

        Exit Function

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)

    End Function

    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtBegEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo hndlError

        persist = False

        ' *********************************************************
        mbSaveIsNew = Item("misNew")
        mbSaveIsDeleted = Item("misDeleted")
        mbSaveHasChanged = Item("mhasChanged")
        mdtSaveChangeTimeStamp = Item("mchangeTimeStamp")
        mdtSaveBegEffDate = Item("mbegEffDate")
        mlSaveBegTaxYear = Item("mbegTaxYear")
        ' *********************************************************

        If Not goCalendar.findTaxYear(iTaxYear, lErrNo, sErrDescr) Then
            GoTo hndlReturn
        End If

        If Not IsDate(dtBegEffDate) Then
            dtBegEffDate = goOSInfo.getCurrentTimeStamp
        End If


        ' create, update and the lookups they call use goTranConnect, so it has to be set before
        ' the branches below.
        goTranConnect = oTranConnect

        ' A stored row flagged deleted is closed and re-inserted with status I. A changed stored
        ' row is re-inserted with status A, and a new row is created. A row that is both new and
        ' deleted, or stored and unchanged, writes nothing and still returns True.
        If (Item("misDeleted") And Not Item("misNew")) Then

            Item("mbegEffDate") = dtBegEffDate
            Item("mchangeTimeStamp") = dtBegEffDate
            Item("muserId") = sUserId
            Item("meffStatus") = "I"

            If Not update(iTaxYear, lErrNo, sErrDescr) Then
                GoTo hndlReturn
            End If

        ElseIf (Not Item("misNew") And Item("mhasChanged")) Then

            Item("mbegEffDate") = dtBegEffDate
            Item("mchangeTimeStamp") = dtBegEffDate
            Item("muserId") = sUserId
            Item("meffStatus") = "A"

            If Not update(iTaxYear, lErrNo, sErrDescr) Then
                GoTo hndlReturn
            End If

        ElseIf (Item("misNew") And Not Item("misDeleted")) Then

            Item("mbegEffDate") = dtBegEffDate
            Item("mchangeTimeStamp") = dtBegEffDate
            Item("muserId") = sUserId

            If Not create(iTaxYear, lErrNo, sErrDescr) Then
                GoTo hndlReturn
            End If

        End If

        persist = True

        Exit Function

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
hndlReturn:

        '*********************************************************************************************
    End Function

    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim iCount As Integer
        Dim sResults(,) As String

        On Error GoTo hndlError

        ' This starts as True so that any failure ends the retry loop in create. create then tells
        ' a failure from a free id by checking lErrNo.
        isIdAvailable = True

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goTranConnect.tran.countIdByClassName(msOBJECTNAME, Item("mTransParamID"), _
                                sResults, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' A count that is not positive, including an unexpected negative value, is treated as a
        ' free id.
        iCount = sResults(0, 0)

        '******************************************************************
        ' If the count returned contains something not possible (ex. -1),
        '   call the special error handle function routine to catch this
        '   error and raise it back to user.
        ' This error indicates some error from the DB level (ex. Bad SQL)
        ' If the count is 0, the generated new id is not taking
        '   by anyone else.
        ' If the count is other positive number, the generated new id is
        '   already taking by antoher record, which means it is a duplicate
        '   id number, in this case, we would like to try to generate
        '   another id and try it again
        ' *****************************************************************
        If iCount > 0 Then
            isIdAvailable = False
            Exit Function
        End If

        Exit Function

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)


    End Function

    ' **********************************************************************************************
    '   This function is used to check for dirty read in the given tax year(s).
    '   <return value> - return true only when the change time stamp for the data record
    '                          of the given tax year is the last change record and not
    '                          matching with the current money object
    '                          (This means the change has already happened since the cur date is
    '                               read and not update at the user interface.)
    ' **********************************************************************************************
    Private Function checkForDirtyRead(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim iEffTaxYear As Integer
        Dim sResults(,) As String

        On Error GoTo hndlError

        checkForDirtyRead = True

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' The timestamp is looked up for the effective tax year, not for the requested one.
        If Not goTranConnect.tran.getTimeStampByClassName _
                                (msOBJECTNAME, Item("mTransParamID"), _
                                    iEffTaxYear, sResults, lErrNo, sErrDescr) Then



            Exit Function
        End If


        ' A conflict exists when the latest stored timestamp for the effective tax year differs
        ' from the one read with this object. A True result stops update before anything is
        ' written.
        If mdtSaveChangeTimeStamp <> sResults(0, 0) Then
            checkForDirtyRead = True
            '****************************************************************
            ' Creates a new error number and sends error back to user to inform
            '  that the dirty read has happened.
            ' Then the top tier will resynch the user data to the db data
            ' *****************************************************************
            lErrNo = -100000
            sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
            Exit Function
        End If

        checkForDirtyRead = False
        Exit Function


hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "checkForDirtyRead", msOBJECTNAME)

    End Function

    Public Function determineConveyanceFee(ByVal vSalesAmount As Object, _
                                           ByRef vFeeAmount As Object, _
                                           Optional ByRef cOtherFeeAmounts As Decimal = 0, _
                                           Optional ByRef lErrNo As Integer = 0, _
                                           Optional ByRef sErrDescr As String = "") As Boolean

        Dim bFound As Boolean

        On Error GoTo hndlError

        determineConveyanceFee = False

        Dim oConveyanceFee As ConveyanceFee

        ' Fees come only from the bands loaded by getInfo or assigned through theConveyanceFee.
        ' With an empty collection, no band is found.
        For Each oConveyanceFee In mtheConveyanceFee
            With oConveyanceFee
                ' The first band in collection order whose inclusive range holds the sale amount
                ' wins. A value equal to the shared bound of two bands goes to the earlier band.
                If (vSalesAmount >= .Item("mminAmount") And vSalesAmount <= .Item("mmaxAmount")) Then
                    ' For example, a sale of 150000 at 0.5 percent with a fixed amount of 10 gives
                    ' 750.00 + 10 = 760.00.
                    vFeeAmount = BasBr.RoundTo((vSalesAmount * (.Item("mpercent") / 100)), -2)
                    vFeeAmount = vFeeAmount + .Item("mFixedAmount")
                    ' Both sums are capped at 999999999.99. For example, with cOtherFeeAmounts
                    ' 999999000.00 and a calculated fee of 2000.00, vFeeAmount becomes 999.99. The
                    ' loop then exits before bFound is set, so the function returns False while
                    ' vFeeAmount holds the capped amount and sErrDescr holds the message.
                    If vFeeAmount + cOtherFeeAmounts > 999999999.99D Then
                        vFeeAmount = 999999999.99D - cOtherFeeAmounts
                        sErrDescr = "Calculated conveyance fee exceeded the max allowed.  It has been reset to the available amount."
                        GoTo hndlReturn
                    End If
                    bFound = True
                    Exit For
                End If
            End With
        Next


        ' When no band matches, the fee is set to zero and False is returned with a message in
        ' sErrDescr.
        If Not bFound Then
            vFeeAmount = 0D
            sErrDescr = "Unable to determine conveyance fee.  Sales amount was not between any of the predefined ranges."
            GoTo hndlReturn
        End If


        determineConveyanceFee = True

        GoTo hndlReturn

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "determineConveyanceFee", msOBJECTNAME)

hndlReturn:
        oConveyanceFee = Nothing

    End Function

    Public Function determinePermissiveFee(ByVal vSalesAmount As Object, _
                                           ByRef vFeeAmount As Object, _
                                           Optional ByRef cOtherFeeAmounts As Decimal = 0, _
                                           Optional ByRef lErrNo As Integer = 0, _
                                           Optional ByRef sErrDescr As String = "") As Boolean

        Dim bFound As Boolean

        On Error GoTo hndlError

        determinePermissiveFee = False

        Dim oPermissiveFee As PermissiveFee

        For Each oPermissiveFee In mthePermissiveFee
            With oPermissiveFee
                ' The first band in collection order whose inclusive range holds the sale amount
                ' wins. The fee is the rounded percentage of the sale plus the fixed amount.
                If (vSalesAmount >= .Item("mminAmount") And vSalesAmount <= .Item("mmaxAmount")) Then
                    vFeeAmount = BasBr.RoundTo((vSalesAmount * (.Item("mpercent") / 100)), -2)
                    vFeeAmount = vFeeAmount + .Item("mFixedAmount")
                    ' Both sums are capped at 999999999.99, as in determineConveyanceFee. The loop
                    ' exits before bFound is set, so a capped fee returns False with vFeeAmount
                    ' already reduced to the remaining room.
                    If vFeeAmount + cOtherFeeAmounts > 999999999.99D Then
                        vFeeAmount = 999999999.99D - cOtherFeeAmounts
                        sErrDescr = "Calculated permissive fee exceeded the max allowed.  It has been reset to the available amount."
                        GoTo hndlReturn
                    End If
                    bFound = True
                    Exit For
                End If
            End With
        Next


        ' Unlike determineConveyanceFee, vFeeAmount is not reset here and keeps whatever the
        ' caller passed in.
        If Not bFound Then
            sErrDescr = "Unable to determine permissive fee.  Sales amount was not between any of the predefined ranges."
            GoTo hndlReturn
        End If


        determinePermissiveFee = True

        GoTo hndlReturn

hndlError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "determinePermissiveFee", msOBJECTNAME)

hndlReturn:
        oPermissiveFee = Nothing

    End Function

End Class

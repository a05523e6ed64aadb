' Builds literal SQL text for the transfer tables and runs it through moPersist, returning a
' Boolean for success with any error number and description handed back through the ByRef lErrNo
' and sErrDescr arguments. The two read methods fill a caller-supplied two-dimensional string
' array: one counts pending TransferTo rows for a property, the other lists active reconfiguration
' flags at or after a tax year. The six delete methods each remove rows from one table by an
' integer id, and the two insert methods write a full TransferHistory row and a full TransferTo
' row from values the caller supplies, ids included. Every method logs its statement before
' executing it, and no method depends on another having run first; the only state they share is
' moPersist and the logging helpers.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

#Region " Public Methods "

    ' SEP27.2005 - for Post file
    Public Overloads Function countPendingTransferToByPropertyNumber(ByRef sData(,) As String, ByVal sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Counts T_TransferTo rows for one property number whose status is 'P' and returns the
        ' count through sData. The Boolean only tells whether the fill call succeeded. A property
        ' with no pending rows still returns True with a count of 0 in sData, so callers must read
        ' the array to get the number rather than relying on the return value.
        Dim sSQLSelect As String
        Dim bResult As Boolean = False
        sSQLSelect = " Select "
        sSQLSelect = sSQLSelect & "Count(mtransfertoid)"
        sSQLSelect = sSQLSelect & " From T_TransferTo"
        ' Doubling each single quote keeps the property number inside one SQL string literal; for
        ' example, a value of AB'12 is written as 'AB''12', which the database reads back as
        ' AB'12.
        sSQLSelect = sSQLSelect & " Where mpropertynumber = '" & Replace(sPropertyNumber, "'", "''") & "'"
        sSQLSelect = sSQLSelect & " AND mtransferstatus = 'P'"

        ' This method logs through logSQLStatement, while every other method in this file uses
        ' logSQLStatement1. Logging happens before execution, so a statement that later fails is
        ' still recorded.
        Call logSQLStatement("test", Now, "countPendingTransferToByPropertyNumber", sSQLSelect, 0, "")
        ' lErrNo and sErrDescr are passed straight on by reference, so whatever execFillArray
        ' writes into them is what the caller sees; bResult stays False unless the call reports
        ' success.
        If moPersist.execFillArray(sSQLSelect, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            bResult = True
        End If
        Return bResult
    End Function


    '*** Deleting Object from TransferFrom Object ***************************
    Overloads Function deleteTransferFrom(ByRef lTransferFromID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Deletes the single T_TransferFrom row whose mtransferfromid equals the given id. The id
        ' is an Integer, so it is appended as a bare number with no quoting. Although the
        ' parameter is ByRef, this method never assigns it, so the caller's variable is left
        ' unchanged.
        Dim bResult As Boolean = False
        Dim sSQLDelete As String

        sSQLDelete = "Delete  From T_TransferFrom"
        sSQLDelete = sSQLDelete & " Where mtransferfromid = " & lTransferFromID

        ' The delete text is logged before it runs, so the log holds the statement even when the
        ' database rejects it.
        Call logSQLStatement1("test", Now, "deleteTransferFrom", sSQLDelete, 0, "")

        ' Wrapping sSQLDelete in its own parentheses makes VB pass it as an expression, so even if
        ' execBoolean takes the string ByRef it cannot replace the local variable. The result only
        ' becomes True when execBoolean returns True.
        If (moPersist.execBoolean((sSQLDelete), lErrNo, sErrDescr)) Then
            bResult = True
        End If
        Return bResult
    End Function

    '*** Deleting Object from TransferHistory Object ***************************
    Overloads Function deleteTransferHistory(ByRef lTransferHistoryID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Same delete pattern applied to T_TransferHistory, keyed on mtransferhistoryid; success
        ' and errors are reported exactly as in deleteTransferFrom.
        Dim bResult As Boolean = False
        Dim sSQLDelete As String

        sSQLDelete = "Delete  From T_TransferHistory"
        ' An id of 0 is not treated specially: the statement is built as "= 0" and affects only
        ' rows, if any, whose id is 0.
        sSQLDelete = sSQLDelete & " Where mtransferhistoryid = " & lTransferHistoryID

        Call logSQLStatement1("test", Now, "deleteTransferHistory", sSQLDelete, 0, "")

        If (moPersist.execBoolean((sSQLDelete), lErrNo, sErrDescr)) Then
            bResult = True
        End If
        Return bResult
    End Function

    '*** Deleting Object from TransferTo Object ***************************
    Overloads Function deleteTransferTo(ByRef lTransferToID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Removes only the matching T_TransferTo row. Lot, multiple-owner and party rows live in
        ' their own tables and are removed through the separate methods below, each keyed on its
        ' own id.
        Dim bResult As Boolean = False
        Dim sSQLDelete As String

        sSQLDelete = "Delete  From T_TransferTo"
        sSQLDelete = sSQLDelete & " Where mtransfertoid = " & lTransferToID

        Call logSQLStatement1("test", Now, "deleteTransferTo", sSQLDelete, 0, "")

        If (moPersist.execBoolean((sSQLDelete), lErrNo, sErrDescr)) Then
            bResult = True
        End If
        Return bResult
    End Function
    Overloads Function deleteTransferToLot(ByRef lTransferToLotID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Deletes one row from T_TransferToLot matched on mtransfertolotid, built and executed the
        ' same way as the other deletes.
        Dim bResult As Boolean = False
        Dim sSQLDelete As String

        sSQLDelete = "Delete  From T_TransferToLot"
        sSQLDelete = sSQLDelete & " Where mtransfertolotid = " & lTransferToLotID

        Call logSQLStatement1("test", Now, "deleteTransferToLot", sSQLDelete, 0, "")

        If (moPersist.execBoolean((sSQLDelete), lErrNo, sErrDescr)) Then
            bResult = True
        End If
        Return bResult
    End Function

    Overloads Function deleteTransferToMultOwner(ByRef lTransferToMultOwnerID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Deletes one row from T_TransferToMultOwner. The parameter name uses MultOwnerID, but the
        ' row is matched on the column mtransfertomoid.
        Dim bResult As Boolean = False
        Dim sSQLDelete As String

        '*** Deleting Object from TransferToMultOwner Object ***************************
        sSQLDelete = "Delete  From T_TransferToMultOwner"
        sSQLDelete = sSQLDelete & " Where mtransfertomoid = " & lTransferToMultOwnerID

        Call logSQLStatement1("test", Now, "deleteTransferToMultOwner", sSQLDelete, 0, "")

        If (moPersist.execBoolean((sSQLDelete), lErrNo, sErrDescr)) Then
            bResult = True
        End If
        Return bResult
    End Function
    Overloads Function deleteTransferToParty(ByRef lTransferToPartyID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Deletes one row from T_TransferToParty matched on mtransfertopartyid. As with the other
        ' deletes, the Boolean reflects only whether execBoolean reported success.
        Dim bResult As Boolean = False
        Dim sSQLDelete As String

        '*** Deleting Object from TransferToParty Object ***************************
        sSQLDelete = "Delete  From T_TransferToParty"
        sSQLDelete = sSQLDelete & " Where mtransfertopartyid = " & lTransferToPartyID

        Call logSQLStatement1("test", Now, "deleteTransferToParty", sSQLDelete, 0, "")

        If (moPersist.execBoolean((sSQLDelete), lErrNo, sErrDescr)) Then
            bResult = True
        End If
        Return bResult
    End Function
    ''' <summary>
    ''' Reads every active T_TransReconfigFlag row for one transfer parameter whose begin tax year
    ''' is at or after lBegTaxYear and whose begin and end years differ. Eleven columns are returned
    ''' into sData in the order listed. For example, with lBegTaxYear = 10, a row spanning 12 to 14
    ''' is kept (12 &gt;= 10 and 12 - 14 = -2, which is not 0), a row spanning 12 to 12 is dropped
    ''' because the difference is 0, and a row starting at 9 is dropped by the year test.
    ''' </summary>
    Overloads Function getAllTRFFromFuture(ByVal lTransferParameterID As Integer, ByVal lBegTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQLSelect As String
        Dim bResult As Boolean = False

        sSQLSelect = " Select "
        sSQLSelect = sSQLSelect & "mTRANSRECONFIGFLAGID, mBEGTAXYEAR, mENDTAXYEAR, mBEGEFFDATE, mENDEFFDATE, mValue, mTRANSACTIONTYPE, mEFFSTATUS, mUSERID, mCHANGETIMESTAMP, mTRANSPARAMID"
        sSQLSelect = sSQLSelect & " From "
        sSQLSelect = sSQLSelect & "T_TransReconfigFlag"
        sSQLSelect = sSQLSelect & " Where "
        sSQLSelect = sSQLSelect & "mTransParamID = " & lTransferParameterID
        sSQLSelect = sSQLSelect & " AND mbegTaxYear >= " & lBegTaxYear
        ' Concatenating the literal 0 yields the text "<> 0". Under standard SQL null handling, a
        ' row with a null begin or end year gives a null difference, so the comparison is not true
        ' and the row is left out.
        sSQLSelect = sSQLSelect & " AND (mbegTaxYear - mendTaxYear <> " & 0 & ")"
        ' Only rows with status 'A' are returned; rows with any other status value are ignored
        ' regardless of their years.
        sSQLSelect = sSQLSelect & " AND meffstatus = 'A'"


        Call logSQLStatement1("test", Now, "getAllTRFFromFuture", sSQLSelect, 0, "")
        If moPersist.execFillArray(sSQLSelect, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            bResult = True
        End If
        Return bResult

    End Function
    Overloads Function insertTransferHistory(ByVal lTransferHistoryID As Integer, _
        ByVal lTransferNumber As Integer, _
        ByVal dtTransferDate As DateTime, _
        ByVal iTransferType As Integer, _
        ByVal sInstrumentNumber As String, _
        ByVal iInstrumentType As Integer, _
        ByVal dtInstrumentDate As DateTime, _
        ByVal dtRecordedDate As DateTime, _
        ByVal iRecordedBookType As Integer, _
        ByVal sRecordedBook As String, _
        ByVal sRecordedPage As String, _
        ByRef sUserId As String, _
        ByVal dtChangeTimeStamp As DateTime, _
        ByVal vSalesAmount As Decimal, _
        ByVal vAssumedLoanAmount As Decimal, _
        ByVal vPersonalPropertyAmount As Decimal, _
        ByVal iExemptCode As Integer, _
        ByVal iBuildingsOnLand As Integer, _
        ByVal iGift As Integer, _
        ByVal iLandContract As Integer, _
        ByVal iLeasedFee As Integer, _
        ByVal iLeasehold As Integer, _
        ByVal iLifeEstate As Integer, _
        ByVal iMineralRightsReserved As Integer, _
        ByVal iOther As Integer, _
        ByVal iPartInterestTransferred As Integer, _
        ByVal iGrantorIsMortgagee As Integer, _
        ByVal iGrantorIsRelative As Integer, _
        ByVal iTrade As Integer, _
        ByVal isaleValid As Integer, _
        ByVal iSalesSource As Integer, _
        ByVal imultiPropertySale As Integer, _
        ByVal iNumberOfPropertiesInSale As Integer, _
        ByVal dtFeeDate As DateTime, _
        ByVal sConveyanceNumber As String, _
        ByVal sDeedNumber As String, _
        ByVal cTransferFee As Decimal, _
        ByVal cConveyanceFee As Decimal, _
        ByVal cPermissiveFee As Decimal, _
        ByVal cAmountPaid As Decimal, _
        ByVal sTransferStatus As String, _
        ByVal iFormIndex As Integer, _
        ByVal iNumNewPlatProps As Integer, _
        ByVal sIncPropertyNumber As String, _
        ByVal sStartingPlatNumber As String, _
        ByVal lLotDefault As Integer, _
        ByVal lsubDefault As Integer, _
        ByVal sChgPropertyNumber As String, _
        ByVal ltransferTaxYear As Integer, _
        ByVal sReceiptNumber As String, _
        ByVal lReceiptDetailID As Integer, _
        ByVal lPropertyType As Integer, _
        ByVal miInitials As Integer, _
        ByVal msLiber As String, _
        ByVal msFolio As String, _
        ByVal mbSDAT As Char, _
        ByVal miChangeSheetNumber As Integer, _
        ByVal mDecImprovementValue As Decimal, _
         ByVal miReferanceNumber As Integer, _
         ByVal miConditionOfSale As Integer, _
         ByVal mArmsLengthSale As Char, _
         ByVal mConveyanceType As Char, _
         ByVal mTitleHeldAs As Char, _
         ByVal mGroundRentOnly As Char, _
         ByVal mCalculateTaxUsing As Char, _
         ByVal mDecConsiderationAmount As Decimal, _
        ByVal mBalanceMortgageAmount As Decimal, _
             ByVal miConveyanceCode As Integer, _
             ByVal miPaymentType As Integer, _
            ByVal mDecComputedTax As Decimal, _
        ByVal mDecOverRideTaxAmount As Decimal, _
        ByVal mDecGroundRentAmount As Decimal, _
        ByVal miConveyanceCodeOverRide As Integer, _
         Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        '*** Insert Object into TransferHistory object **************************

        Dim sSQLInsert As String
        ' Writes one T_TransferHistory row from the caller's values, including the primary key
        ' lTransferHistoryID; no id is generated here. Everything is written inline as literal
        ' text, so the column list and the values list must stay aligned position by position.
        Dim bResult As Boolean = False

        sSQLInsert = "Insert  Into "
        sSQLInsert = sSQLInsert & "T_TransferHistory ("
        sSQLInsert = sSQLInsert & "mtransferHistoryId, "
        sSQLInsert = sSQLInsert & "mtransferNumber, "
        sSQLInsert = sSQLInsert & "mtransferDate, "
        sSQLInsert = sSQLInsert & "mtransferType, "
        sSQLInsert = sSQLInsert & "minstrumentNumber, "
        sSQLInsert = sSQLInsert & "minstrumentType, "
        sSQLInsert = sSQLInsert & "minstrumentDate, "
        sSQLInsert = sSQLInsert & "mrecordedDate, "
        sSQLInsert = sSQLInsert & "mrecordedBookType, "
        sSQLInsert = sSQLInsert & "mrecordedBook, "
        sSQLInsert = sSQLInsert & "mrecordedPage, "
        sSQLInsert = sSQLInsert & "muserId, "
        sSQLInsert = sSQLInsert & "mchangeTimeStamp, "
        sSQLInsert = sSQLInsert & "msalesamount, "
        sSQLInsert = sSQLInsert & "massumedloanamount, "
        sSQLInsert = sSQLInsert & "mpersonalpropertyamount, "
        sSQLInsert = sSQLInsert & "mexemptcode, "
        sSQLInsert = sSQLInsert & "mbuildingsonland, "
        sSQLInsert = sSQLInsert & "mgift, "
        sSQLInsert = sSQLInsert & "mlandcontract, "
        sSQLInsert = sSQLInsert & "mleasedfee, "
        sSQLInsert = sSQLInsert & "mleasehold, "
        sSQLInsert = sSQLInsert & "mlifeestate, "
        sSQLInsert = sSQLInsert & "mmineralRightsReserved, "
        sSQLInsert = sSQLInsert & "mother, "
        sSQLInsert = sSQLInsert & "mpartInterestTransferred, "
        sSQLInsert = sSQLInsert & "mgrantorismortgagee, "
        sSQLInsert = sSQLInsert & "mgrantorisrelative, "
        sSQLInsert = sSQLInsert & "mtrade, "
        sSQLInsert = sSQLInsert & "msaleValid, "
        sSQLInsert = sSQLInsert & "msalesSource, "
        sSQLInsert = sSQLInsert & "mmultiPropertySale, "
        sSQLInsert = sSQLInsert & "mnumberOfPropertiesInSale, "
        sSQLInsert = sSQLInsert & "mfeeDate, "
        sSQLInsert = sSQLInsert & "mconveyanceNumber, "
        sSQLInsert = sSQLInsert & "mdeedNumber, "
        sSQLInsert = sSQLInsert & "mtransferFee, "
        sSQLInsert = sSQLInsert & "mconveyanceFee, "
        sSQLInsert = sSQLInsert & "mpermissiveFee, "
        sSQLInsert = sSQLInsert & "mamountPaid, "
        sSQLInsert = sSQLInsert & "mtransferStatus, "
        sSQLInsert = sSQLInsert & "mformIndex, "
        sSQLInsert = sSQLInsert & "mnumnewplatprops, "
        sSQLInsert = sSQLInsert & "mincPropertyNumber, "
        sSQLInsert = sSQLInsert & "mstartingPlatNumber, "
        sSQLInsert = sSQLInsert & "mlotDefault, "
        sSQLInsert = sSQLInsert & "msubDefault, "
        sSQLInsert = sSQLInsert & "mchgpropertynumber, "
        sSQLInsert = sSQLInsert & "mtransferTaxYear, "
        sSQLInsert = sSQLInsert & "mreceiptNumber, "        ' MM.30.2004
        sSQLInsert = sSQLInsert & "mreceiptDetailID, "
        sSQLInsert = sSQLInsert & "mpropertyType, "         ' MM.30.2004
        ' From this column onward the names are upper case with no m prefix, but they still pair
        ' with the values in order, starting with miInitials.
        sSQLInsert = sSQLInsert & "INITIALS, "
        sSQLInsert = sSQLInsert & "LIBER, "
        sSQLInsert = sSQLInsert & "FOLIO, "
        sSQLInsert = sSQLInsert & "SDATFILE, "
        sSQLInsert = sSQLInsert & "CHANGESHEETNUMBER, "
        sSQLInsert = sSQLInsert & "IMPROVEMENTVALUE, "
        sSQLInsert = sSQLInsert & "REFERANCENUMBER, "
        sSQLInsert = sSQLInsert & "CONDITIONSOFSALE, "
        sSQLInsert = sSQLInsert & "ARMSLENGTHSALE, "
        sSQLInsert = sSQLInsert & "CONVEYANCETYPE, "
        sSQLInsert = sSQLInsert & "TITLEHELDAS, "
        sSQLInsert = sSQLInsert & "GROUNDRENTONLY, "
        sSQLInsert = sSQLInsert & "CALCULATETAXUSING, "
        sSQLInsert = sSQLInsert & "CONSIDERATIONAMOUNT, "
        sSQLInsert = sSQLInsert & "BALANCEMORTGAGEAMOUNT, "
        sSQLInsert = sSQLInsert & "CONVEYANCECODE, "
        sSQLInsert = sSQLInsert & "PAYMENTTYPE, "
        sSQLInsert = sSQLInsert & "COMPUTEDTAX, "
        sSQLInsert = sSQLInsert & "OVERRIDETAXAMOUNT, "
        sSQLInsert = sSQLInsert & "MGROUNDRENTAMOUNT, "
        sSQLInsert = sSQLInsert & "MCONVEYANCECODEOVERRIDE"
        sSQLInsert = sSQLInsert & ")"

        sSQLInsert = sSQLInsert & " Values ("
        ' The values follow the column list one for one: 73 columns and 73 values. Adding,
        ' removing or reordering a column means making the same change in both lists.
        sSQLInsert = sSQLInsert & lTransferHistoryID & ", "
        sSQLInsert = sSQLInsert & lTransferNumber & ", "
        ' Date values go through parseTimeStamp and are appended with no quotes of their own,
        ' unlike the string columns.
        sSQLInsert = sSQLInsert & parseTimeStamp(dtTransferDate) & ", "
        sSQLInsert = sSQLInsert & iTransferType & ", "
        ' String values are wrapped in single quotes after doubling any embedded quotes, so a
        ' recorded book of B'7 is written as 'B''7'.
        sSQLInsert = sSQLInsert & "'" & Replace(sInstrumentNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & iInstrumentType & ", "
        sSQLInsert = sSQLInsert & parseTimeStamp(dtInstrumentDate) & ", "
        sSQLInsert = sSQLInsert & parseTimeStamp(dtRecordedDate) & ", "
        sSQLInsert = sSQLInsert & iRecordedBookType & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sRecordedBook, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sRecordedPage, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sUserId, "'", "''") & "', "
        sSQLInsert = sSQLInsert & parseTimeStamp(dtChangeTimeStamp) & ", "
        ' Decimal amounts are appended through VB's default string conversion of the value, with
        ' no quotes.
        sSQLInsert = sSQLInsert & vSalesAmount & ", "
        sSQLInsert = sSQLInsert & vAssumedLoanAmount & ", "
        sSQLInsert = sSQLInsert & vPersonalPropertyAmount & ", "
        sSQLInsert = sSQLInsert & iExemptCode & ", "
        sSQLInsert = sSQLInsert & iBuildingsOnLand & ", "
        sSQLInsert = sSQLInsert & iGift & ", "
        sSQLInsert = sSQLInsert & iLandContract & ", "
        sSQLInsert = sSQLInsert & iLeasedFee & ", "
        sSQLInsert = sSQLInsert & iLeasehold & ", "
        sSQLInsert = sSQLInsert & iLifeEstate & ", "
        sSQLInsert = sSQLInsert & iMineralRightsReserved & ", "
        sSQLInsert = sSQLInsert & iOther & ", "
        sSQLInsert = sSQLInsert & iPartInterestTransferred & ", "
        sSQLInsert = sSQLInsert & iGrantorIsMortgagee & ", "
        sSQLInsert = sSQLInsert & iGrantorIsRelative & ", "
        sSQLInsert = sSQLInsert & iTrade & ", "
        sSQLInsert = sSQLInsert & isaleValid & ", "
        sSQLInsert = sSQLInsert & iSalesSource & ", "
        sSQLInsert = sSQLInsert & imultiPropertySale & ", "
        sSQLInsert = sSQLInsert & iNumberOfPropertiesInSale & ", "
        sSQLInsert = sSQLInsert & parseTimeStamp(dtFeeDate) & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sConveyanceNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sDeedNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & cTransferFee & ", "
        sSQLInsert = sSQLInsert & cConveyanceFee & ", "
        sSQLInsert = sSQLInsert & cPermissiveFee & ", "
        sSQLInsert = sSQLInsert & cAmountPaid & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sTransferStatus, "'", "''") & "', "
        sSQLInsert = sSQLInsert & iFormIndex & ", "
        sSQLInsert = sSQLInsert & iNumNewPlatProps & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sIncPropertyNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sStartingPlatNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & lLotDefault & ", "
        sSQLInsert = sSQLInsert & lsubDefault & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sChgPropertyNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & ltransferTaxYear & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sReceiptNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & lReceiptDetailID & ", "
        sSQLInsert = sSQLInsert & lPropertyType & ", "
        sSQLInsert = sSQLInsert & miInitials & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(msLiber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(msFolio, "'", "''") & "', "
        ' Char arguments are placed between quotes directly, without Replace, so a value of Y is
        ' written as 'Y'.
        sSQLInsert = sSQLInsert & "'" & mbSDAT & "', "
        sSQLInsert = sSQLInsert & miChangeSheetNumber & ", "
        sSQLInsert = sSQLInsert & mDecImprovementValue & ", "
        sSQLInsert = sSQLInsert & miReferanceNumber & ", "
        ' miConditionOfSale is an Integer but is written inside quotes, so a value of 3 reaches
        ' CONDITIONSOFSALE as '3'.
        sSQLInsert = sSQLInsert & "'" & miConditionOfSale & "', "
        sSQLInsert = sSQLInsert & "'" & mArmsLengthSale & "', "
        sSQLInsert = sSQLInsert & "'" & mConveyanceType & "', "
        sSQLInsert = sSQLInsert & "'" & mTitleHeldAs & "', "
        sSQLInsert = sSQLInsert & "'" & mGroundRentOnly & "', "
        sSQLInsert = sSQLInsert & "'" & mCalculateTaxUsing & "', "
        sSQLInsert = sSQLInsert & mDecConsiderationAmount & ", "
        sSQLInsert = sSQLInsert & mBalanceMortgageAmount & ", "
        sSQLInsert = sSQLInsert & miConveyanceCode & ", "
        sSQLInsert = sSQLInsert & miPaymentType & ", "
        sSQLInsert = sSQLInsert & mDecComputedTax & ", "
        sSQLInsert = sSQLInsert & mDecOverRideTaxAmount & ", "
        sSQLInsert = sSQLInsert & mDecGroundRentAmount & ", "
        ' The last value has no trailing comma before the closing parenthesis; a column appended
        ' after it needs a comma added here.
        sSQLInsert = sSQLInsert & miConveyanceCodeOverRide
        sSQLInsert = sSQLInsert & ")"

        ' The full insert text is logged before execution, which makes the log the place to
        ' compare the column and value lists when an insert fails.
        Call logSQLStatement1("test", Now, "insertTransferHistory", sSQLInsert, 0, "")

        ' lErrNo and sErrDescr are passed on to execBoolean, so the caller receives whatever error
        ' details it fills in; bResult stays False otherwise.
        If (moPersist.execBoolean((sSQLInsert), lErrNo, sErrDescr)) Then
            bResult = True
        End If
        Return bResult
    End Function

    '*** Insert Object into TransferTo object ***************************
    Overloads Function insertTransferTo(ByVal lTransferToID As Integer, _
        ByVal sRetired As String, _
        ByVal iPropertyType As Integer, _
        ByVal sPropertyNumber As String, _
        ByVal sMapNumber As String, _
        ByVal sDeededOwner As String, _
        ByVal lLandValue As Integer, _
        ByVal lImprovementValue As Integer, _
        ByVal sLegalDescription As String, _
        ByVal sngAcres As Single, _
        ByVal sQtrQtrSec As String, _
        ByVal sQtrSec As String, _
        ByVal sSec As String, _
        ByVal sTownship As String, _
        ByVal sRange As String, _
        ByVal iSubDivision As Integer, _
        ByVal sSubSection As String, _
    ByRef sBlock As String, _
        ByVal sPlat As String, _
        ByVal sName As String, _
        ByVal sFirstName As String, _
        ByVal sMiddleInitial As String, _
        ByVal sLastName As String, _
        ByVal sNameSuffix As String, _
        ByVal iBusiness As Integer, _
        ByVal sStreetName As String, _
        ByVal sStreetNumber As String, _
        ByVal sStreetDirection As Integer, _
        ByVal sStreetSuffix As Integer, _
        ByVal sCity As String, _
        ByVal sState As Integer, _
        ByVal sZipCode As String, _
        ByVal sCountry As Integer, _
        ByVal sAttentionLine As String, _
        ByVal sUserId As String, _
        ByVal dtChangeTimeStamp As DateTime, _
        ByVal lPropertyId As Integer, _
        ByVal lRecordingInfoId As Integer, _
        ByVal lTransferHistoryID As Integer, _
        ByVal lTaxSetId As Integer, _
        ByVal iOwnerOccupied As Integer, _
        ByVal sTransferStatus As String, _
        ByVal lDeededOwnerId As Integer, _
        ByVal sLocStrNo As String, _
        ByVal sLocStrDir As String, _
        ByVal sLocStrName As String, _
        ByVal sLocStrSuffix As String, _
        ByVal sLocCity As String, _
        ByVal sLocState As String, _
        ByVal sLocZipCode As String, _
        ByVal sLocDescr As String, _
        ByVal sLocStrSuffixDir As String, _
        ByVal sSecondaryAddress As String, _
        ByVal soldPropertyNumber As String, _
        ByVal sPropertyClass As String, _
        ByVal sInstrumentType As String, _
        ByVal decGroundRentAmount As Decimal, _
         ByVal sWard As String, _
    ByVal sSection As String, _
        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        '*** Insert Object into TransferTo object **************************

        Dim sSQLInsert As String
        ' Writes one T_TransferTo row from the caller's values, including lTransferToID as the
        ' key. Like insertTransferHistory, it concatenates every value into the statement, so the
        ' order of columns and values is the only thing that pairs them.
        Dim bResult As Boolean = False

        sSQLInsert = "Insert  Into "
        sSQLInsert = sSQLInsert & "T_TransferTo ("
        sSQLInsert = sSQLInsert & "mtransferToId, "
        sSQLInsert = sSQLInsert & "mretired, "
        sSQLInsert = sSQLInsert & "mpropertyType, "
        sSQLInsert = sSQLInsert & "mpropertyNumber, "
        sSQLInsert = sSQLInsert & "mmapNumber, "
        sSQLInsert = sSQLInsert & "mdeededOwner, "
        sSQLInsert = sSQLInsert & "mlandValue, "
        sSQLInsert = sSQLInsert & "mimprovementValue, "
        sSQLInsert = sSQLInsert & "mlegalDescription, "
        sSQLInsert = sSQLInsert & "macres, "
        sSQLInsert = sSQLInsert & "mqtrQtrSec, "
        sSQLInsert = sSQLInsert & "mqtrSec, "
        sSQLInsert = sSQLInsert & "msec, "
        sSQLInsert = sSQLInsert & "mtownship, "
        sSQLInsert = sSQLInsert & "mrange, "
        sSQLInsert = sSQLInsert & "msubdivision, "
        sSQLInsert = sSQLInsert & "msubSection, "
        sSQLInsert = sSQLInsert & "mblock, "
        sSQLInsert = sSQLInsert & "mplat, "
        sSQLInsert = sSQLInsert & "mname, "
        sSQLInsert = sSQLInsert & "mfirstName, "
        sSQLInsert = sSQLInsert & "mmiddleInitial, "
        sSQLInsert = sSQLInsert & "mlastName, "
        sSQLInsert = sSQLInsert & "mnameSuffix, "
        sSQLInsert = sSQLInsert & "mbusiness, "
        sSQLInsert = sSQLInsert & "mstreetName, "
        sSQLInsert = sSQLInsert & "mstreetNumber, "
        sSQLInsert = sSQLInsert & "mstreetDirection, "
        sSQLInsert = sSQLInsert & "mstreetSuffix, "
        sSQLInsert = sSQLInsert & "mcity, "
        sSQLInsert = sSQLInsert & "mstate, "
        sSQLInsert = sSQLInsert & "mzipCode, "
        sSQLInsert = sSQLInsert & "mcountry, "
        sSQLInsert = sSQLInsert & "mattentionLine, "
        sSQLInsert = sSQLInsert & "muserId, "
        sSQLInsert = sSQLInsert & "mchangeTimeStamp, "
        sSQLInsert = sSQLInsert & "mpropertyId, "
        sSQLInsert = sSQLInsert & "mrecordingInfoId, "
        sSQLInsert = sSQLInsert & "mtransferHistoryId, "
        sSQLInsert = sSQLInsert & "mtaxSetId, "
        sSQLInsert = sSQLInsert & "mowneroccupied, "
        sSQLInsert = sSQLInsert & "mtransferStatus, "
        sSQLInsert = sSQLInsert & "mdeededOwnerID, "
        sSQLInsert = sSQLInsert & "mlocstrno, "
        sSQLInsert = sSQLInsert & "mlocstrDir, "
        sSQLInsert = sSQLInsert & "mlocstrName, "
        sSQLInsert = sSQLInsert & "mlocstrSuffix, "
        sSQLInsert = sSQLInsert & "mlocCity, "
        sSQLInsert = sSQLInsert & "mlocState, "
        sSQLInsert = sSQLInsert & "mlocZipCode, "
        sSQLInsert = sSQLInsert & "mlocDescription, "
        sSQLInsert = sSQLInsert & "mlocstrSuffixDir, "
        sSQLInsert = sSQLInsert & "msecondaryAddress, "
        sSQLInsert = sSQLInsert & "moldpropertynumber, "
        sSQLInsert = sSQLInsert & "mpropertyClass, "
        sSQLInsert = sSQLInsert & "minstrumentType, "
        sSQLInsert = sSQLInsert & "MGROUNDRENTAMOUNT, "
        sSQLInsert = sSQLInsert & "MWARD, "
        ' The closing parenthesis of the column list is attached to the last column name here
        ' rather than added on its own line. The list contains 59 columns.
        sSQLInsert = sSQLInsert & "MSECTION)"
        sSQLInsert = sSQLInsert & " Values ("
        ' The 59 values below follow the column order above one for one.
        sSQLInsert = sSQLInsert & lTransferToID & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sRetired, "'", "''") & "', "
        sSQLInsert = sSQLInsert & iPropertyType & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sPropertyNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sMapNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sDeededOwner, "'", "''") & "', "
        sSQLInsert = sSQLInsert & lLandValue & ", "
        sSQLInsert = sSQLInsert & lImprovementValue & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sLegalDescription, "'", "''") & "', "
        ' sngAcres is a Single and is appended unquoted through its default string conversion.
        sSQLInsert = sSQLInsert & sngAcres & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sQtrQtrSec, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sQtrSec, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sSec, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sTownship, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sRange, "'", "''") & "', "
        sSQLInsert = sSQLInsert & iSubDivision & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sSubSection, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sBlock, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sPlat, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sName, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sFirstName, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sMiddleInitial, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLastName, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sNameSuffix, "'", "''") & "', "
        sSQLInsert = sSQLInsert & iBusiness & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sStreetName, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sStreetNumber, "'", "''") & "', "
        ' sStreetDirection, sStreetSuffix, sState and sCountry are declared as Integer despite
        ' their prefixes, and each is written inside quotes, so a direction of 2 goes in as '2'.
        sSQLInsert = sSQLInsert & "'" & sStreetDirection & "', "
        sSQLInsert = sSQLInsert & "'" & sStreetSuffix & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sCity, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & sState & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sZipCode, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & sCountry & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sAttentionLine, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sUserId, "'", "''") & "', "
        ' The change timestamp is the only date in this insert and, as in insertTransferHistory,
        ' goes through parseTimeStamp with no added quotes.
        sSQLInsert = sSQLInsert & parseTimeStamp(dtChangeTimeStamp) & ", "
        sSQLInsert = sSQLInsert & lPropertyId & ", "
        sSQLInsert = sSQLInsert & lRecordingInfoId & ", "
        ' The history id written here uses the same column name that insertTransferHistory fills
        ' as its key. This method does not check that such a history row exists.
        sSQLInsert = sSQLInsert & lTransferHistoryID & ", "
        sSQLInsert = sSQLInsert & lTaxSetId & ", "
        sSQLInsert = sSQLInsert & iOwnerOccupied & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sTransferStatus, "'", "''") & "', "
        sSQLInsert = sSQLInsert & lDeededOwnerId & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocStrNo, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocStrDir, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocStrName, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocStrSuffix, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocCity, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocState, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocZipCode, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocDescr, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sLocStrSuffixDir, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sSecondaryAddress, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(soldPropertyNumber, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sPropertyClass, "'", "''") & "', "
        sSQLInsert = sSQLInsert & "'" & Replace(sInstrumentType, "'", "''") & "', "
        sSQLInsert = sSQLInsert & decGroundRentAmount & ", "
        sSQLInsert = sSQLInsert & "'" & Replace(sWard, "'", "''") & "', "
        ' The final value closes both its own string literal and the Values list.
        sSQLInsert = sSQLInsert & "'" & Replace(sSection, "'", "''") & "')"

        Call logSQLStatement1("test", Now, "insertTransferTo", sSQLInsert, 0, "")

        ' Success and error reporting follow the same pattern as the other write methods: True
        ' only when execBoolean returns True, with error details passed back by reference.
        If (moPersist.execBoolean((sSQLInsert), lErrNo, sErrDescr)) Then
            bResult = True
        End If
        Return bResult
    End Function
#End Region

End Class

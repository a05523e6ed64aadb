' Builds SQL text by concatenation and runs it through moPersist, as part of the Tran class. Three
' methods write transfer data: an insert into T_TransferToLot and full-row updates of
' T_TransferToMultOwner and T_TransferHistory. The rest read tax-year, instrument-type, homestead,
' owner-property, city-abatement and tax-collector data. Every method follows the same order: set
' its result to False, build the statement, log it through TransactionLog, then execute it and
' return True only when moPersist reports success. Writers call execBoolean, while readers fill
' either a two-dimensional string array through execFillArray or a DataTable through
' execFillDataTable. Most reads keep only rows whose begin/end year range covers the requested
' year, and several also require an effective status of 'A'.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Inserts one T_TransferToLot row with every column supplied by the caller, including the key
    ''' mtransferToLotId, so the caller must provide the ID itself. Each value appended below must
    ''' stay in the same position as its column in the list above. lDescrLotID is declared ByRef but
    ''' is only read here and written into mdescrLotID.
    ''' </summary>
    Public Function insertTransferToLot(ByVal lTransferToLotID As Integer, ByVal sLot As String, ByVal sSubLot As String, ByVal sUserId As String, ByVal dtChangeTimeStamp As Date, ByVal lTransferToID As Integer, ByRef lDescrLotID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String

        ' Starting at False means any path that does not end in a successful execBoolean reports
        ' failure.
        insertTransferToLot = False

        sSql = "Insert  Into "
        sSql = sSql & "T_TransferToLot ("
        sSql = sSql & "mtransferToLotId, "
        sSql = sSql & "mlot, "
        sSql = sSql & "msubLot, "
        sSql = sSql & "muserId, "
        sSql = sSql & "mchangeTimeStamp, "
        sSql = sSql & "mtransferToId, "
        sSql = sSql & "mdescrLotID)"
        sSql = sSql & " Values ("
        sSql = sSql & lTransferToLotID & ", "
        ' Single quotes inside text values are doubled so the literal closes where intended; for
        ' example a lot value ab'c is sent as 'ab''c'.
        sSql = sSql & "'" & Replace(sLot, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sSubLot, "'", "''") & "', "
        sSql = sSql & "'" & Replace(sUserId, "'", "''") & "', "
        ' The result of Parser.parseTimeStamp is appended with no surrounding quotes, so whatever
        ' it returns stands in the statement as the complete date value.
        sSql = sSql & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
        sSql = sSql & lTransferToID & ", "
        sSql = sSql & lDescrLotID & ")"

        ' The statement is logged before it runs, so it is recorded even when execution then
        ' fails.
        Call TransactionLog.logSQLStatement1("test", Now, "insertTransferToLot", sSql, 0, "")

        ' lErrNo and sErrDescr are passed by reference, so whatever execBoolean sets in them
        ' reaches this method's caller.
        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            insertTransferToLot = True
        End If
    End Function

    ''' <summary>
    ''' Overwrites every listed column of the T_TransferToMultOwner row whose mtransfertoMOID equals
    ''' lTransToMultOwnerID. No column is left out of the SET list, so a caller changing one field
    ''' must still pass current values for all the others.
    ''' </summary>
    Public Function updateTransferToMultOwner(ByVal lTransToMultOwnerID As Integer, ByVal iEntryMethod As Integer, ByVal dPercentOfOwnership As Double, ByVal iNumerator As Integer, ByVal iDenominator As Integer, ByVal iPrimaryOwner As Integer, ByVal iDisplayOrder As Integer, ByVal lPartyID As Integer, ByVal lDeededOwnerId As Integer, ByVal sUserId As String, ByVal dtChangeTimeStamp As Date, ByVal lTransferToID As Integer, ByVal lMultipleOwnerID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Any runtime error from building, logging or executing the statement jumps to L0. As a
        ' result, this method reports errors through lErrNo and sErrDescr instead of throwing,
        ' unlike the other methods here.
        On Error GoTo L0
        '------------------------------------------------------------
        'Note: Edits should be performed in updateTransToMOWithXref
        '(ClsTran.updtTransferToMultOwnerWithXref) stored procedure as well.
        '------------------------------------------------------------
        Dim sSql As String

        updateTransferToMultOwner = False

        sSql = "Update T_TransferToMultOwner"
        sSql = sSql & " Set mentrymethod = " & iEntryMethod & ", "
        ' The percentage and the numerator/denominator pair are each stored exactly as passed;
        ' this method does not derive one from the other.
        sSql = sSql & "mpercOfOwnership = " & dPercentOfOwnership & ", "
        sSql = sSql & "mnumerator = " & iNumerator & ", "
        sSql = sSql & "mdenominator = " & iDenominator & ", "
        sSql = sSql & "mprimaryowner = " & iPrimaryOwner & ", "
        sSql = sSql & "mdisplayorder = " & iDisplayOrder & ", "
        sSql = sSql & "mpartyid = " & lPartyID & ", "
        sSql = sSql & "mdeededownerid = " & lDeededOwnerId & ", "
        sSql = sSql & "muserID = '" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "mchangeTimeStamp = " & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
        sSql = sSql & "mtransfertoid = " & lTransferToID & ", "
        sSql = sSql & "mmultipleOwnerID = " & lMultipleOwnerID
        ' The WHERE on mtransfertoMOID confines the update to the matching row or rows; without it
        ' every row in the table would be overwritten.
        sSql = sSql & " Where mtransfertoMOID = " & lTransToMultOwnerID

        Call TransactionLog.logSQLStatement1("test", Now, "updateTransferToMultOwner", sSql, 0, "")

        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            updateTransferToMultOwner = True
        End If

        ' Exit Function keeps the success path from falling through into the error handler below.
        Exit Function
L0:
        ' The handler copies the error number and text into the ByRef outputs and ends, so the
        ' result stays False from the initial assignment.
        lErrNo = Err.Number
        sErrDescr = Err.Description

    End Function

    ''' <summary>
    ''' Rewrites the whole T_TransferHistory row identified by mtransferHistoryId from the caller's
    ''' values. Every listed column is set, so values the caller does not mean to change must still
    ''' be passed in. There is no On Error handler here, so exceptions from building or running the
    ''' statement reach the caller.
    ''' </summary>
    Public Function updtTransferHistory(ByVal lTransferHistoryID As Integer, ByVal lTransferNumber As Integer, ByVal dtTransferDate As Date, ByVal iTransferType As Integer, ByVal sInstrumentNumber As String, ByVal iInstrumentType As Integer, ByVal dtInstrumentDate As Date, ByVal dtRecordedDate As Date, ByVal iRecordedBookType As Integer, ByVal sRecordedBook As String, ByVal sRecordedPage As String, ByRef sUserId As String, ByVal dtChangeTimeStamp As Date, ByVal vSalesAmount As Decimal, ByVal vAssumedLoanAmount As Decimal, ByVal vPersonalPropertyAmount As Decimal, ByVal iExemptCode As Integer, ByVal iBuildingsOnLand As Integer, ByVal iGift As Integer, ByVal iLandContract As Integer, ByVal iLeasedFee As Integer, ByVal iLeasehold As Integer, ByVal iLifeEstate As Integer, ByVal iMineralRightsReserved As Integer, ByVal iOther As Integer, ByVal iPartInterestTransferred As Integer, ByVal iGrantorMortgagee As Integer, ByVal iGrantorRelative As Integer, ByVal iTrade As Integer, ByVal isaleValid As Integer, ByVal iSalesSource As Integer, ByVal imultiPropertySale As Integer, ByVal iNumOfProperties As Integer, ByVal dtFeeDate As Date, ByVal sConveyanceNumber As String, ByVal sDeedNumber As String, ByVal cTransferFee As Decimal, ByVal cConveyanceFee As Decimal, ByVal cPermissiveFee As Decimal, ByVal cAmountPaid As Decimal, ByVal sTransferStatus As String, ByVal iFormIndex As Integer, ByVal iNumNewPlatProps As Integer, ByVal sIncPropertyNumber As String, ByVal sStartingPlatNumber As String, ByVal lLotDefault As Integer, ByVal lsubDefault As Integer, ByVal sChgPropertyNumber As String, ByVal miInitials As Integer, ByVal msLiber As String, ByVal msFolio As String, ByVal mbSDAT As Char, ByVal msChangeSheetNumber As Integer, ByVal mDecImprovementValue As Decimal, ByVal miReferanceNumber As Integer, ByVal miConditionOfSale As Integer, ByVal mArmsLengthSale As Char, ByVal mConveyanceType As Char, ByVal mTitleHeldAs As Char, ByVal mGroundRentOnly As Char, ByVal mCalculateTaxUsing As Char, ByVal mDecConsiderationAmount As Decimal, ByVal mBalanceMortgageAmount As Decimal, ByVal miConveyanceCode As Integer, ByVal miPaymentType As Integer, ByVal mDecComputedTax As Decimal, ByVal mDecOverRideTaxAmount As Decimal, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '------------------------------------------------------
        'NOTE: Changes to this code should also be made to the
        'Update_T_TransferHistory, stored procedures in MSSQL.
        '------------------------------------------------------
        Dim sSql As String

        updtTransferHistory = False

        sSql = "Update "
        sSql = sSql & "T_TransferHistory"
        sSql = sSql & " Set "
        sSql = sSql & "mtransferNumber = " & lTransferNumber & ", "
        sSql = sSql & "mtransferDate = "
        sSql = sSql & Parser.parseTimeStamp(dtTransferDate) & ", "
        sSql = sSql & "mtransferType = " & iTransferType & ", "
        sSql = sSql & "minstrumentNumber = '" & Replace(sInstrumentNumber, "'", "''") & "', "
        sSql = sSql & "minstrumentType = " & iInstrumentType & ", "
        sSql = sSql & "minstrumentDate = "
        sSql = sSql & Parser.parseTimeStamp(dtInstrumentDate) & ", "
        sSql = sSql & "mrecordedDate = "
        sSql = sSql & Parser.parseTimeStamp(dtRecordedDate) & ", "
        sSql = sSql & "mrecordedBookType = " & iRecordedBookType & ", "
        sSql = sSql & "mrecordedBook = '" & Replace(sRecordedBook, "'", "''") & "', "
        sSql = sSql & "mrecordedPage = '" & Replace(sRecordedPage, "'", "''") & "', "
        sSql = sSql & "muserId = '" & Replace(sUserId, "'", "''") & "', "
        sSql = sSql & "mchangeTimeStamp = "
        ' mchangeTimeStamp takes the save's timestamp.
        sSql = sSql & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
        ' Decimal amounts such as vSalesAmount are converted implicitly to String and appended
        ' unquoted, so they reach the database as numeric literals.
        sSql = sSql & "msalesAmount = "
        sSql = sSql & vSalesAmount & ", "
        sSql = sSql & "massumedLoanAmount = "
        sSql = sSql & vAssumedLoanAmount & ", "
        sSql = sSql & "mpersonalPropertyAmount = "
        sSql = sSql & vPersonalPropertyAmount & ", "
        sSql = sSql & "mexemptCode = "
        sSql = sSql & iExemptCode & ", "
        sSql = sSql & "mbuildingsOnLand = "
        sSql = sSql & iBuildingsOnLand & ", "
        ' These transfer flags are written as the integers passed in; this method enforces no
        ' range, so whatever coding the caller uses is stored unchanged.
        sSql = sSql & "mgift = "
        sSql = sSql & iGift & ", "
        sSql = sSql & "mlandContract = "
        sSql = sSql & iLandContract & ", "
        sSql = sSql & "mleasedFee = "
        sSql = sSql & iLeasedFee & ", "
        sSql = sSql & "mleasehold = "
        sSql = sSql & iLeasehold & ", "
        sSql = sSql & "mlifeEstate = "
        sSql = sSql & iLifeEstate & ", "
        sSql = sSql & "mmineralRightsReserved = "
        sSql = sSql & iMineralRightsReserved & ", "
        sSql = sSql & "mother = "
        sSql = sSql & iOther & ", "
        sSql = sSql & "mpartInterestTransferred = "
        sSql = sSql & iPartInterestTransferred & ", "
        sSql = sSql & "mgrantorIsMortgagee = "
        sSql = sSql & iGrantorMortgagee & ", "
        sSql = sSql & "mgrantorIsRelative = "
        sSql = sSql & iGrantorRelative & ", "
        sSql = sSql & "mtrade = "
        sSql = sSql & iTrade & ", "
        sSql = sSql & "msaleValid = "
        sSql = sSql & isaleValid & ", "
        sSql = sSql & "msalesSource = "
        sSql = sSql & iSalesSource & ", "
        sSql = sSql & "mmultiPropertySale = "
        sSql = sSql & imultiPropertySale & ", "
        sSql = sSql & "mnumberOfPropertiesInSale = "
        sSql = sSql & iNumOfProperties & ", "
        sSql = sSql & "mfeeDate = "
        sSql = sSql & Parser.parseTimeStamp(dtFeeDate) & ", "
        sSql = sSql & "mconveyanceNumber = "
        sSql = sSql & "'" & Replace(sConveyanceNumber, "'", "''") & "', "
        sSql = sSql & "mdeedNumber = "
        sSql = sSql & "'" & Replace(sDeedNumber, "'", "''") & "', "
        sSql = sSql & "mtransferFee = "
        sSql = sSql & cTransferFee & ", "
        sSql = sSql & "mconveyanceFee = "
        sSql = sSql & cConveyanceFee & ", "
        sSql = sSql & "mpermissiveFee = "
        sSql = sSql & cPermissiveFee & ", "
        sSql = sSql & "mamountPaid = "
        sSql = sSql & cAmountPaid & ", "
        sSql = sSql & "mtransferStatus = "
        sSql = sSql & "'" & Replace(sTransferStatus, "'", "''") & "', "
        sSql = sSql & "mformIndex = "
        sSql = sSql & iFormIndex & ", "
        sSql = sSql & "mnumNewPlatProps = "
        sSql = sSql & iNumNewPlatProps & ", "
        sSql = sSql & "mincPropertyNumber = "
        sSql = sSql & "'" & Replace(sIncPropertyNumber, "'", "''") & "', "
        sSql = sSql & "mstartingPlatNumber = "
        sSql = sSql & "'" & Replace(sStartingPlatNumber, "'", "''") & "', "
        sSql = sSql & "mlotDefault = "
        sSql = sSql & lLotDefault & ", "
        sSql = sSql & "msubDefault = "
        sSql = sSql & lsubDefault & ", "
        sSql = sSql & "mchgPropertyNumber = "
        sSql = sSql & "'" & Replace(sChgPropertyNumber, "'", "''") & "', "
        ' From here the column names are upper case without the m prefix, but they are still items
        ' of the same SET list on the same table.
        sSql = sSql & "INITIALS = "
        sSql = sSql & miInitials & ", "
        sSql = sSql & "LIBER = '"
        sSql = sSql & Replace(msLiber, "'", "''") & "', "
        sSql = sSql & "FOLIO = '"
        sSql = sSql & Replace(msFolio, "'", "''") & "', "
        ' mbSDAT is a Char. With Option Strict Off it is converted to a one-character string for
        ' Replace, so a single-quote character becomes two and is written as ''''.
        sSql = sSql & "SDATFILE = '"
        sSql = sSql & Replace(mbSDAT, "'", "''") & "', "
        sSql = sSql & "CHANGESHEETNUMBER = "
        sSql = sSql & msChangeSheetNumber & ", "
        sSql = sSql & "IMPROVEMENTVALUE = "
        sSql = sSql & mDecImprovementValue & ", "
        sSql = sSql & "REFERANCENUMBER = "
        sSql = sSql & miReferanceNumber & ", "
        sSql = sSql & "CONDITIONSOFSALE = "
        sSql = sSql & miConditionOfSale & ", "
        sSql = sSql & "ARMSLENGTHSALE = '"
        sSql = sSql & Replace(mArmsLengthSale, "'", "''") & "', "
        sSql = sSql & "CONVEYANCETYPE = '"
        sSql = sSql & Replace(mConveyanceType, "'", "''") & "', "
        sSql = sSql & "TITLEHELDAS = '"
        sSql = sSql & Replace(mTitleHeldAs, "'", "''") & "', "
        sSql = sSql & "GROUNDRENTONLY = '"
        sSql = sSql & Replace(mGroundRentOnly, "'", "''") & "', "
        sSql = sSql & "CALCULATETAXUSING = '"
        sSql = sSql & Replace(mCalculateTaxUsing, "'", "''") & "', "
        sSql = sSql & "CONSIDERATIONAMOUNT = "
        sSql = sSql & mDecConsiderationAmount & ", "
        sSql = sSql & "BALANCEMORTGAGEAMOUNT = "
        sSql = sSql & mBalanceMortgageAmount & ", "
        sSql = sSql & "CONVEYANCECODE = "
        sSql = sSql & miConveyanceCode & ", "
        sSql = sSql & "PAYMENTTYPE = "
        sSql = sSql & miPaymentType & ", "
        sSql = sSql & "COMPUTEDTAX = "
        sSql = sSql & mDecComputedTax & ", "
        sSql = sSql & "OVERRIDETAXAMOUNT = "
        ' The last SET item has no trailing comma because the WHERE clause follows directly.
        sSql = sSql & mDecOverRideTaxAmount
        sSql = sSql & " Where "
        ' Only rows whose mtransferHistoryId equals lTransferHistoryID are changed.
        sSql = sSql & "mtransferHistoryId = " & lTransferHistoryID

        Call TransactionLog.logSQLStatement1("test", Now, "updtTransferHistory", sSql, 0, "")

        If moPersist.execBoolean(sSql, lErrNo, sErrDescr) Then
            updtTransferHistory = True
        End If
    End Function

    ''' <summary>
    ''' Reads mdescr from t_calendar for one tax year and property type into sData. A row also
    ''' qualifies only if its mbegeffdate to mendeffdate range contains the fixed date 12/31/9999.
    ''' </summary>
    Public Function getTaxYearDescrByTaxYear(ByVal lPropertyType As Long, ByVal iTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        getTaxYearDescrByTaxYear = False
        sSql = " Select "
        sSql = sSql & "mdescr From t_calendar"
        sSql = sSql & " Where "
        ' Under Option Strict Off the string literal is converted to Date before
        ' Parser.parseTimeStamp formats it.
        sSql = sSql & Parser.parseTimeStamp("12/31/9999") & " BETWEEN "
        sSql = sSql & "mbegeffdate AND mendeffdate"
        sSql = sSql & " AND mtaxyear = " & iTaxYear & " and mpropertyType = " & lPropertyType

        ' Reads here log through logSQLStatement, while the writers above use logSQLStatement1.
        Call TransactionLog.logSQLStatement("test", Now, "getTaxYearDescrByTaxYear", sSql, 0, "")

        ' sData is passed ByRef, so the caller sees whatever array execFillArray produces.
        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getTaxYearDescrByTaxYear = True
        End If
    End Function

    ''' <summary>
    ''' Returns the ID and description of one instrument type, but only rows that are active ('A')
    ''' and whose tax-year range encloses lEffTaxYear. Order By mdisplayorder sorts the rows when
    ''' more than one matches.
    ''' </summary>
    Public Function getInstrumentTypeByID(ByVal lInstrumentTypeID As Long, ByVal lEffTaxYear As Long, ByRef sData(,) As String, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        Dim sSql As String
        getInstrumentTypeByID = False
        sSql = " Select mInstrumentTypeID, "
        sSql = sSql & "mDescription From t_InstrumentType"
        ' lEffTaxYear sits on the left of BETWEEN, so the test is mbegtaxyear <= year <=
        ' mendtaxyear, inclusive at both ends. For example, a row spanning 2010 to 2015 matches
        ' each year from 2010 through 2015.
        sSql = sSql & " Where " & lEffTaxYear & " BETWEEN "
        sSql = sSql & "mbegtaxyear and mendtaxyear AND "
        sSql = sSql & "minstrumenttypeid = " & lInstrumentTypeID & " AND "
        sSql = sSql & "meffstatus = 'A'"
        sSql = sSql & " Order By mdisplayorder"

        Call TransactionLog.logSQLStatement("test", Now, "getInstrumentTypeByID", sSql, 0, "")

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getInstrumentTypeByID = True
        End If
    End Function

    ''' <summary>
    ''' Joins T_Homestead to T_Property on mPropertyId for the given property number. A row is kept
    ''' only when both the homestead row and the property row have tax-year ranges covering
    ''' lEffTaxYear.
    ''' </summary>
    Public Function getHomestead(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        getHomestead = False
        Dim sSql As String
        ' The property number is quoted with inner quotes doubled; the tax year is also placed
        ' inside quotes before being compared with the year columns.
        sSql = "SELECT     T_Homestead.*, T_Property.mpropertyId FROM         T_Homestead INNER JOIN T_Property ON T_Homestead.mPropertyId = T_Property.mpropertyId" & _
                 " WHERE (T_Property.mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "') " & _
                 "AND ('" & lEffTaxYear & "' BETWEEN T_Homestead.mbegTaxYear AND T_Homestead.mendTaxYear) AND ('" & lEffTaxYear & "' BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear) "

        Call TransactionLog.logSQLStatement("test", Now, "getHomestead", sSql, 0, "")

        ' Results are returned through dtTable, loaded under the table name Homestead.
        If moPersist.execFillDataTable("Homestead", dtTable, sSql, Nothing) Then
            getHomestead = True
        End If
    End Function

    ''' <summary>
    ''' Lists the property numbers whose T_Property rows name lDeededOwnerId as deeded owner. No
    ''' tax-year filter is applied, so rows from every effective range count. Distinct returns each
    ''' number once even when several rows carry it.
    ''' </summary>
    Public Function getDeededOwnerPropertyAssociationsById(ByVal lDeededOwnerId As Long, ByRef sData(,) As String, ByVal lErrNo As Integer, ByVal sErrDescr As String) As Boolean
        getDeededOwnerPropertyAssociationsById = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "Distinct(mpropertyNumber)"
        sSql = sSql & " From "
        sSql = sSql & "T_Property"
        sSql = sSql & " Where "
        sSql = sSql & "(mdeededOwnerId  = " & lDeededOwnerId & ")"

        Call TransactionLog.logSQLStatement("test", Now, "getDeededOwnerPropertyAssociationsById", sSql, 0, "")

        If moPersist.execFillArray(sSql, sData, Integer.MaxValue, False, False, lErrNo, sErrDescr) Then
            getDeededOwnerPropertyAssociationsById = True
        End If
    End Function


    ''' <summary>
    ''' Returns each active sys type in category 1325 that is effective in lEffTaxYear, together
    ''' with its city abatement plan columns where a plan exists.
    ''' </summary>
    Public Function getCityAbatementPlan(ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        getCityAbatementPlan = False
        Dim sSql As String
        ' RIGHT OUTER JOIN keeps every qualifying T_SysType row even when no T_CityAbatementPlan
        ' row has that plan type, in which case the plan columns are null. BETWEEN against null
        ' columns is not true, so only the mbegTaxYear is null alternative keeps those unmatched
        ' types. For example, a type with no plan has a null mbegTaxYear and passes through that
        ' test.
        sSql = "SELECT T_SysType.msysTypeId AS MSYSTYPEID, T_SysType.mdescr AS PLANDESCR, T_CityAbatementPlan.* " & _
               " From  T_CityAbatementPlan RIGHT OUTER JOIN       " & _
               " T_SysType ON T_CityAbatementPlan.mplanTypeId = T_SysType.msysTypeId " & _
               " WHERE (T_SysType.msysTypeCategoryId = 1325) " & _
               "and T_SysType.mEffstatus = 'A' " & _
               "and  ('" & lEffTaxYear & "' BETWEEN T_Systype.mbegTaxYear AND T_Systype.mendTaxYear) " & _
               "AND  (('" & lEffTaxYear & "' BETWEEN T_CityAbatementPlan.mbegTaxYear AND T_CityAbatementPlan.mendTaxYear)     " & _
               " or T_CityAbatementPlan.mbegTaxYear is null)  ORDER BY T_SysType.msysTypeId "

        Call TransactionLog.logSQLStatement("test", Now, "getCityAbatementPlan", sSql, 0, "")

        ' Rows are loaded into dtTable as CityAbatementPlan, ordered by msysTypeId. The aliases
        ' MSYSTYPEID and PLANDESCR give the sys-type ID and description fixed names beside the
        ' plan's own columns.
        If moPersist.execFillDataTable("CityAbatementPlan", dtTable, sSql, Nothing) Then
            getCityAbatementPlan = True
        End If
    End Function
    ''' <summary>
    ''' Uses the same join shape as getCityAbatementPlan, but for sys-type category 200 joined on
    ''' mtaxdistrictId, and restricted to the district iTaxDist.
    ''' </summary>
    Public Function getTaxCollectorsProfile(ByVal iTaxDist As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        getTaxCollectorsProfile = False
        Dim sSql As String
        ' The final condition tests T_TaxCollectorsProfile.mTaxDistrictId, a column of the
        ' outer-joined table that is null for sys types with no profile. Such sys types are
        ' therefore not returned, and only profile rows for iTaxDist come back.
        sSql = "SELECT T_TaxCollectorsProfile.* " & _
               " From  T_TaxCollectorsProfile RIGHT OUTER JOIN       " & _
               " T_SysType ON T_TaxCollectorsProfile.mtaxdistrictId = T_SysType.msysTypeId " & _
               " WHERE (T_SysType.msysTypeCategoryId = 200) " & _
               "and T_SysType.mEffstatus = 'A' " & _
               "and  ('" & lEffTaxYear & "' BETWEEN T_Systype.mbegTaxYear AND T_Systype.mendTaxYear) " & _
               "AND  (('" & lEffTaxYear & "' BETWEEN T_TaxCollectorsProfile.mbegTaxYear AND T_TaxCollectorsProfile.mendTaxYear)     " & _
               " or T_TaxCollectorsProfile.mbegTaxYear is null) AND T_TaxCollectorsProfile.mTaxDistrictId = '" & iTaxDist & "' ORDER BY T_SysType.msysTypeId "

        Call TransactionLog.logSQLStatement("test", Now, "getTaxCollectorsProfile", sSql, 0, "")

        ' The rows reach the caller through dtTable, under the table name TaxCollectorsProfile.
        If moPersist.execFillDataTable("TaxCollectorsProfile", dtTable, sSql, Nothing) Then
            getTaxCollectorsProfile = True
        End If
    End Function

    ''' <summary>
    ''' Fetches active city abatement rows for one property number, where the abatement is effective
    ''' in lEffTaxYear. The joined property row must be effective in a year of at least 200199999.
    ''' </summary>
    Public Function getCityAbatement(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSql As String
        Dim lEff2Year As Integer
        ' The property-side year is raised to 200199999 when lEffTaxYear is below it, while the
        ' abatement filter keeps lEffTaxYear. For example, 200099999 tests abatements against
        ' 200099999 but properties against 200199999, whereas 200299999 is used unchanged for
        ' both.
        If lEffTaxYear < 200199999 Then
            lEff2Year = 200199999
        Else
            lEff2Year = lEffTaxYear
        End If
        getCityAbatement = False
        ' Ordering by mYearEnrolled descending puts the most recent enrollment first in dtTable.
        sSql = "SELECT     T_CityAbatement.*, T_Property.mpropertyId " & _
                       "FROM         T_CityAbatement INNER JOIN T_Property ON T_CityAbatement.mPropertyId = T_Property.mpropertyId " & _
                       "WHERE (T_Property.mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "') AND " & _
                       "('" & lEffTaxYear & "' BETWEEN T_CityAbatement.mbegTaxYear AND T_CityAbatement.mendTaxYear) " & _
                       "AND ('" & lEff2Year & "' BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear)  and T_CityAbatement.mEffstatus = 'A' Order by T_CityAbatement.mYearEnrolled desc "

        Call TransactionLog.logSQLStatement("test", Now, "getCityAbatement", sSql, 0, "")

        If moPersist.execFillDataTable("CityAbatement", dtTable, sSql, Nothing) Then
            getCityAbatement = True
        End If
    End Function

    ''' <summary>
    ''' Lists the active lines of one city abatement effective in lEffTaxYear, sorted by
    ''' mabatementYear ascending. sCityAbatementId is declared Integer and is written into the
    ''' statement inside quotes.
    ''' </summary>
    Public Function getCityAbatementLine(ByVal sCityAbatementId As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        getCityAbatementLine = False
        Dim sSql As String
        sSql = "SELECT     T_CityAbatementLine.* " & _
               "FROM         T_CityAbatementLine " & _
               " WHERE (T_CityAbatementLine.mCityAbatementId = '" & sCityAbatementId & "') " & _
               "AND ('" & lEffTaxYear & "' BETWEEN T_CityAbatementLine.mbegTaxYear AND T_CityAbatementLine.mendTaxYear)  and T_CityAbatementline.mEffstatus = 'A' Order by mabatementYear "

        Call TransactionLog.logSQLStatement("test", Now, "getCityAbatementLine", sSql, 0, "")

        ' The lines are loaded into dtTable under the table name CityAbatementLine.
        If moPersist.execFillDataTable("CityAbatementLine", dtTable, sSql, Nothing) Then
            getCityAbatementLine = True
        End If
    End Function

End Class

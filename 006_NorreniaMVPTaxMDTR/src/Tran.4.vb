Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran

    Inherits baseTran

    ''' <summary>
    ''' Function to search for records in the T_Property table.  The search is
    ''' restricted to the records active for a given tax year and state date and
    ''' those that satisfy the selection criteria as defined in a Where clause
    ''' See Also: BaseTran.SearchProperty
    ''' </summary>
    ''' <param name="sWhereClause">
    ''' Where clause containing the selection criteria
    ''' </param>
    ''' <param name="lEffTaxYear">
    ''' Start year for the taxable period
    ''' </param>
    ''' <param name="dtEffdate">
    ''' State date at which value is effective
    ''' </param>
    ''' <param name="sData">
    ''' Result array
    ''' </param>
    ''' <param name="lResultLimit">
    ''' Maximum number of records to be returned
    ''' </param>
    ''' <param name="bMoreRecords">
    ''' Boolean indicating if more records exist in data retrieved from the
    ''' database
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks></remarks>
    Public Function searchRealProperty(ByVal sWhereClause As String, ByVal lEffTaxYear As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal sPropertyType As Integer = 0, Optional ByVal sActiveType As String = "", Optional ByVal bSplBen As Boolean = False) As Boolean
        ' **************************************************
        ' Purpose: Retrieves property information
        '
        ' Inputs:  lEffTaxYear
        '          dtEffdate
        '          sWhereClause
        '
        ' Outputs: sData - An array of selected records
        '          lErrNo - Zero or Err.number
        '          sErrDescr - Error description
        '
        ' Returns: True if successful
        '          False otherwise
        ' Accepts TaxYear, State Date and Where clause for Selection Criteria
        ' ***************************************************
        Dim bReturnVal As Boolean = False

        Dim bSiteAddressValid As Boolean 'Stores the valid paraemter for siteaddress '
        Dim bNoteValid As Boolean 'Stores the valid paraemter for note '
        bNoteValid = checkSeachStr(sData, "T_Note", lErrNo, sErrDescr)
        bSiteAddressValid = checkSeachStr(sData, "T_SiteAddress", lErrNo, sErrDescr)

        Dim sSQL As String 'SQL statement for execution '
        sSQL = " Select Distinct "
        sSQL = sSQL & "T_PROPERTY.mpropertyId, T_PROPERTY.mpropertyType, T_PROPERTY.mpropertyNumber, T_PROPERTY.mmapNumber, T_DESCRIPTION.mlegalDescription, T_SITEADDRESS.mStreetNumber, T_SITEADDRESS.mSTreetNumberSuffix, "
        sSQL = sSQL & " T_SITEADDRESS.mStreetName, T_SITEADDRESS.mStreetNumber1, T_SITEADDRESS.MSTREETNUMBERSUFFIX2, T_SITEADDRESS.mStreetDirection, T_SITEADDRESS.mStreetSuffix, T_SITEADDRESS.mUnitNum, T_SITEADDRESS.mCity, T_SITEADDRESS.mState,"
        sSQL = sSQL & "T_SITEADDRESS.mStrtzip1, T_SITEADDRESS.mStrtZip2, T_SITEADDRESS.mCountry, T_SITEADDRESS.mSdat_Pers_Line1, T_SITEADDRESS.mSdat_Pers_Line2,"
        sSQL = sSQL & "T_SITEADDRESS.mSdat_Pers_Line3, T_SITEADDRESS.mSdat_Pers_Line4, T_DEEDEDOWNER.mname, T_PARTY.mname, T_PARTY.mstreetNumber, T_PARTY.mstreetDirection, "
        sSQL = sSQL & "T_PARTY.mstreetName,T_PARTY.mstreetSuffix, T_PARTY.mcity, T_PARTY.mstate, T_PARTY.mzipCode, T_PARTY.mcountry, T_PROPERTY.msubdivision, "
        sSQL = sSQL & "T_PROPERTY.mGroundRentAmount, T_PROPERTY.mCensusTract, T_SINGLEBRIDGE.mResidentRegistIndicator, T_SINGLEBRIDGE.mVacantHouseIndicator, "
        sSQL = sSQL & "T_SINGLEBRIDGE.mLeadPaintIndicator, T_SINGLEBRIDGE.mMultiFamilyDWelling, T_PROPERTY.mrange, T_PROPERTY.msec, T_PROPERTY.mqtrSec, T_PROPERTY.mqtrQtrSec, "
        sSQL = sSQL & "T_PROPERTY.mtownship, T_PROPERTY.mpropertyNum1, T_PROPERTY.mpropertyNum2, "
        sSQL = sSQL & " DECODE(T_PROPERTY.mdelflag,'D',T_PROPERTY.mdelflag,T_PROPERTY.meffstatus) , T_PARTY.mMailAddress1,T_PARTY.mMailAddress2,T_PARTY.mMailAddress3,T_PARTY.mMailAddress4, "
        sSQL = sSQL & "T_PARTY.mattentionLine,T_PROPERTY.mpropertyNum1, T_PROPERTY.mpropertyNum2,"
        sSQL = sSQL & "T_SINGLEBRIDGE.MCOUNCILMANICDISTRICT, T_SINGLEBRIDGE.MLEGISLATIVEDISTRICT,T_SINGLEBRIDGE.MCONGRESSIONALDISTRICT,"
        sSQL = sSQL & "T_PARTY. MHOUSEFRACTION, T_PARTY.MSHOUSEFRACTION, T_PARTY.MSPANHOUSENUM, T_SINGLEBRIDGE.MPROJECTCODEANDDESCRIPTION, "
        sSQL = sSQL & "NVL(T_S.MBILLTYPE, 0)   "

        sSQL = sSQL & " From  T_DESCRIPTION ,T_DEEDEDOWNER,  "
        sSQL = sSQL & "T_PARTYPROPERTY, T_PARTY , T_SITEADDRESS,  T_SINGLEBRIDGE, T_PROPERTY"

        If bNoteValid = True Then
            sSQL = sSQL & ", T_Note"
        End If
        sSQL = sSQL & ", vwSpecialAssessment t_s "

        sSQL = sSQL & "  WHERE  T_PROPERTY.mdeededOwnerId = T_DEEDEDOWNER.mdeededOwnerId AND T_PROPERTY.mpropertyId = T_PARTYPROPERTY.mpropertyId "
        sSQL = sSQL & " AND T_PARTYPROPERTY.mpartyId = T_PARTY.mpartyId "

        If sPropertyType = 800 Then
            sSQL = sSQL & " AND T_PARTYPROPERTY.mpropertyId = T_SITEADDRESS.mpropertyId "
            sSQL = sSQL & " AND ("
            sSQL = sSQL & lEffTaxYear & " BETWEEN T_SiteAddress.mbegTaxYear AND T_SiteAddress.mendTaxYear)"
        Else
            sSQL = sSQL & " AND T_PARTYPROPERTY.mpropertyId = T_SITEADDRESS.mpropertyId (+) "
            sSQL = sSQL & " and (" & lEffTaxYear & " BETWEEN NVL(T_SITEADDRESS.MBEGTAXYEAR," & lEffTaxYear & ") AND NVL(T_SITEADDRESS.MENDTAXYEAR," & lEffTaxYear & ") AND NVL(T_SITEADDRESS.MEFFSTATUS, 'A') = 'A') "
        End If

        If checkSeachStr(sData, "T_SingleBridge", lErrNo, sErrDescr) Then
            sSQL = sSQL & " AND T_PROPERTY.mpropertyId = T_SINGLEBRIDGE.mpropertyId"
        Else
            sSQL = sSQL & " AND T_PROPERTY.mpropertyId = T_SINGLEBRIDGE.mpropertyId(+)"
        End If

        If bNoteValid = True Then
            sSQL = sSQL & " AND T_Property.mpropertyId = T_Note.MOBJECTID"
        End If

        If bSplBen And sPropertyType = 800 Then
            sSQL = sSQL & " AND T_PROPERTY.mpropertyId = T_S.mpropertyId AND "
            sSQL = sSQL & " T_S.mTaxyear = " & Left(lEffTaxYear.ToString(), 4)
        Else
            sSQL = sSQL & " AND T_PROPERTY.mpropertyId = T_S.mpropertyId(+) AND "
            sSQL = sSQL & " T_S.mTaxyear(+) = " & Left(lEffTaxYear.ToString(), 4)
        End If

        If sPropertyType = 800 Then
            sSQL = sSQL & " and  T_PROPERTY.mpropertyId = T_DESCRIPTION.mpropertyId "
            sSQL = sSQL & " AND ("
            sSQL = sSQL & lEffTaxYear & " BETWEEN T_Description.mbegTaxYear AND T_Description.mendTaxYear)"
        Else
            sSQL = sSQL & " and  T_PROPERTY.mpropertyId = T_DESCRIPTION.mpropertyId(+) "
        End If


        sSQL = sSQL & Replace(sWhereClause, "Where", "AND ")

        If Len(Trim(sActiveType)) = 0 Then  'Does not select for Inactive on Active Roll '
            sSQL = sSQL & " AND (T_Property.meffStatus = 'A')"
            sSQL = sSQL & " AND (T_Description.meffStatus(+) = 'A')"
            sSQL = sSQL & " AND (T_DeededOwner.meffStatus = 'A')"
            sSQL = sSQL & " AND (T_Party.meffStatus = 'A')"

            If bSiteAddressValid = True Then
                sSQL = sSQL & " AND (T_SiteAddress.meffStatus = 'A')"
            End If

        ElseIf UCase(Trim(sActiveType)) = "R" Then
            sSQL = sSQL & " AND ((T_Property.meffStatus = 'I')"
            sSQL = sSQL & " OR (T_Property.mdelFlag = 'D'))"

        End If

        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear)"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_DeededOwner.mbegTaxYear AND T_DeededOwner.mendTaxYear)"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_PartyProperty.mbegTaxYear AND T_PartyProperty.mendTaxYear)"
        sSQL = sSQL & " AND ("

        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)


        sSQL = sSQL & " BETWEEN T_Party.mbegEffDate AND T_Party.mendEffDate)"

        'Implemented PropertyType for Facility R2K-1250  '
        If sPropertyType = 800 Then
            sSQL = sSQL & " AND T_PROPERTY.mpropertyType = " & 800
        ElseIf sPropertyType = 801 Then
            sSQL = sSQL & " AND T_PROPERTY.mpropertyType = " & 801
        ElseIf sPropertyType = 802 Then
            sSQL = sSQL & " AND T_PROPERTY.mpropertyType = " & 802
        End If

        If sOrderBy <> "" Then
            sSQL = sSQL & " Order By " & GetFieldNameForSearchClass(sOrderBy)
            If iOrderByType = 1 Then
                sSQL = sSQL & " ASC "
            Else
                sSQL = sSQL & " DESC "
            End If
        End If

        Call TransactionLog.logSQLStatement("test", Now, "searchRealProperty", sSQL, 0, "")
        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    Public Function searchRealPropertySP(ByVal iPartyType As Integer, ByVal sName As String, ByVal lTaxSetId As Integer, ByVal lEffTaxYear As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************
        ' Purpose: Retrieves list of parcels
        '
        ' Inputs:  sName
        '          lTaxSetId
        '          lEffTaxYear
        '          dtEffdate
        '
        ' Outputs: sData - An array of selected records
        '          lErrNo - Zero or Err.number
        '          sErrDescr - Error description
        '
        ' Returns: True if successful
        '          False otherwise
        ' ***************************************************
        Dim bReturnVal As Boolean
        Dim sSQL As String  ' SQL statement to run. '
        sSQL = "Execute searchForRealPropertiesSP @NameStart = '" & Replace(sName, "'", "''") & "', @TaxSetID = " & lTaxSetId & ", @BegTaxYear = '" & lEffTaxYear & "', @BegEffDate = '" & dtEffdate & "'"
        Call TransactionLog.logSQLStatement("test", Now, "searchRealPropertySP", sSQL, 0, "")
        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    ''' <summary>
    '''  Search for transfer history of parcels which the search criteria is 
    '''  specified in the where clause where the effective date and 
    '''  effective tax year are specified
    ''' </summary>
    ''' <param name="sWhereClause">Where clause which specifies the search criteria</param>
    ''' <param name="lEffTaxYear">Lng[IN] variable specifying the effective tax period</param>
    ''' <param name="dtEffdate">Date[IN] variable specifying the state and effective dates</param>
    ''' <param name="sData">String array[OUT] where the selected values are</param>
    ''' <param name="lResultLimit">Long[IN] variable specifying how many records are to be returned</param>
    ''' <param name="bMoreRecords">Boolean[OUT] variable specifying if there are more records for the same criteria</param>
    ''' <param name="lErrNo">Long[OUT] variable returns the number of the error if the routine is not successful</param>
    ''' <param name="sErrDescr">String[OUT] variable returns the description of the error if the routine is not successful</param>
    ''' <returns>
    '''  Boolean variable as follows: TRUE if the search is successful;
    '''  FALSE otherwise
    ''' </returns>
    ''' <remarks>
    '''  Called from: Any routine<br></br>
    '''  Calls: execFillArray
    ''' </remarks>
    Public Function searchTransferHistory(ByVal sWhereClause As String, _
                                ByVal lEffTaxYear As Integer, _
                                ByVal dtEffdate As Date, _
                                ByRef sData(,) As String, _
                                ByVal lResultLimit As Integer, _
                                ByRef bMoreRecords As Boolean, _
                                Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************
        ' Purpose: Retrieves Transfer History
        '
        ' Parameters:
        '  dtEffDate(in) - state date at which value is effective
        '
        ' Returns: True if successful
        '          False otherwise
        ' ***************************************************
        Dim bReturnVal As Boolean
        Dim sSQL As String  ' SQL statement to run. '

        bReturnVal = False

        sSQL = " Select Distinct "
        sSQL = sSQL & TransactionLog.gsSEARCHTRANSFERHISTORYSELECT
        sSQL = sSQL & " From "
        sSQL = sSQL & "(T_TransferHistory JOIN T_TransferTo ON T_TransferHistory"
        sSQL = sSQL & ".mtransferHistoryId = T_TransferTo.mtransferHistoryId)"
        sSQL = sSQL & sWhereClause

        Call TransactionLog.logSQLStatement("test", Now, "searchTransferHistory", sSQL, 0, "")
        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    ''' <summary>
    ''' Function to get the next set of records from the database.
    ''' See Also: baseTran.nextDeededOwnerSet
    ''' </summary>
    ''' <param name="sData">
    ''' Result array
    ''' </param>
    ''' <param name="lResultLimit">
    ''' Maximum number of records to be returned
    ''' </param>
    ''' <param name="bMoreRecords">
    ''' Boolean indicating if more records exist in data retrieved from the
    ''' database
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks> Called from: Any routine<br></br>
    '''  Calls: execFillArray<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function nextDeededOwnerSet(ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bReturnVal As Boolean
        Dim sSQL As String ' SQL statement to run. '
        sSQL = ""
        bReturnVal = False
        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    ''' <summary>
    ''' Function to get the next set of records from the database.
    ''' See Also: baseTran.nextPropertySet
    ''' </summary>
    ''' <param name="sData">
    ''' Result array
    ''' </param>
    ''' <param name="lResultLimit">
    ''' Maximum number of records to be returned
    ''' </param>
    ''' <param name="bMoreRecords">
    ''' Boolean indicating if more records exist in data retrieved from the
    ''' database
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks> Called from: Any routine<br></br>
    '''  Calls: execFillArray<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function nextPropertySet(ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bReturnVal As Boolean
        Dim sSQL As String ' SQL statement to run. '
        sSQL = ""
        bReturnVal = False
        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    ''' <summary>
    ''' Function to get the next set of records from the database.
    ''' See Also: baseTran.nextPartySet
    ''' </summary>
    ''' <param name="sData">
    ''' Result array
    ''' </param>
    ''' <param name="lResultLimit">
    ''' Maximum number of records to be returned
    ''' </param>
    ''' <param name="bMoreRecords">
    ''' Boolean indicating if more records exist in data retrieved from the
    ''' database
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks> Called from: Any routine<br></br>
    '''  Calls: execFillArray<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function nextPartySet(ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bReturnVal As Boolean
        Dim sSQL As String ' SQL statement to run. '
        sSQL = ""
        bReturnVal = False
        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function
    ''' <summary>
    ''' Function to get the next set of records from the database.
    ''' See Also: baseTran.nextTransferHistorySet
    ''' </summary>
    ''' <param name="sData">
    ''' Result array
    ''' </param>
    ''' <param name="lResultLimit">
    ''' Maximum number of records to be returned
    ''' </param>
    ''' <param name="bMoreRecords">
    ''' Boolean indicating if more records exist in data retrieved from the
    ''' database
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks> Called from: Any routine<br></br>
    '''  Calls: execFillArray<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function nextTransferHistorySet(ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bReturnVal As Boolean
        Dim sSQL As String ' SQL statement to run. '
        sSQL = ""
        bReturnVal = False
        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function
    ''' <summary>
    ''' Function to search for records in the T_DeededOwner table. 
    ''' See Also: baseTran.searchDeededOwner.
    ''' </summary>
    ''' <param name="sWhereClause">
    ''' Where clause containing the selection criteria
    ''' </param>
    ''' <param name="lEffTaxYear">
    ''' Start year for the taxable period
    ''' </param>
    ''' <param name="dtEffdate">
    ''' State date at which value is effective
    ''' </param>
    ''' <param name="sData">
    ''' Result array
    ''' </param>
    ''' <param name="lResultLimit">
    ''' Maximum number of records to be returned
    ''' </param>
    ''' <param name="bMoreRecords">
    ''' Boolean indicating if more records exist in data retrieved from the
    ''' database
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks> Called from: Any routine<br></br>
    '''  Calls: execFillArray<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function searchDeededOwner(ByVal sWhereClause As String, ByVal lEffTaxYear As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************
        ' Purpose: Retrieves DeededOwner
        '
        ' Parameters:
        '  dtEffDate(in) - state date at which value is effective
        '
        ' Returns: True if successful
        '          False otherwise
        ' ***************************************************
        Dim bReturnVal As Boolean
        Dim sSQL As String  ' SQL statement to run. '


        bReturnVal = False

        sSQL = " Select "
        sSQL = sSQL & "T_DeededOwner.mdeededOwnerId, T_DeededOwner.mname, T_Property.mpropertyNumber, T_Property.mpropertyType, T_Description.mlegalDescription, T_Property.mpropertyNum1, T_Property.mpropertyNum2, T_Property.meffStatus "
        sSQL = sSQL & " From "
        sSQL = sSQL & "((T_DeededOwner LEFT JOIN T_Property ON T_DeededOwner"
        sSQL = sSQL & ".mdeededOwnerId = T_Property.mdeededOwnerId"
        sSQL = sSQL & " AND (" & lEffTaxYear
        sSQL = sSQL & " BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear)"
        sSQL = sSQL & " AND (T_Property.meffStatus = 'A'))"
        sSQL = sSQL & " LEFT JOIN T_Description ON T_Property.mpropertyId = T_Description.mpropertyId"
        sSQL = sSQL & " AND (" & lEffTaxYear
        sSQL = sSQL & " BETWEEN T_Description.mbegTaxYear AND "
        sSQL = sSQL & "T_Description.mendTaxYear))"
        sSQL = sSQL & sWhereClause
        sSQL = sSQL & " AND (T_DeededOwner.meffStatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear
        sSQL = sSQL & " BETWEEN T_DeededOwner.mbegTaxYear AND "
        sSQL = sSQL & "T_DeededOwner.mendTaxYear)"

        If sOrderBy <> "" Then
            sSQL = sSQL & " Order By " & GetFieldNameForSearchClass(sOrderBy)
            If iOrderByType = 1 Then
                sSQL = sSQL & " ASC "
            Else
                sSQL = sSQL & " DESC "
            End If
        End If
        Call TransactionLog.logSQLStatement("test", Now, "searchDeededOwner", sSQL, 0, "")

        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    ''' <summary>
    ''' Function to search for records in the T_Party table. 
    ''' See Also: baseTran.searchParty.
    ''' </summary>
    ''' <param name="sWhereClause">
    ''' Where clause containing the selection criteria
    ''' </param>
    ''' <param name="lEffTaxYear">
    ''' Start year for the taxable period
    ''' </param>
    ''' <param name="dtEffdate">
    ''' State date at which value is effective
    ''' </param>
    ''' <param name="sData">
    ''' Result array
    ''' </param>
    ''' <param name="lResultLimit">
    ''' Maximum number of records to be returned
    ''' </param>
    ''' <param name="bMoreRecords">
    ''' Boolean indicating if more records exist in data retrieved from the
    ''' database
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks> Called from: Any routine<br></br>
    '''  Calls: execFillArray, parseTimeStamp<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function searchParty(ByVal sWhereClause As String, ByVal lEffTaxYear As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************
        ' Purpose: Retrieves Party Information
        '
        ' Parameters:
        '  dtEffDate(in) - state date at which value is effective
        '
        ' Returns: True if successful
        '          False otherwise
        ' ***************************************************
        Dim bReturnVal As Boolean
        Dim sSQL As String  ' SQL statement to run. '


        bReturnVal = False

        sSQL = " Select Distinct "
        sSQL = sSQL & " T_Party.mpartyId, T_Party.mname, T_Party.mfirstName, T_Party.mmiddleInitial, T_Party.mlastName, T_Party.mstreetNumber, T_Party.mstreetDirection, T_Party.mstreetName, T_Party.mstreetSuffix, T_Party.mcity, T_Party.mstate, T_Party.mzipCode, T_Party.mcountry, T_Party.mattentionLine, T_Party.msoundexId, T_Party.mstreetSuffixDirection, T_Party.msecondaryAddress, T_Party.mreasonForChangeId, T_Party.mreasonForChangeDescr, T_Party.mmailAddress1, T_Party.mmailAddress2, T_Party.mmailAddress3, T_Party.mmailAddress4,T_Party.mspanHouseNum, T_Party.mhouseFraction,T_Party.MSHOUSEFRACTION "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Party"
        sSQL = sSQL & sWhereClause
        If sWhereClause.Trim.Length > 6 Then
            sSQL = sSQL & " AND (T_Party.meffStatus = 'A')"
        Else
            sSQL = sSQL & "(T_Party.meffStatus = 'A')"
        End If
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_Party.mbegEffDate AND "
        sSQL = sSQL & "T_Party.mendEffDate)"


        If sOrderBy <> "" Then
            sSQL = sSQL & " Order By " & GetFieldNameForSearchClass(sOrderBy)
            If iOrderByType = 1 Then
                sSQL = sSQL & " ASC "
            Else
                sSQL = sSQL & " DESC "
            End If
        End If
        Call TransactionLog.logSQLStatement("test", Now, "searchParty", sSQL, 0, "")
        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    ''' <summary>
    ''' Function to search for records in the T_Party table. 
    ''' See Also: baseTran.searchPartyByPartyType.
    ''' </summary>
    ''' <param name="sWhereClause">
    ''' Where clause containing the selection criteria
    ''' </param>
    ''' <param name="lEffTaxYear">
    ''' Start year for the taxable period
    ''' </param>
    ''' <param name="dtEffdate">
    ''' State date at which value is effective
    ''' </param>
    ''' <param name="sData">
    ''' Result array
    ''' </param>
    ''' <param name="lResultLimit">
    ''' Maximum number of records to be returned
    ''' </param>
    ''' <param name="bMoreRecords">
    ''' Boolean indicating if more records exist in data retrieved from the
    ''' database
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks> Called from: Any routine<br></br>
    '''  Calls: execFillArray, parseTimeStamp<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function searchPartyByPartyType(ByVal sWhereClause As String, ByVal lEffTaxYear As Integer, ByVal dtEffdate As Date, ByRef sData(,) As String, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************
        ' Purpose: Retrieves Party Information
        '
        ' Parameters:
        '  dtEffDate(in) - state date at which value is effective
        '
        ' Returns: True if successful
        '          False otherwise
        ' ***************************************************
        Dim bReturnVal As Boolean
        Dim sSQL As String  ' SQL statement to run. '


        bReturnVal = False

        sSQL = " Select Distinct "
        sSQL = sSQL & " T_Party.mpartyId, T_Party.mname, T_Party.mfirstName, T_Party.mmiddleInitial, T_Party.mlastName, T_Party.mstreetNumber, T_Party.mstreetDirection, T_Party.mstreetName, T_Party.mstreetSuffix, T_Party.mcity, T_Party.mstate, T_Party.mzipCode, T_Party.mcountry, T_Party.mattentionLine, T_Party.msoundexId, T_Party.mstreetSuffixDirection, T_Party.msecondaryAddress, T_Party.mreasonForChangeId, T_Party.mreasonForChangeDescr, T_Party.mmailAddress1, T_Party.mmailAddress2, T_Party.mmailAddress3, T_Party.mmailAddress4,T_Party.mspanHouseNum, T_Party.mhouseFraction,T_Party.MSHOUSEFRACTION "
        sSQL = sSQL & " From "
        sSQL = sSQL & "(T_Party LEFT JOIN T_PartyProperty ON T_Party.mpartyId = T_PartyProperty.mpartyId)"
        sSQL = sSQL & sWhereClause
        sSQL = sSQL & " AND (T_Party.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_PartyProperty.meffStatus = 'A')"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_Party.mbegEffDate AND "
        sSQL = sSQL & "T_Party.mendEffDate)"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_PartyProperty.mbegEffDate AND "
        sSQL = sSQL & "T_PartyProperty.mendEffDate)"


        If sOrderBy <> "" Then
            sSQL = sSQL & " Order By " & GetFieldNameForSearchClass(sOrderBy)
            If iOrderByType = 1 Then
                sSQL = sSQL & " ASC "
            Else
                sSQL = sSQL & " DESC "
            End If
        End If
        Call TransactionLog.logSQLStatement("test", Now, "searchPartyByPartyType", sSQL, 0, "")

        If (moPersist.execFillArray(sSQL, sData, lResultLimit, False, bMoreRecords, lErrNo, sErrDescr)) Then
            ' Extract the data
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    ''' <summary>
    ''' Inserts a new record into the T_OfficeHolder table.
    ''' </summary>
    ''' <param name="lOfficeHolderId">
    ''' Unique id from the T_OfficeHolder table
    ''' </param>
    ''' <param name="lBegTaxYear">
    ''' Beginning year for the tax period during which the record is valid
    ''' </param>
    ''' <param name="lEndTaxYear">
    ''' Ending year for the tax period during which the record is valid
    ''' </param>
    ''' <param name="dtBegEffDate">
    ''' Beginning state date at which the record is effective
    ''' </param>
    ''' <param name="dtEndEffDate">
    ''' Ending state date at which the record is effective
    ''' </param>
    ''' <param name="iOfficePartyType">
    ''' String containing the value paramId located on table T_Parameter
    ''' representing the type of party id
    ''' </param>
    ''' <param name="sUserId">
    ''' String containing the logon name of the current user 
    ''' </param>
    ''' <param name="sEffStatus">
    ''' String containing the value:<br></br>
    '''      A - for process posted<br></br>
    '''      P - for processed not posted
    ''' </param>
    ''' <param name="dtChangeTimeStamp">
    ''' Times at which the update process was executed
    ''' </param>
    ''' <param name="lCountyParameterId">
    ''' Long integer associated with this xecution of the routine
    ''' </param>
    ''' <param name="lPartyID">
    ''' Long integer containing the number in the database file of the party id
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks>
    '''  Called from: Any routine<br></br>
    '''  Calls: execBoolean, parseTimeStamp<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function insertOfficeHolder(ByVal lOfficeHolderId As Integer, ByVal lBegTaxYear As Integer, ByVal lEndTaxYear As Integer, ByVal dtBegEffDate As Date, ByVal dtEndEffDate As Date, ByVal iOfficePartyType As Integer, ByVal sUserId As String, ByVal sEffStatus As String, ByVal dtChangeTimeStamp As Date, ByVal lCountyParameterId As Integer, ByVal lPartyID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************
        ' Purpose: inserts a record into the OfficeHolder table
        '
        ' Inputs:  lOfficeHolderId
        '          lBegTaxYear
        '          lEndTaxYear
        '          dtBegEffdate
        '          dtEndEffdate
        '          iOfficePartyType
        '          sUserId
        '          sEffStatus
        '          dtChangeTimeStamp
        '          lCountyParameterId
        '          lPartyId
        '
        ' Outputs: lErrNo - Zero or Err.number
        '          sErrDescr - Error description
        '
        ' Returns: True if successful
        '          False otherwise
        ' ***************************************************
        Dim bReturnVal As Boolean
        Dim sSQL As String 'database command to be executed

        bReturnVal = False

        sSQL = "Insert  Into "
        sSQL = sSQL & "T_OfficeHolder "
        sSQL = sSQL & "(mofficeHolderId, "
        sSQL = sSQL & "mbegTaxYear, "
        sSQL = sSQL & "mendTaxYear, "
        sSQL = sSQL & "mbegEffDate, "
        sSQL = sSQL & "mendEffDate, "
        sSQL = sSQL & "mofficePartyType, "
        sSQL = sSQL & "muserId, "
        sSQL = sSQL & "meffStatus, "
        sSQL = sSQL & "mchangeTimeStamp, "
        sSQL = sSQL & "mcountyParameterId, "
        sSQL = sSQL & "mpartyId"
        sSQL = sSQL & ")"
        sSQL = sSQL & " Values "
        sSQL = sSQL & "(" & lOfficeHolderId & ", "
        sSQL = sSQL & lBegTaxYear & ", "
        sSQL = sSQL & lEndTaxYear & ", "
        sSQL = sSQL & Parser.parseTimeStamp(dtBegEffDate) & ", "
        sSQL = sSQL & Parser.parseTimeStamp(dtEndEffDate) & ", "
        sSQL = sSQL & iOfficePartyType & ", "
        sSQL = sSQL & "'" & Replace(sUserId, "'", "''") & "', "
        sSQL = sSQL & "'" & Replace(sEffStatus, "'", "''") & "', "
        sSQL = sSQL & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
        sSQL = sSQL & lCountyParameterId & ", "
        sSQL = sSQL & lPartyID & ")"
        Call TransactionLog.logSQLStatement("test", Now, "insertOfficeHolder", sSQL, 0, "")

        If (moPersist.execBoolean(sSQL, lErrNo, sErrDescr)) Then
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

    ''' <summary>
    ''' Inserts a new record into the T_TransferFrom  table.
    ''' </summary>
    ''' <param name="lTransferFromId">
    ''' Unique id for the T_TransferFrom table
    ''' </param>
    ''' <param name="iPropertyType"></param>
    ''' <param name="sPropertyNumber">
    ''' String containing the number associated with the property  
    ''' </param>
    ''' <param name="sDeededOwner">
    ''' String containing the name associated with the deeded owner
    ''' </param>
    ''' <param name="sMapNumber">
    ''' String containing the number associated with the map
    ''' </param>
    ''' <param name="sUserId">
    ''' String containing the logon name of the current user 
    ''' </param>
    ''' <param name="dtChangeTimeStamp">
    ''' Times at which the update process was executed
    ''' </param>
    ''' <param name="lPropertyId">
    ''' Long integer containing the number associated with this property in the 
    ''' database
    ''' </param>
    ''' <param name="lTransferHistoryId">
    ''' Long integer containing the number associated with the history of the 
    ''' transfer
    ''' </param>
    ''' <param name="lTaxSetId">
    ''' Long integer containing the number id associated with the tax set
    ''' </param>
    ''' <param name="sTransferStatus">
    ''' String containing the value:<br></br>
    '''      I - for Inactive<br></br>
    '''      R - for Reactivate<br></br>
    '''      W - for Reinstated<br></br>
    '''      E - for Retired/Taxable<br></br>
    '''      X - for Do Not Reactivate<br></br>
    '''      Y - for Do Not Reinstate
    ''' </param>
    ''' <param name="lErrNo">
    ''' Returns the number of the error if an error occurs during processing
    ''' </param>
    ''' <param name="sErrDescr">
    ''' Returns the text associated with an error if an error occurs during
    ''' processing
    ''' </param>
    ''' <returns>
    '''      TRUE - Function completes successfully
    '''      FALSE - Function does not complete successfully
    ''' </returns>
    ''' <remarks>
    '''  Called from: Any routine<br></br>
    '''  Calls: execBoolean, parseTimeStamp<br></br>
    '''  Documentation on this function has been verified.<br></br>
    ''' </remarks>
    Public Function insertTransferFrom(ByVal lTransferFromId As Integer, ByVal iPropertyType As Integer, ByVal sPropertyNumber As String, _
                                ByVal sDeededOwner As String, ByVal sMapNumber As String, ByVal sUserId As String, _
                                ByVal dtChangeTimeStamp As Date, ByVal lPropertyId As Integer, ByVal lTransferHistoryId As Integer, _
                                ByVal lTaxSetId As Integer, ByVal sTransferStatus As String, ByVal sWard As String, ByVal sSection As String, _
                                Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************
        ' Purpose: inserts a record into the TransferFrom table
        '
        ' Outputs: lErrNo - Zero or Err.number
        '          sErrDescr - Error description
        '
        ' Returns: True if successful
        '          False otherwise
        ' ***************************************************
        Dim bReturnVal As Boolean
        Dim sSQL As String 'database command to be executed

        bReturnVal = False

        sSQL = "Insert  Into "
        sSQL = sSQL & "T_TransferFrom ("
        sSQL = sSQL & "mtransferFromId, "
        sSQL = sSQL & "mpropertyType, "
        sSQL = sSQL & "mpropertyNumber, "
        sSQL = sSQL & "mdeededOwner, "
        sSQL = sSQL & "mmapNumber, "
        sSQL = sSQL & "muserId, "
        sSQL = sSQL & "mchangeTimeStamp, "
        sSQL = sSQL & "mpropertyId, "
        sSQL = sSQL & "mtransferHistoryId, "
        sSQL = sSQL & "mtaxSetId, "
        sSQL = sSQL & "mtransferStatus, "
        sSQL = sSQL & "mWard, "
        sSQL = sSQL & "mSection)"
        sSQL = sSQL & " Values ("
        sSQL = sSQL & lTransferFromId & ", "
        sSQL = sSQL & iPropertyType & ", "
        sSQL = sSQL & "'" & Replace(sPropertyNumber, "'", "''") & "', "
        sSQL = sSQL & "'" & Replace(sDeededOwner, "'", "''") & "', "
        sSQL = sSQL & "'" & Replace(sMapNumber, "'", "''") & "', "
        sSQL = sSQL & "'" & Replace(sUserId, "'", "''") & "', "
        sSQL = sSQL & Parser.parseTimeStamp(dtChangeTimeStamp) & ", "
        sSQL = sSQL & lPropertyId & ", "
        sSQL = sSQL & lTransferHistoryId & ", "
        sSQL = sSQL & lTaxSetId & ", "
        sSQL = sSQL & "'" & Replace(sTransferStatus, "'", "''") & "', "
        sSQL = sSQL & "'" & Replace(sWard, "'", "''") & "', "
        sSQL = sSQL & "'" & Replace(sSection, "'", "''") & "')"
        Call TransactionLog.logSQLStatement("test", Now, "insertTransferFrom", sSQL, 0, "")

        If (moPersist.execBoolean(sSQL, lErrNo, sErrDescr)) Then
            bReturnVal = True
        End If
        Return bReturnVal
    End Function

End Class

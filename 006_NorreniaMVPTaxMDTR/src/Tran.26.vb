' Reads active, date-bounded rows from the property tax tables into a DataTable supplied by the
' caller. Each public function builds a SELECT by joining strings. It filters on one key value, on
' meffStatus = 'A', and on either a tax year that lies between the begin and end tax year columns
' or an effective date that lies between the begin and end effective date columns. The statement
' is then passed to logSQLStatement and to moPersist.execFillDataTable, and the function returns
' the Boolean that execFillDataTable gives back. getAllPartiesByPropID joins parties to their
' property links, and getCurrTaxYear reads the control table without any filter.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

#Region " Table Reading "

        ''' <summary>
        ''' Fills dtTable with the active site address rows of one property whose tax year span
        ''' covers lEffTaxYear; BETWEEN includes both ends, so a year of 12 matches a row spanning
        ''' 10 to 12, and also a row spanning 12 to 12.
        ''' </summary>
        Public Function getSiteAddressByPropertyIdIntoTable( _
        ByVal propertyId As Integer, _
        ByVal lEffTaxYear As Integer, _
        ByRef sData(,) As String, _
        ByRef dtTable As System.Data.DataTable, _
        Optional ByRef lErrNo As Integer = 0, _
        Optional ByRef sErrDescr As String = "") As Boolean

            ' Starts as False, so the function reports failure unless the fill call succeeds.
            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""
        ' The following SQL was generated against the backup database
        ' Owner ID = dbo
        ' Date format is Y2K Jan 01 2005 ( 100 )

            sSQLStatement = " Select "
            sSQLStatement &= "MSITE_ADDRESSID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MEFFSTATUS, MCHANGETIMESTAMP, MUSERID, MADDRSEQ, " _
            & "MPROPERTYID, MADDRTYPE, MSTREETNUMBER, MSTREETNUMBERSUFFIX, MSTREETNUMBER1, MSTREETSUFFIX, MENDNUM, MENDSUFX, MUNITNUM, " _
            & "MSTREETDIRECTION, MSTREETNAME, MSTREETNUMBERSUFFIX2, MSTRTSIDE, MCITY, MSTRTZIP1, MSTRTZIP2, MGPSX, MGPSY, " _
            & "MGPSZ, MIMPRCODE, MLANDSEQ, MCENSUSTR, MCENSUSBK, MPLANDIST, MFLOODPL, MFREEFORM1, MCODE911, MZONCODE, MZONDESC, MINT1, " _
            & "MINT2, MINT3, MFREEFORM2, MSTRTZIP3, MSTRTZIP4, MSDAT_PERS_LINE1, MSDAT_PERS_LINE2, MSDAT_PERS_LINE3, MSDAT_PERS_LINE4, MCOUNTRY, MSTATE, MSUBDIVISION, MZIP_CKDIG, MZIP_PLUS2"
            sSQLStatement &= " From "
            sSQLStatement &= "T_SiteAddress"
            sSQLStatement &= " Where "
            ' propertyId is an Integer, so it is written as bare digits and needs no quoting; a
            ' propertyId of 0 or a negative value still gives valid SQL and most likely matches no
            ' rows.
            sSQLStatement = sSQLStatement & "(mpropertyId  = " & propertyId & ")"
            ' Only rows with status 'A' are read, so rows with any other status code never reach
            ' the caller.
            sSQLStatement &= " AND (meffStatus = 'A')"
            sSQLStatement &= " AND ("
            ' The tax year is put before BETWEEN and the two row columns after it, which tests
            ' whether the year lies inside each row's own span rather than comparing a column to a
            ' fixed range.
            sSQLStatement &= CStr(lEffTaxYear)
            sSQLStatement &= " BETWEEN mbegTaxYear AND mendTaxYear)"

        ' Logging happens before the query runs, so the statement is recorded even when the fill
        ' then fails.
        Call logSQLStatement("test", Now, "getSiteAddressByPropertyId", sSQLStatement)
        ' The first argument is the label that this method passes along with dtTable; each method
        ' in this file uses its own label.
        If moPersist.execFillDataTable("SiteAddress", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If
            Return bReturn

        End Function

        ''' <summary>
        ''' Same pattern as the site address read, but against the description table: the legal
        ''' description and location address columns of one property for the tax year given.
        ''' </summary>
        Public Function getDescriptionByPropertyIdIntoTable( _
        ByVal propertyId As Integer, _
        ByVal lEffTaxYear As Integer, _
        ByRef sData(,) As String, _
        ByRef dtTable As System.Data.DataTable, _
        Optional ByRef lErrNo As Integer = 0, _
        Optional ByRef sErrDescr As String = "") As Boolean

            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""
        ' The following SQL was generated against the backup database
        ' Owner ID = dbo
        ' Date format is Y2K Jan 01 2005 ( 100 )

        sSQLStatement = " Select "
            sSQLStatement &= "MDESCRIPTIONID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MLEGALDESCRIPTION, " _
            & "MLOCSTRDIR, MLOCSTRNO, MLOCSTRNAME, MLOCSTRSUFFIX, MLOCCITY, MLOCSTATE, " _
            & "MLOCZIPCODE, MLOCDESCRIPTION, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MPROPERTYID," _
            & "MLOCSTRNO2, MLOCSTRPRETYPE, MLOCSTRSUFFIXDIR, MCOUNTRY, MSECONDARYADDRESS"
            sSQLStatement &= " From "
            sSQLStatement &= "T_Description"
            sSQLStatement &= " Where "
            ' As with the other reads by property id, the Integer key is written as digits without
            ' quotes.
            sSQLStatement = sSQLStatement & "(mpropertyId  = " & propertyId & ")"
            sSQLStatement &= " AND (meffStatus = 'A')"
            sSQLStatement &= " AND ("
            sSQLStatement &= CStr(lEffTaxYear)
            sSQLStatement &= " BETWEEN mbegTaxYear AND mendTaxYear)"

        ' The name passed here matches the method, so log entries can be traced back to this read.
        Call logSQLStatement("test", Now, "getDescriptionByPropertyIdIntoTable", sSQLStatement)
        If moPersist.execFillDataTable("Description", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Reads the active rows that link one property to its parties, including the party type
        ''' and party id, for the tax year given; a property with several parties yields one row per
        ''' link.
        ''' </summary>
        Public Function getPartyPropertyByPropertyIdIntoTable( _
          ByVal propertyId As Integer, _
          ByVal lEffTaxYear As Integer, _
          ByRef sData(,) As String, _
          ByRef dtTable As System.Data.DataTable, _
          Optional ByRef lErrNo As Integer = 0, _
          Optional ByRef sErrDescr As String = "") As Boolean

            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""
            ' The following SQL was generated against the backup database
            ' Owner ID = dbo
            ' Date format is Y2K Jan 01 2005 ( 100 )

            sSQLStatement = " Select "
            sSQLStatement &= "MPARTYPROPERTYID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MPARTYTYPE, " _
            & "MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MYPARTYPROPERTYID, MPROPERTYID, MPARTYID"
            sSQLStatement &= " From "
            sSQLStatement &= "T_PartyProperty"
            sSQLStatement &= " Where "
            ' The property id filter, together with the tax year filter below, can still return
            ' more than one row, one for each party linked in that year.
            sSQLStatement = sSQLStatement & "(mpropertyId  = " & propertyId & ")"
            sSQLStatement &= " AND (meffStatus = 'A')"
            sSQLStatement &= " AND ("
            sSQLStatement &= CStr(lEffTaxYear)
            sSQLStatement &= " BETWEEN mbegTaxYear AND mendTaxYear)"

            Call logSQLStatement("test", Now, "getSiteAddressByPropertyId", sSQLStatement)
            ' Fills dtTable under the label PartyProperty; the result depends only on whether this
            ' fill succeeds.
            If moPersist.execFillDataTable("PartyProperty", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If
            Return bReturn

        End Function

        ''' <summary>
        ''' This function gets a single record from the T_Property table from a PropertyNumber parameter
        ''' </summary>
        ''' <param name="PropertyNumber">PropertyNumber is a String parameter (%ParcelId%)</param>
        ''' <remarks>Function written for SDAT_B4</remarks>
        Public Function getPropertyByPropertyIdIntoTable(ByVal PropertyNumber As String, _
            ByVal lEffTaxYear As Integer, _
            ByRef sData(,) As String, _
            ByRef dtTable As System.Data.DataTable, _
            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
            ' Unlike the other property reads, this one filters on the property number text rather
            ' than on the numeric property id.
            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""
            ' The following SQL was generated against the backup database
            ' Owner ID = dbo
            ' Date format is Y2K Jan 01 2005 ( 100 )

            sSQLStatement = " Select "
            sSQLStatement &= "MPROPERTYID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MPROPERTYTYPE, MPROPERTYNUMBER, MPROPERTYNUM1, MPROPERTYNUM2, " _
            & "MMAPNUMBER, MPOLITICALTOWNSHIP, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MDEEDEDOWNERID, MCAMAID, MMANUFID, MROUTINGNUMBER, " _
            & "MSUBTYPE, MACRES, MQTRQTRSEC, MQTRSEC, MSEC, MTOWNSHIP, MRANGE, MSUBDIVISION, MSUBSECTION, MBLOCK, MPLAT, MPROPERTYCLASS, " _
            & "MZONINGCODE, MUSECODE, MNUMBERHOUSEHOLDS, MNEIGHBORHOOD, MCENSUSTRACT, MCLASSEXTENSION, MFRONTFOOTAGE, MNEWCONSTRUCTION, MWATERSHED, " _
            & "MDEEDVOLUME, MDEEDPAGE, MPLATBOOK, MPLATPAGE, MMAPBOOK, MMAPPAGE, MPENREMITAPPLNUMBER, MEXEMPTAPPLNUMBER, MAUDITORCODE, " _
            & "MTREASURERCODE, MSUSPEND, MSTATECHARTERNUMBER, MSTATEEMPLOYERID, MFEDERALEMPLOYERID, MFEDERALINDUSTRYCODE, MSOCIALSECURITYNUMBER, MVENDORLICENSENUMBER, MINCORPORATIONDATE, " _
            & "MSTARTDATEOFBUSINESS, MTYPEOFFILER, MFORMFILED, MSUPPLEMENTALFORMSFILED, MBUSINESSTYPECODE, MTERMINATIONREASON, MPARCELTYPE, MLOTSIZE, MGROUNDRENTFLAG, MGROUNDRENTAMOUNT, MDELFLAG"
            sSQLStatement &= " From "
            sSQLStatement &= "T_Property"
            sSQLStatement &= " Where "
            ' Each single quote in PropertyNumber is doubled, so a value such as AB'12 becomes
            ' 'AB''12' and the quoted literal still ends where intended.
            sSQLStatement = sSQLStatement & "(mpropertyNumber  = '" & Replace(PropertyNumber, "'", "''") & "')"
            sSQLStatement &= " AND (meffStatus = 'A')"
            sSQLStatement &= " AND ("
            sSQLStatement &= CStr(lEffTaxYear)
            ' The tax year span test is the same as in the other property reads; an active
            ' property row whose span does not include lEffTaxYear is left out.
            sSQLStatement &= " BETWEEN mbegTaxYear AND mendTaxYear)"

            Call logSQLStatement("test", Now, "getPropertyByPropertyIdIntoTable", sSQLStatement)
            If moPersist.execFillDataTable("Property", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If
            Return bReturn
        End Function

        ''' <summary>
        ''' Reads the active party row for one party id whose effective date span covers dtEffDate,
        ''' rather than testing a tax year.
        ''' </summary>
        Public Function getPartyByPartyID(ByVal iPartyID As Integer, _
          ByRef sData(,) As String, _
          ByRef dtTable As System.Data.DataTable, _
          ByVal dtEffDate As Date, _
          Optional ByRef lErrNo As Integer = 0, _
          Optional ByRef sErrDescr As String = "") As Boolean

            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""
            ' The following SQL was generated against the backup database
            ' Owner ID = dbo
            ' Date format is Y2K Jan 01 2005 ( 100 )

        sSQLStatement = " Select "
            sSQLStatement &= "MPARTYID, MBEGEFFDATE, MENDEFFDATE, MBEGTAXYEAR, MENDTAXYEAR, MNAME, MNAME2, MNAME3, MFIRSTNAME, MMIDDLEINITIAL, MLASTNAME, MNAMESUFFIX, " _
            & "MPHONE, MOPTPHONE, MOPTPHONETYPE, MSOCSECNUMBER, MGOVEMPLOYEE, MBANKRUPTCY, MBUSINESS, MSTREETNAME, MSTREETNUMBER, MSTREETDIRECTION, MSTREETSUFFIX, MSTREETSUFFIXDIRECTION, " _
            & "MCITY, MMAILADDRESS1, MMAILADDRESS2, MMAILADDRESS3, MMAILADDRESS4, MSECONDARYADDRESS, MMAILTOLOCATION, MREASONFORCHANGEID, MREASONFORCHANGEDESCR, MSTATE, MZIPCODE, MCOUNTRY, " _
            & "MATTENTIONLINE, MEMAILADDRESS, MSOUNDEXID, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, MADDRESSTYPE, MHOUSEFRACTION, MSHOUSEFRACTION, MSPANHOUSENUM, MUNIT, MSPOUSESOCSECNUMBER, " _
            & "MPHONETYPE, MOWNER1, MOWNER2, MOWNER3, MCONT1, MCONT2, MZIP_CKDIG, MZIP_PLUS2, MBADCHECK"
            sSQLStatement &= " From "
            sSQLStatement &= "T_Party"
            sSQLStatement &= " Where "
            ' iPartyID is an Integer and is written as bare digits.
            sSQLStatement = sSQLStatement & "(mpartyid = " & iPartyID & ")"
            sSQLStatement &= " AND (meffStatus = 'A')"
            sSQLStatement &= " AND ("
            ' The text returned by Parser.parseTimeStamp is inserted as it stands, so it must
            ' already be a complete SQL date literal, including any quotes, for the BETWEEN test
            ' to compile.
            sSQLStatement &= Parser.parseTimeStamp(dtEffDate)
            ' Rows are chosen by effective dates here, so a party that changed during a year is
            ' matched by the version in force on dtEffDate.
            sSQLStatement &= " BETWEEN mbegEffDate AND mendEffDate)"
            Call logSQLStatement("test", Now, "getPartyByPartyID", sSQLStatement)
            If moPersist.execFillDataTable("Party", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If
            Return bReturn
        End Function

        ''' <summary>
        ''' Reads every active personal property row with the given validity code whose effective
        ''' date span covers dtEffDate, sorted by row number.
        ''' </summary>
        Public Function getPPRecordsToUpdatePropertyTables(ByVal rec_Validity As String, _
           ByRef sData(,) As String, _
           ByRef dtTable As System.Data.DataTable, _
           ByVal dtEffDate As Date, _
           Optional ByRef lErrNo As Integer = 0, _
           Optional ByRef sErrDescr As String = "") As Boolean
            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""
            ' The following SQL was generated against the backup database
            ' Owner ID = dbo
            ' Date format is Y2K Jan 01 2005 ( 100 )

            sSQLStatement = " Select "
            sSQLStatement &= "MSDATPERSID, MINTERFACECONTROLID, MROWNUMBER, MPROPERTYID, MBEGDATE, MENDDATE, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, " _
            & "MCHANGETIMESTAMP, MEFFSTATUS, MUSERID, MPROPERTYNUMBER, MPTA_CORP_NAME, MPMA_OWNER_L1, MPMA_OWNER_L2, MPTA_TRADE_NAME, MPMA_ADDR_L1, " _
            & "MPMA_ADDR_L2, MPMA_ADDR_L3, MPMA_ADDR_L4, MPMA_CITY, MPMA_STATE, MPMA_ZIPCODE, MBUSINESS_TYPE, MASSESSMENT_YEAR, MPPND_BASE_MD, " _
            & "MPPND_BASE_CITY, MPPND_TRANS_CODE, MPPND_BASE_ADJ_MD, MPPND_BASE_ADJ_CITY, MPPND_REF_PAGE, MPPND_REF_XTRACT, MPPND_PREF_PAGE, MPPND_PREF_XTRACT, MPPND_ESTIMATED, " _
            & "MCERTIFICATION_DATE, MPREMISE_ADDRESS_LINE_1, MPREMISE_ADDRESS_LINE_2, MPREMISE_ADDRESS_LINE_3, MPREMISE_ADDRESS_LINE_4, MPREMISE_ADDRESS_CITY, MPREMISE_ADDRESS_STATE, MPREMISE_ADDRESS_ZIP, MPMA_COUNTRY, " _
            & "MINTEREST_REFUND_INDICATOR, MFCS_CITY_LINE, MCERT_DATE, MC_DATE, MREC_VALIDITY, MENTITYSTATUS"
            sSQLStatement &= " From "
            sSQLStatement &= "T_PERSONALPROPERTY"
            sSQLStatement &= " Where "
            ' rec_Validity is quoted, and any single quotes in it are doubled before it is
            ' inserted.
            sSQLStatement = sSQLStatement & "(mrec_validity  = '" & Replace(rec_Validity, "'", "''") & "')"
            sSQLStatement &= " AND (meffStatus = 'A')"
            sSQLStatement &= " AND ("
            sSQLStatement &= Parser.parseTimeStamp(dtEffDate)
            sSQLStatement &= " BETWEEN mbegEffDate AND mendEffDate)"
            ' Sorting by mRowNumber gives the rows back in their stored row order, so callers that
            ' walk dtTable from first to last see them in that sequence.
            sSQLStatement &= " Order By mRowNumber"

            ' This read logs under the category PP rather than test, which sets its entries apart
            ' from the other reads in this file.
            Call logSQLStatement("PP", Now, "getPPRecordsToUpdatePropertyTables", sSQLStatement)
            If moPersist.execFillDataTable("PP", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If
            Return bReturn
        End Function
        ''' <param name="SDATPersID">Parameter from a column in T_PersonalProperty each record has an unique SDATPersID, so only the one Row will be transferred by this function for a given SDATPersID</param>
        ''' <remarks>Function written More specifically for SDAT_B4</remarks>
        Public Function getPPBySDATID(ByVal SDATPersID As Integer, _
           ByRef sData(,) As String, _
           ByRef dtTable As System.Data.DataTable, _
           ByVal dtEffDate As Date, _
           Optional ByRef lErrNo As Integer = 0, _
           Optional ByRef sErrDescr As String = "") As Boolean
            ' Uses the same column list as getPPRecordsToUpdatePropertyTables, so callers get one
            ' row shape from both methods.
            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""
            ' The following SQL was generated against the backup database
            ' Owner ID = dbo
            ' Date format is Y2K Jan 01 2005 ( 100 )

            sSQLStatement = " Select "
            sSQLStatement &= "MSDATPERSID, MINTERFACECONTROLID, MROWNUMBER, MPROPERTYID, MBEGDATE, MENDDATE, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, " _
            & "MCHANGETIMESTAMP, MEFFSTATUS, MUSERID, MPROPERTYNUMBER, MPTA_CORP_NAME, MPMA_OWNER_L1, MPMA_OWNER_L2, MPTA_TRADE_NAME, MPMA_ADDR_L1, " _
            & "MPMA_ADDR_L2, MPMA_ADDR_L3, MPMA_ADDR_L4, MPMA_CITY, MPMA_STATE, MPMA_ZIPCODE, MBUSINESS_TYPE, MASSESSMENT_YEAR, MPPND_BASE_MD, " _
            & "MPPND_BASE_CITY, MPPND_TRANS_CODE, MPPND_BASE_ADJ_MD, MPPND_BASE_ADJ_CITY, MPPND_REF_PAGE, MPPND_REF_XTRACT, MPPND_PREF_PAGE, MPPND_PREF_XTRACT, MPPND_ESTIMATED, " _
            & "MCERTIFICATION_DATE, MPREMISE_ADDRESS_LINE_1, MPREMISE_ADDRESS_LINE_2, MPREMISE_ADDRESS_LINE_3, MPREMISE_ADDRESS_LINE_4, MPREMISE_ADDRESS_CITY, MPREMISE_ADDRESS_STATE, MPREMISE_ADDRESS_ZIP, MPMA_COUNTRY, " _
            & "MINTEREST_REFUND_INDICATOR, MFCS_CITY_LINE, MCERT_DATE, MC_DATE, MREC_VALIDITY, MENTITYSTATUS"
            sSQLStatement &= " From "
            sSQLStatement &= "T_PERSONALPROPERTY"
            sSQLStatement &= " Where "
            ' Filters on MSDATPERSID alone, without the validity code, so a row is returned
            ' whatever its mrec_validity value, provided it is active and effective on dtEffDate.
            sSQLStatement = sSQLStatement & "(MSDATPERSID  = " & SDATPersID & ")"
            sSQLStatement &= " AND (meffStatus = 'A')"
            sSQLStatement &= " AND ("
            sSQLStatement &= Parser.parseTimeStamp(dtEffDate)
            sSQLStatement &= " BETWEEN mbegEffDate AND mendEffDate)"

            ' The category and table label are both PPRow, which tells these single-row reads
            ' apart from the PP batch read.
            Call logSQLStatement("PPRow", Now, "getPPRecordsToUpdatePropertyTables", sSQLStatement)
            If moPersist.execFillDataTable("PPRow", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If
            Return bReturn
        End Function

        ''' <summary>
        ''' Reads every active party linked to one property, with the party type of each link,
        ''' filtering the link on the tax year and the party on the effective date.
        ''' </summary>
        Public Function getAllPartiesByPropID( _
           ByVal PropertyID As Integer, _
          ByRef sData(,) As String, _
          ByRef dtTable As System.Data.DataTable, _
          ByVal dtEffDate As Date, _
          ByVal effTaxYear As Integer, _
          Optional ByRef lErrNo As Integer = 0, _
          Optional ByRef sErrDescr As String = "") As Boolean

            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""
            ' The following SQL was generated against the backup database
            ' Owner ID = dbo
            ' Date format is Y2K Jan 01 2005 ( 100 )

            sSQLStatement = " Select "
            ' p.* returns all T_Party columns, so the result's columns change whenever T_Party's
            ' columns change; pp.mpartytype is added after them.
            sSQLStatement &= "p.*, pp.mpartytype "
            sSQLStatement &= " From "
            sSQLStatement &= "T_Party p, T_PartyProperty pp"
            ' The join is written as a comma list with its condition in the WHERE clause, so a
            ' party with no link to this property is never returned.
            sSQLStatement &= " Where p.mpartyid = pp.mpartyid"
            sSQLStatement = sSQLStatement & " AND (pp.mpropertyid = " & PropertyID & ")"
            ' Both the link and the party must be active; if either is not, the pair is dropped.
            sSQLStatement &= " AND (pp.meffStatus = 'A')"
            sSQLStatement &= " AND (p.meffStatus = 'A')"
            ' effTaxYear is joined straight into the text as digits and tested against the link's
            ' tax year span.
            sSQLStatement = sSQLStatement & " AND (" & effTaxYear
            sSQLStatement &= " BETWEEN pp.mbegTaxYear AND pp.mendTaxYear)"
            ' The effective date is tested against the party's own date span, so one result can
            ' mix a tax year rule on links with a date rule on parties.
            sSQLStatement = sSQLStatement & " AND (" & Parser.parseTimeStamp(dtEffDate)
            sSQLStatement &= " BETWEEN p.mbegEffDate AND p.mendEffDate)"
            Call logSQLStatement("test", Now, "getAllPartiesByPropID", sSQLStatement)
            ' The label PartyType is passed to the fill along with dtTable.
            If moPersist.execFillDataTable("PartyType", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If
            Return bReturn
        End Function

        ''' <summary>
        ''' Reads the active pilot program rows of one property whose effective date span covers
        ''' dtEffDate, including each row's pilot flag.
        ''' </summary>
        Public Function getPilotProgramByPropId( _
            ByVal PropertyId As Integer, _
            ByRef sData(,) As String, _
            ByRef dtTable As System.Data.DataTable, _
            ByVal dtEffDate As Date, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

            Dim bReturn As Boolean = False

            Dim sSQLStatement As String = ""

            sSQLStatement = " Select "
            sSQLStatement &= "mPilotProgramId, mBegEffDate, mEndEffDate, mBegTaxYear, mEndTaxYear, mPropertyId, mEffStatus, " _
                & "mChangeTimeStamp, mPilotFlag, mUserId"
            sSQLStatement &= " From "
            sSQLStatement &= "T_PilotProgram"
            sSQLStatement &= " Where "
            ' PropertyId is an Integer and is written as bare digits.
            sSQLStatement = sSQLStatement & "(mPropertyId = " & PropertyId & ")"
            sSQLStatement &= " AND (meffStatus = 'A')"
            sSQLStatement &= " AND ("
            ' Like the party reads, this test depends on Parser.parseTimeStamp returning a
            ' complete SQL date literal.
            sSQLStatement &= Parser.parseTimeStamp(dtEffDate)
            sSQLStatement &= " BETWEEN mBegEffDate AND mEndEffDate)"

            Call logSQLStatement("test", Now, "getPilotProgramByPropId", sSQLStatement)
            ' The fill label spelled PilotProgam is passed exactly as written here.
            If moPersist.execFillDataTable("PilotProgam", dtTable, sSQLStatement) Then
                bReturn = True
            Else
                bReturn = False
            End If
            Return bReturn
        End Function

        ''' <summary>
        ''' Reads every row and column of the control table into dtDataTable, with no key, status or
        ''' date filter.
        ''' </summary>
        Public Function getCurrTaxYear(ByRef dtDataTable As System.Data.DataTable, _
                                                            Optional ByVal lErrNo As Integer = 0, _
                                                          Optional ByVal sErrDescr As String = "") As Boolean
            Dim sSQLStatement As String

            ' No WHERE clause is added, so if the control table holds more than one row, all of
            ' them are returned and callers choose which to use.
            sSQLStatement = "Select * from T_ControlTable "


            ' This read is not passed to logSQLStatement, unlike the other reads in this file.
            If moPersist.execFillDataTable("TaxYear", dtDataTable, sSQLStatement) Then
                ' The function name acts as the return value and starts as False, so a failed fill
                ' returns False without any Else branch.
                getCurrTaxYear = True
            End If

        End Function
#End Region

    End Class

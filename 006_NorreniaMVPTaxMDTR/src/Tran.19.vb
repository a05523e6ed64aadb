' Read-only lookups on Tran, each built the same way: a SQL SELECT string is assembled by
' concatenating the parameters, logged through logSQLStatement, and used to fill the caller's
' DataTable through moPersist.execFillDataTable. The True/False result mirrors whether that fill
' succeeded. Most queries keep only active rows (meffStatus 'A') whose begin/end tax-year range
' contains the effective tax year; the history, TideMark and bulk-escrow lookups drop part or all
' of that filter. checkSeachStr scans a two-dimensional string array for a value without touching
' the database. TaxSetDetails builds a multi-year tax set table from several queries and stores it
' in a DataSet under a caller-chosen name.
Partial Public Class Tran
    Inherits baseTran

#Region "Method : Select - Read - FillTable"

    ''' <summary>
    ''' Selects maintenance rows for one activity and child step. Returns True only when the fill
    ''' succeeds, otherwise False, and dtTable holds whatever the fill produced.
    ''' </summary>
    Public Function getDelActChargesMaint(ByVal iAct As Integer, ByVal iStepID As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String
        ' The year is embedded as a quoted literal, so 2015 becomes '2015' BETWEEN mbegTaxYear AND
        ' mendTaxYear. The OR branch also keeps rows whose mbegTaxYear is null, and those rows are
        ' returned for every year.
        sSql = "SELECT T_DelActchargesMaint.*  From  T_DelActchargesMaint  WHERE mActivityID= " & iAct & " and mChildStepID=" & iStepID & " and T_DelActchargesMaint.mEffstatus = 'A' and  (('" & lEffTaxYear & "' BETWEEN T_DelActchargesMaint.mbegTaxYear AND T_DelActchargesMaint.mendTaxYear)      or T_DelActchargesMaint.mbegTaxYear is null) "
        logSQLStatement("test", Now(), "getEscrow", sSql, 0, "")
        If moPersist.execFillDataTable("DelActchargesMaint", dtTable, sSql) Then
            bResult = True
        End If
        Return bResult

    End Function

    ''' <summary>
    ''' The tax year arrives as text. Single quotes are doubled before embedding so the literal
    ''' stays well formed, e.g. 20'15 becomes '20''15'. There is no meffStatus condition, so
    ''' inactive bulk codes in range are returned too, ordered by mEscrowBulkCd.
    ''' </summary>
    Public Function getEscbulkCodesSpYr(ByVal lEffTaxYear As String, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String
        sSql = "SELECT     * " & _
            "FROM T_EscrowBulk " & _
            "WHERE ('" & Replace(lEffTaxYear, "'", "''") & "' BETWEEN T_EscrowBulk.mbegTaxYear AND T_EscrowBulk.mendTaxYear) " & _
            "order by mEscrowBulkCd"

        logSQLStatement("test", Now(), "getEscbulkCodes", sSql, 0, "")
        If moPersist.execFillDataTable("T_EscrowBulk", dtTable, sSql) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Val turns the year text into a number: "2015" gives 2015, "2015abc" gives 2015 and "abc"
    ''' gives 0, so non-numeric text matches only rows whose range covers 0.
    ''' </summary>
    Public Function getStreetNameAll(ByVal sLabel As String, ByVal lEffTaxYear As String, ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        ' Direction, Suffix and ApprovalDate are constant columns added next to the stored
        ' mdirection, msuffix and mapprovalDate. None of their values comes from T_StreetName.
        sSql = sSql & "mstreetNameId,'' as Direction, mdirection, mstreetName,'' as Suffix, msuffix, mapprovalDate,'' as ApprovalDate, muserId, mchangeTimeStamp, mbegTaxYear,mendTaxYear,mbegEffDate, mendEffDate, meffStatus"
        sSql = sSql & " From "
        sSql = sSql & "T_StreetName"
        sSql = sSql & " Where "
        sSql = sSql & "(meffStatus = 'A')"
        sSql = sSql & " AND (" & Val(lEffTaxYear) & " BETWEEN mbegTaxYear AND mendTaxYear)"
        sSql = sSql & " Order By mstreetname"

        logSQLStatement("test", Now(), "getStreetNameAll", sSql, 0, "")
        If moPersist.execFillDataTable("StreetName", dtTable, sSql) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Same columns and active/year filter as getStreetNameAll, narrowed to names whose first
    ''' character is a digit.
    ''' </summary>
    Public Function getStreetNameByNumber(ByVal sLabel As String, ByVal lEffTaxYear As String, ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mstreetNameId,'' as Direction, mdirection, mstreetName,'' as Suffix, msuffix, mapprovalDate,'' as ApprovalDate, muserId, mchangeTimeStamp, mbegTaxYear,mendTaxYear,mbegEffDate, mendEffDate, meffStatus"
        sSql = sSql & " From "
        sSql = sSql & "T_StreetName"
        sSql = sSql & " Where "
        sSql = sSql & "(meffStatus = 'A')"
        sSql = sSql & " AND (" & Val(lEffTaxYear) & " BETWEEN mbegTaxYear AND mendTaxYear)"
        ' substr takes the first character only, so "5TH" is kept and "MAIN" is dropped.
        sSql = sSql & " AND (substr(mstreetName, 1, 1) in ('0', '1', '2', '3', '4', '5', '6', '7', '8', '9'))"
        sSql = sSql & "Order by mstreetName"

        logSQLStatement("test", Now(), "getStreetNameByNumber", sSql, 0, "")
        If moPersist.execFillDataTable("StreetName", dtTable, sSql) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Prefix search on street name. The column list puts mbegEffDate before mbegTaxYear, unlike
    ''' the other two street queries, so callers reading columns by position see a different order
    ''' here.
    ''' </summary>
    Public Function getStreetNameByString(ByVal sLable As String, ByVal lEffTaxYear As String, ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mstreetNameId,'' as Direction, mdirection, mstreetName,'' as Suffix, msuffix, mapprovalDate,'' as ApprovalDate, muserId, mchangeTimeStamp, mbegEffDate,mbegTaxYear,mendTaxYear, mendEffDate, meffStatus"
        sSql = sSql & " From "
        sSql = sSql & "T_StreetName"
        sSql = sSql & " Where "
        sSql = sSql & "(meffStatus = 'A')"
        sSql = sSql & " AND (" & Val(lEffTaxYear) & " BETWEEN mbegTaxYear AND mendTaxYear)"
        ' Quotes in sLable are doubled, and a % is appended for a starts-with match. An empty
        ' sLable gives LIKE '%', which matches every non-null name. Any % or _ typed into sLable
        ' also acts as a wildcard.
        sSql = sSql & " AND (mstreetName like '" & Replace(sLable, "'", "''") & "%')"
        sSql = sSql & " Order By mstreetname"

        logSQLStatement("test", Now(), "getStreetNameByString", sSql, 0, "")
        If moPersist.execFillDataTable("StreetName", dtTable, sSql) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Returns the active legal-action rows of one property whose tax-year range contains
    ''' lEffTaxYear.
    ''' </summary>
    Public Function getLegalActionByPropertyId(ByVal propertyId As Integer, _
        ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, _
        ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, _
        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "MPERS_LEGALACTIONID, MPROPERTYID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, PCT_STATUS, PCT_TRIAL_CNT, "
        sSql = sSql & "PCT_LAWRVW_CNT, PCT_FILED_DATE, PCT_TRIAL_DATE, PCT_JUDGT_DATE, PCT_LAW_RVW_DATE, PCT_SUP_DATE, PCT_CASE_NO, PCT_RL1, PCT_RL2, "
        sSql = sSql & "MEFFSTATUS, MCHANGETIMESTAMP, MUSERID, MFLG_AGREEMENT, MFLG_NOTELIGIBLEFORSUIT, MFLG_BANKRUPTCY, MTAXYEAR, MFLG_MOVED_UNKNOWN, "
        sSql = sSql & "MFLG_IMPROPER_SERVICE, MFLG_SERVED, MFLG_LIQUOR_LICENSE, MFBLN_DATE, MFLG_Contested, MFLG_Uncollectible "
        sSql = sSql & " From "
        sSql = sSql & "T_Pers_LegalAction"
        sSql = sSql & " Where "

        sSql = sSql & "(mpropertyId  = " & propertyId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        ' lEffTaxYear is an Integer, so it is embedded unquoted as a numeric comparison.
        sSql = sSql & " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        logSQLStatement("test", Now(), "getLegalActionByPropertyId", sSql, 0, "")
        If moPersist.execFillDataTable("LegalAction", dtTable, sSql) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Same property/active/year filter as the legal-action lookup, applied to
    ''' T_City_Owned_Properties.
    ''' </summary>
    Public Function getCityOwnedProperty(ByVal propertyId As Integer, _
        ByVal lEffTaxYear As Integer, ByRef sData(,) As String, _
        ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, _
        Optional ByRef sErrDescr As String = "") As Boolean

        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mcityownedpropertiesid, mbegtaxyear, mendtaxyear, mbegeffdate, "
        sSql = sSql & "mendeffdate, meffstatus, muserid, mchangetimestamp, mpropertyid, "
        sSql = sSql & "mownerstatus, musecode, mownershipmode, mreporting_agency, "
        sSql = sSql & "mresponsible_agency, mdescription "
        sSql = sSql & " From "
        sSql = sSql & "T_City_Owned_Properties"
        sSql = sSql & " Where "

        sSql = sSql & "(mpropertyId  = " & propertyId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        logSQLStatement("test", Now(), "getCityOwnedProperty", sSql, 0, "")
        If moPersist.execFillDataTable("CityOwnedProperty", dtTable, sSql) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' History view: only the property id is filtered, so every row for that property comes back,
    ''' active or not and for any tax year.
    ''' </summary>
    Public Function getCityOwnedPropertyHistory(ByVal propertyId As Integer, _
          ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, _
          Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "mcityownedpropertiesid, mbegtaxyear, mendtaxyear, mbegeffdate, "
        sSql = sSql & "mendeffdate, meffstatus, muserid, mchangetimestamp, mpropertyid, "
        sSql = sSql & "mownerstatus, musecode, mownershipmode, mreporting_agency, "
        sSql = sSql & "mresponsible_agency, mdescription, "
        ' Five single-space columns are added alongside the stored code columns; none of their
        ' values is read from the table.
        sSql = sSql & "' ' as statusCode, ' ' as cityOwnedUse, ' ' as respAgency, ' ' as repAgency, ' ' as ownershipMode"

        sSql = sSql & " From "
        sSql = sSql & "T_City_Owned_Properties"
        sSql = sSql & " Where "

        sSql = sSql & "(mpropertyId  = " & propertyId & ")"

        logSQLStatement("test", Now(), "getCityOwnedPropertyHistory", sSql, 0, "")
        If moPersist.execFillDataTable("CityOwnedPropertyHistory", dtTable, sSql) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Active site addresses of one property valid in lEffTaxYear.
    ''' </summary>
    Public Function getSiteAddressByPropertyId(ByVal lPropertyId As Integer, ByVal lEffTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "msite_addressid, mbegtaxyear, mendtaxyear, mbegeffdate, mendeffdate, meffstatus, mchangetimestamp, muserid, maddrseq, mpropertyid, "
        sSql = sSql & "maddrtype, mstreetnumber, mstreetnumbersuffix, mstreetnumber1, mstreetsuffix, mendnum, mendsufx, munitnum, mstreetdirection, "
        sSql = sSql & "mstreetname, mstreetnumbersuffix2, mstrtside, mcity, mstrtzip1, mstrtzip2, mgpsx, mgpsy, mgpsz, mimprcode, mlandseq, mcensustr, "
        sSql = sSql & "mcensusbk, mplandist, mfloodpl, mfreeform1, mcode911, mzoncode, mzondesc, mint1, mint2, mint3, mfreeform2, mstrtzip3, mstrtzip4, "
        sSql = sSql & "msdat_pers_line1, msdat_pers_line2, msdat_pers_line3, msdat_pers_line4, mcountry, mstate, msubdivision, mzip_ckdig, mzip_plus2 "
        sSql = sSql & " From "
        sSql = sSql & "T_SiteAddress"
        sSql = sSql & " Where "
        sSql = sSql & "(mpropertyid  = " & lPropertyId & ")"
        sSql = sSql & " AND (meffStatus = 'A')"
        sSql = sSql & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"
        ' Ascending maddrseq puts the lowest address sequence in the first row.
        sSql = sSql & " Order By maddrseq ASC "

        logSQLStatement("test", Now(), "getSiteAddressByPropertyId", sSql, 0, "")
        If moPersist.execFillDataTable("SiteAddress", dtTable, sSql) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' lPartyID is compared against MPROPERTYID. No status or year filter is applied, so every
    ''' permit row for that id is returned.
    ''' </summary>
    Public Function getTideMark(ByVal lPartyID As Integer, ByRef sData(,) As String, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "MPROPERTYID, MLANDUSECODE1, MLANDUSECODE2, "
        sSql = sSql & "MLANDUSECODE3, MLANDUSECODE4, MDWELLINGUNITS, "
        sSql = sSql & "MROOMINGUNITS, MEFFECIENCYUNITS, MSCHEDULEDFORDEMOINDICATOR "
        sSql = sSql & " From "
        sSql = sSql & "T_TIDEMARKPERMIT "
        sSql = sSql & " Where "

        sSql = sSql & "(MPROPERTYID  = " & lPartyID & ")"

        logSQLStatement("test", Now(), "getTideMark", sSql, 0, "")
        If moPersist.execFillDataTable("TideMark", dtTable, sSql) Then
            bResult = True
        End If

        Return bResult
    End Function

#End Region

    ''' <summary>
    ''' Compares the trimmed, upper-cased value in row 0 of each column of sData with the
    ''' upper-cased sSearch. The loop does not stop early; the result is True if any column matches.
    ''' Example: sData(0,1) = " main " and sSearch = "MAIN" gives True, but sSearch = " main" gives
    ''' False because sSearch itself is not trimmed.
    ''' </summary>
    Public Function checkSeachStr(ByVal sData(,) As String, ByVal sSearch As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim lCnt As Integer
        Dim bResult As Boolean = False

        For lCnt = 0 To myUBound(sData, 2)
            If UCase(Trim(UCase(sData(0, lCnt)))) = UCase(sSearch) Then
                bResult = True
            End If
        Next lCnt
        checkSeachStr = bResult
    End Function

    ''' <summary>
    ''' Joins each fund profile to four T_SYSTYPE lookups: a by system type id in category 9000
    ''' (fund description), and b, c, d by type code in categories 3600, 3800 and 9002. These are
    ''' inner joins, so a profile missing any one lookup is left out.
    ''' </summary>
    Public Function getFundProFileList(ByRef dtTable As System.Data.DataTable, _
        ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, _
        Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSql As String

        sSql = " Select "
        sSql = sSql & "MFUNDPROFILEID, MFUNDID, a.MDESCR  AS FundDes, b.MDESCR AS ratefactor, c.MDESCR AS multiplier,MJURYHIERARCHY, D.MDESCR AS FundType "
        sSql = sSql & " From "
        sSql = sSql & " T_FUNDPROFILE, T_SYSTYPE a, T_SYSTYPE b,T_SYSTYPE c,T_SYSTYPE d "
        sSql = sSql & " Where "
        ' TO_CHAR turns the profile's numeric fields into text so they compare with the lookup
        ' columns.
        sSql = sSql & "(TO_CHAR(T_FUNDPROFILE.MFUNDID)  = a.MSYSTYPEID "
        sSql = sSql & " AND  A.MSYSTYPECATEGORYID = 9000 )"
        sSql = sSql & " AND (TO_CHAR(T_FUNDPROFILE.MRATEFACTOR)  = b.MTYPECODE"
        sSql = sSql & " AND  B.MSYSTYPECATEGORYID = 3600 )"
        sSql = sSql & " AND (TO_CHAR(T_FUNDPROFILE.MMULTIPLIER)  = c.MTYPECODE"
        sSql = sSql & " AND  C.MSYSTYPECATEGORYID = 3800 )"
        sSql = sSql & " AND (TO_CHAR(T_FUNDPROFILE.MFUNDTYPE)  = d.MTYPECODE"
        sSql = sSql & " AND  D.MSYSTYPECATEGORYID = 9002 )"
        sSql = sSql & " AND (T_FUNDPROFILE.meffStatus = 'A')"
        sSql = sSql & " AND  a.meffStatus  = 'A'"
        sSql = sSql & " AND  b.meffStatus  = 'A'"
        sSql = sSql & " AND  c.meffStatus  = 'A'"
        sSql = sSql & " AND  d.meffStatus  = 'A'"
        ' The year range is checked on the profile and on aliases a, b and c; alias d is filtered
        ' by active status only.
        sSql = sSql & " AND " & lEffTaxYear & " BETWEEN  T_FUNDPROFILE.MBEGTAXYEAR  AND  T_FUNDPROFILE.MENDTAXYEAR "
        sSql = sSql & " AND " & lEffTaxYear & " BETWEEN  a.MBEGTAXYEAR  AND  a.MENDTAXYEAR "
        sSql = sSql & " AND " & lEffTaxYear & " BETWEEN  b.MBEGTAXYEAR  AND  b.MENDTAXYEAR "
        sSql = sSql & " AND " & lEffTaxYear & " BETWEEN  c.MBEGTAXYEAR  AND  c.MENDTAXYEAR "

        logSQLStatement("test", Now(), "getFundProFileList", sSql, 0, "")
        If moPersist.execFillDataTable("FundProFile", dtTable, sSql) Then
            bResult = True
        End If

        getFundProFileList = bResult
    End Function

    ''' <summary>
    ''' Reads TAXBILLINGYEAR from T_CONTROLTABLE and collects tax set detail rows for the eleven
    ''' years ending there, each row stamped with its year. The result replaces any table named
    ''' sTblName in odsDataSet, creating the DataSet if the caller passed Nothing. Example: a
    ''' billing year of 2020 runs queries labelled 2010 through 2020.
    ''' </summary>
    Public Function TaxSetDetails(ByRef sTblName As String, ByRef odsDataSet As DataSet, ByVal lEffTaxYear As Integer, ByVal dtEffdate As Date) As Boolean
        Dim oValueTable As DataTable
        Dim oColumn As DataColumn
        Dim oRecord As DataRow
        Dim oADORecordset As DataTable
        Dim lYearCnt As Integer
        Dim lTaxYear As Integer
        Dim sSql As String
        Dim lResult As Boolean = False

        oADORecordset = New DataTable

        ' This placeholder year only fills the TaxYear column of the first query, which is used
        ' for its column list.
        lTaxYear = 2000

        If odsDataSet Is Nothing Then
            odsDataSet = New DataSet()
        End If

        sSql = " SELECT " & lTaxYear & " AS TaxYear,T_T.mTaxSetDetailsId ID,t_t.mpropertytype PropType,t_t.mbilltype,t_f.mfundid, t_s.mtypecode, t_t.mtaxrate, t_t.mintrate, t_t.mdisc1rate, t_t.mdisc2rate,t_t.mfileindicator, t_f.mratefactor, t_f.mfundtype, t_f.mmultiplier,t_f.mjuryhierarchy FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s WHERE (t_t.mfundprofileid = t_f.mfundprofileid) AND (t_f.mfundid = t_s.msystypeid) and  T_F.Mbegtaxyear = NULL  and (" & lEffTaxYear & " Between T_T.Mbegtaxyear And T_T.mendTaxYear) and (T_T.meffstatus = 'A')  and (" & lEffTaxYear & " Between  T_F.Mbegtaxyear And T_f.mendTaxYear) and (T_F.meffstatus ='A')  and (" & lEffTaxYear & " Between  T_S.Mbegtaxyear and T_S.mendTaxYear ) and ( T_S.meffstatus = 'A') ORDER BY t_t.mpropertytype,t_t.mbilltype, t_f.mfundtype, t_f.mfundid "

        If moPersist.execFillDataTable(sTblName, oADORecordset, sSql) Then
            ' Only column names and types are copied, with no rows. Rows added later through
            ' ItemArray rely on the loop query listing the same columns in the same order.
            oValueTable = New DataTable()
            oValueTable.TableName = sTblName
            For Each oColumn In oADORecordset.Columns
                oValueTable.Columns.Add(oColumn.ColumnName, oColumn.DataType)
            Next oColumn

        End If

        ' If the schema query did not succeed, an empty table stands in so that something can
        ' still be added to the DataSet.
        If oValueTable Is Nothing Then
            oValueTable = New DataTable()
        End If

        sSql = " Select  TAXBILLINGYEAR From T_CONTROLTABLE"

        ' The fill is handed Nothing, and the check below uses the table only when it comes back
        ' set.
        oADORecordset = Nothing
        moPersist.execFillDataTable(sTblName, oADORecordset, sSql)

        If Not oADORecordset Is Nothing Then
            ' The first row of the control table supplies the billing year; an empty result raises
            ' an error on Rows(0).
            lTaxYear = oADORecordset.Rows(0).Item(0)

            For lYearCnt = (lTaxYear - 10) To lTaxYear

                ' Each pass embeds lYearCnt as the TaxYear label in the selected columns.
                sSql = " SELECT " & lYearCnt & " AS TaxYear,T_T.mTaxSetDetailsId ID,t_t.mpropertytype PropType,t_t.mbilltype, t_f.mfundid, t_s.mtypecode, t_t.mtaxrate, t_t.mintrate, t_t.mdisc1rate, t_t.mdisc2rate, t_t.mfileindicator, t_f.mratefactor, t_f.mfundtype, t_f.mmultiplier,t_f.mjuryhierarchy FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s WHERE (t_t.mfundprofileid = t_f.mfundprofileid) AND (t_f.mfundid = t_s.msystypeid) AND (" & lEffTaxYear & " Between T_T.Mbegtaxyear And T_T.mendTaxYear) and (T_T.meffstatus = 'A')  AND (" & lEffTaxYear & " Between  T_F.Mbegtaxyear And T_f.mendTaxYear) and (T_F.meffstatus ='A')  AND (" & lEffTaxYear & " Between  T_S.Mbegtaxyear and T_S.mendTaxYear ) and ( T_S.meffstatus = 'A') ORDER BY t_t.mpropertytype,t_t.mbilltype, t_f.mfundtype, t_f.mfundid "

                oADORecordset = Nothing
                moPersist.execFillDataTable(sTblName, oADORecordset, sSql)
                ' Rows are copied through ItemArray into new rows of oValueTable, because a
                ' DataRow cannot be added to a table other than its own.
                For Each oRecord In oADORecordset.Rows
                    Dim orecord1 As DataRow
                    orecord1 = oValueTable.NewRow
                    orecord1.ItemArray = oRecord.ItemArray
                    oValueTable.Rows.Add(orecord1)
                    orecord1 = Nothing
                Next oRecord

            Next lYearCnt
        End If

        ' Tables(name) returns Nothing when no table has that name. Otherwise the old table is
        ' removed first, because DataTableCollection rejects a second table with the same name.
        If odsDataSet.Tables(sTblName) Is Nothing Then
            odsDataSet.Tables.Add(oValueTable)
        Else
            odsDataSet.Tables.Remove(sTblName)

            odsDataSet.Tables.Add(oValueTable)
        End If

        ' True is returned on every path that reaches this point; query results do not change it.
        lResult = True
        TaxSetDetails = lResult

    End Function

End Class

Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran


    ''' <summary>
    ''' Fills dtTable, under the table name "PersonalProperty", with the active personal property
    ''' rows for one property id. Each row's effective-date range must contain dtEffDate and its tax
    ''' year must equal iTaxYear. The return value is the Boolean that moPersist.execFillDataTable
    ''' reports.
    ''' </summary>
    Public Overloads Function getPersonalPropertyByPropId(ByVal iPropertyId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, ByVal iTaxYear As Integer, _
                    Optional ByVal lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        ' The column list is explicit, so dtTable gets exactly these columns in this order. Adding
        ' or removing a name here changes the table shape that every caller of this method
        ' receives.
        sSQL = sSQL & "msdatpersid, minterfacecontrolid, mrownumber, mpropertyid, mbegdate, menddate, mbegeffdate, mendeffdate, mtaxyear, mchangetimestamp, "
        sSQL = sSQL & "meffstatus, muserid, mpropertynumber, mpta_corp_name, mpma_owner_l1, mpma_owner_l2, mpta_trade_name, mpma_addr_l1, mpma_addr_l2, "
        sSQL = sSQL & "mpma_addr_l3, mpma_addr_l4, mpma_city, mpma_state, mpma_zipcode, mbusiness_type, massessment_year, mppnd_base_md, mppnd_base_city, "
        sSQL = sSQL & "mppnd_trans_code, mppnd_base_adj_md, mppnd_base_adj_city, mppnd_ref_page, mppnd_ref_xtract, mppnd_pref_page, mppnd_pref_xtract, "
        sSQL = sSQL & "mppnd_estimated, mcertification_date, mpremise_address_line_1, mpremise_address_line_2, mpremise_address_line_3, "
        sSQL = sSQL & "mpremise_address_line_4, mpremise_address_city, mpremise_address_state, mpremise_address_zip, mpma_country, minterest_refund_indicator, "
        sSQL = sSQL & "mfcs_city_line, mcert_date, mc_date, mrec_validity, mentitystatus "

        'From
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PERSONALPROPERTY"

        'Where
        sSQL = sSQL & " Where "
        ' iPropertyId is an Integer, so concatenation only ever inserts digits and no quoting is
        ' needed.
        sSQL = sSQL & "(mPropertyId = " & iPropertyId & ")"
        'Added 02/11/2005
        sSQL = sSQL & " AND (meffstatus = 'A')"


        ' Add date check
        sSQL = sSQL & " AND ("
        ' Parser.parseTimeStamp renders dtEffDate as SQL text that sits to the left of BETWEEN. A
        ' row qualifies when mBegEffDate <= dtEffDate <= mEndEffDate, and both ends are inclusive.
        sSQL = sSQL & Parser.parseTimeStamp(dtEffDate)
        ' End add
        sSQL = sSQL & " BETWEEN mBegEffDate AND mEndEffDate)"
        ' The tax year is checked separately from the effective date, so a row must pass both
        ' tests to be returned.
        sSQL = sSQL & " AND (mtaxyear = " & iTaxYear & ")"

        bSuccess = moPersist.execFillDataTable("PersonalProperty", dtTable, sSQL, Nothing)

        getPersonalPropertyByPropId = bSuccess

    End Function
    ''' <summary>
    ''' Returns every T_PERSONALPROPERTY row for a property number and tax year, with no meffstatus
    ''' or effective-date filter. Inactive and superseded versions are included, which gives a full
    ''' change history; Select * makes the columns follow the table definition.
    ''' </summary>
    Public Overloads Function getPP_ASSESSMENTCHANGES(ByVal sPropertyNumber As String, ByRef dtTable As DataTable, ByVal iTaxYear As Integer,
                        Optional ByVal lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        sSQL = sSQL & " * "

        'From
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PERSONALPROPERTY"

        'Where
        sSQL = sSQL & " Where "
        ' Single quotes are doubled so the value stays inside the string literal. For example, A'1
        ' becomes 'A''1'.
        sSQL = sSQL & "(mPropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "')"
        sSQL = sSQL & " AND (mtaxyear = " & iTaxYear & ")"
        ' Sorting by descending timestamp puts the most recent change in the first row of dtTable.
        sSQL = sSQL & " Order By mchangetimestamp Desc"

        bSuccess = moPersist.execFillDataTable("PersonalProperty", dtTable, sSQL, Nothing)

        getPP_ASSESSMENTCHANGES = bSuccess

    End Function
    ''' <summary>
    ''' Joins credit setup to tax set details, fund profile and system type, and keeps only rows
    ''' where all four are active and their tax-year ranges include lEffTaxYear. It then restricts
    ''' to bill type 15600, fund type 400, fund ids above 9111 and MSDATCOBIND 'C', sorted by the
    ''' type code.
    ''' </summary>
    Public Overloads Function getCreditSetupDetail(ByRef dtTable As DataTable, ByVal lEffTaxYear As Integer, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        sSQL = sSQL & " T_CREDITSETUP.MCREDITSSETUPID, T_CREDITSETUP.MYEARBASED,T_CREDITSETUP.MCREDITSTARTYEAR,T_CREDITSETUP.MCREDITENDYEAR, T_CREDITSETUP.MPCTOFCITYTAX, "
        ' The aliases PropType, name, FlInd, RFactor, FundType, Mult and Jur become the column
        ' names in dtTable, so renaming one changes what callers must read.
        sSQL = sSQL & " T_CREDITSETUP.MNUMBEROFYEARS,T_T.mTaxSetDetailsId,t_t.mpropertytype PropType,t_t.mbilltype, t_f.mfundid, t_s.mtypecode name ,t_t.mtaxrate, "
        sSQL = sSQL & " t_t.mintrate, t_t.mdisc1rate, t_t.mdisc2rate, t_t.mfileindicator FlInd,MAPPROVALREQD, "
        sSQL = sSQL & " t_f.mratefactor RFactor, t_f.mfundtype FundType, t_f.mmultiplier Mult, t_f.mjuryhierarchy Jur,MSDATCOBIND"
        ' These are comma joins with the join conditions in the WHERE clause. Dropping one of
        ' those conditions turns that join into a cross product and multiplies the rows.
        sSQL = sSQL & " FROM T_CREDITSETUP, T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s "
        sSQL = sSQL & " WHERE  t_f.mfundid = T_CREDITSETUP.MFUNDID AND  "
        sSQL = sSQL & " ((t_t.mfundprofileid = t_f.mfundprofileid)"
        sSQL = sSQL & " AND (t_f.mfundid = t_s.msystypeid))"
        ' Every joined table gets the same inclusive year-range test plus an 'A' status test. A
        ' setup whose years end just before lEffTaxYear is excluded even if its status is still
        ' 'A'.
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_CREDITSETUP.Mbegtaxyear AND T_CREDITSETUP.mendTaxYear) AND (T_CREDITSETUP.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_S.Mbegtaxyear AND T_S.mendTaxYear) AND (T_S.meffstatus = 'A')"

        ' The bill type is fixed at 15600 here, whereas getCreditEnrollByProperty and
        ' getSplCreditByProperty take it from iBillType.
        sSQL = sSQL & " AND (t_t.mbilltype = 15600) AND (T_F.MfundType = 400) AND (t_f.mfundid > 9111)"
        sSQL = sSQL & " AND MSDATCOBIND = 'C'"

        ' name is the alias of t_s.mtypecode, so rows come out in type-code order.
        sSQL = sSQL & " ORDER BY name"

        bSuccess = moPersist.execFillDataTable("CreditSetup", dtTable, sSQL, Nothing)

        getCreditSetupDetail = bSuccess
    End Function
    ''' <summary>
    ''' Returns tax detail lines with their fund id and type code for one property and tax year,
    ''' where the parent T_TAXDETAIL has bill type iBillType. It also requires the tax set detail's
    ''' own bill type to be 15600 (checked at the end of the WHERE clause). Both conditions must
    ''' hold for a row to appear.
    ''' </summary>
    Public Overloads Function getTaxDetailInfo(ByRef dtTable As DataTable, ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByVal lEffTaxYear As Integer, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        '/*******************************************************************************
        'Proc: getTaxDetailInfo
        'Purpose:Gets TaxDetailLine information
        'Input: dtTable     : datatable to store the data
        '       iPropertyId : Property ID for the Credit 
        '       iTaxYear    : selected Tax Year    
        '       iBillType   : selecte Bill Type
        '       lErrNo      : Error Number
        '       sErrDescr   : Error Description
        'Output: return boolean Value indicating success or failure
        'Mods:  02/23/2000
        ' 11/17/2003 - changed to get data based on selected Bill Type.
        '*******************************************************************************/

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        ' tt.* keeps every tax detail line column, and the fund id and type code are appended
        ' after them.
        sSQL = sSQL & " tt.*,t_f.mfundid,t_s.mtypecode FROM T_taxdetailline tt, T_taxdetail td,t_taxsetdetails t_t, t_fundprofile t_F, T_SYSTYPE t_s WHERE "
        sSQL = sSQL & " td.MTAXDETAILID = tt.MTAXDETAILID and "
        sSQL = sSQL & "  (t_f.mfundid = t_s.msystypeid) and "
        sSQL = sSQL & " TT.mTaxSetDetailsId = T_T.mTaxSetDetailsId AND t_t.mfundprofileid = t_f.mfundprofileid AND"
        ' CStr turns the integers into plain digits before they are concatenated.
        sSQL = sSQL & " TT.mpropertyid = " & CStr(iPropertyId) & " And TT.mtaxyear = " & CStr(iTaxYear) & " and td.mbillType = " & CStr(iBillType)
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"
        ' SYSDATE is evaluated by the database at execution time, so "currently effective" follows
        ' the server clock, not a date passed in by the caller.
        sSQL = sSQL & " AND SYSDATE BETWEEN tt.MBEGEFFDATE AND tt.MENDEFFDATE AND (tt.meffstatus = 'A')"
        sSQL = sSQL & " AND SYSDATE BETWEEN td.MBEGEFFDATE AND td.MENDEFFDATE AND (td.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_S.Mbegtaxyear AND T_S.mendTaxYear) AND (T_S.meffstatus = 'A') AND (t_t.mbilltype = 15600 )"

        bSuccess = moPersist.execFillDataTable("TaxDetail", dtTable, sSQL, Nothing)

        getTaxDetailInfo = bSuccess
    End Function
    ''' <summary>
    ''' Returns active credit enrollments for one property whose credit setup, tax set detail, fund
    ''' profile and system type are all active for lEffTaxYear. The results are limited to bill type
    ''' iBillType, fund type 400 and fund ids above 9111. Nothing here filters the enrollment itself
    ''' by tax year.
    ''' </summary>
    Public Overloads Function getCreditEnrollByProperty(ByRef dtTable As DataTable, ByVal iPropertyId As Integer, ByVal iBillType As Integer, ByVal lEffTaxYear As Integer, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        sSQL = sSQL & " T_PROPERTYCREDITENROLL.*, T_CREDITSETUP.MYEARBASED,MAPPROVALREQD, T_T.mTaxSetDetailsId ,t_t.mpropertytype PropType,t_t.mbilltype, t_f.mfundid, t_s.mtypecode"
        sSQL = sSQL & " FROM T_PROPERTYCREDITENROLL, T_CREDITSETUP,T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s"
        sSQL = sSQL & " WHERE (T_PROPERTYCREDITENROLL.MCREDITSSETUPID = T_CREDITSETUP.MCREDITSSETUPID)"
        sSQL = sSQL & " AND  T_CREDITSETUP.MFUNDID =  t_f.mfundId"
        sSQL = sSQL & " AND (t_t.mfundprofileid = t_f.mfundprofileid)"
        sSQL = sSQL & " AND (t_f.mfundid = t_s.msystypeid)"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_S.Mbegtaxyear AND T_S.mendTaxYear) AND (T_S.meffstatus = 'A')"
        sSQL = sSQL & " AND (t_t.mbilltype = " & iBillType & " ) AND (T_F.MfundType = 400) AND (t_f.mfundid > 9111)"
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_CREDITSETUP.Mbegtaxyear AND T_CREDITSETUP.mendTaxYear) AND "
        sSQL = sSQL & " (T_CREDITSETUP.meffstatus = 'A')"

        'Added 02/11/2005
        sSQL = sSQL & " AND SYSDATE BETWEEN T_PROPERTYCREDITENROLL.MBEGEFFDATE AND T_PROPERTYCREDITENROLL.MENDEFFDATE "
        sSQL = sSQL & " AND T_PROPERTYCREDITENROLL.MEFFSTATUS ='A'"

        sSQL = sSQL & " and mpropertyid = " & iPropertyId

        bSuccess = moPersist.execFillDataTable("CreditEnroll", dtTable, sSQL, Nothing)

        getCreditEnrollByProperty = bSuccess
    End Function
    ''' <summary>
    ''' Returns active property credit rows for one property and tax year, each alongside its
    ''' enrollment's MBEGENROLLENDYEAR and MENDENROLLENDYEAR. Fund and type data are reached through
    ''' the tax set detail, and the same year, status, fund-type and fund-id filters as the
    ''' enrollment query apply.
    ''' </summary>
    Public Overloads Function getSplCreditByProperty(ByRef dtTable As DataTable, ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByVal lEffTaxYear As Integer,
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        sSQL = sSQL & " T_PROPERTYCREDITS.*, T_PROPERTYCREDITENROLL.MBEGENROLLENDYEAR,T_PROPERTYCREDITENROLL.MENDENROLLENDYEAR, t_t.mbilltype, t_f.mfundid, t_s.mtypecode,  t_f.mfundtype FundType, "
        sSQL = sSQL & " t_s.mtypecode  FROM T_PROPERTYCREDITS, T_CREDITSETUP, T_PROPERTYCREDITENROLL,T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s"
        sSQL = sSQL & " WHERE  T_PROPERTYCREDITS.MTAXSETDETAILSID = T_T.mTaxSetDetailsId AND "
        ' T_CREDITSETUP takes part only through this join. A matching setup row must exist, but
        ' its status and year range are not tested in this query.
        sSQL = sSQL & " T_PROPERTYCREDITENROLL.MCREDITSSETUPID  =  T_CREDITSETUP.MCREDITSSETUPID AND"
        sSQL = sSQL & " T_PROPERTYCREDITS.MPROPERTYCREDITENROLLID = T_PROPERTYCREDITENROLL.MPROPERTYCREDITENROLLID"
        sSQL = sSQL & " AND t_t.mfundprofileid = t_f.mfundprofileid AND (t_f.mfundid = t_s.msystypeid)"
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_S.Mbegtaxyear AND T_S.mendTaxYear) AND (T_S.meffstatus = 'A')"
        sSQL = sSQL & " AND (t_t.mbilltype = " & iBillType & " ) AND (T_F.MfundType = 400) AND (t_f.mfundid > 9111) "

        'Added 02/11/2005
        sSQL = sSQL & " AND SYSDATE BETWEEN T_PROPERTYCREDITS.MBEGEFFDATE AND T_PROPERTYCREDITS.MENDEFFDATE AND T_PROPERTYCREDITS.MEFFSTATUS ='A'"
        ' Both the credit row and the enrollment it belongs to must be effective at SYSDATE.
        ' Ending the enrollment therefore also hides its credits.
        sSQL = sSQL & " AND SYSDATE BETWEEN T_PROPERTYCREDITENROLL.MBEGEFFDATE AND T_PROPERTYCREDITENROLL.MENDEFFDATE "
        sSQL = sSQL & " AND T_PROPERTYCREDITENROLL.MEFFSTATUS ='A'"

        sSQL = sSQL & " and T_PROPERTYCREDITS.mpropertyid = " & iPropertyId
        sSQL = sSQL & " and T_PROPERTYCREDITS.mTaxyear = " & iTaxYear

        bSuccess = moPersist.execFillDataTable("PropertyCredit", dtTable, sSQL, Nothing)

        getSplCreditByProperty = bSuccess
    End Function
    ''' <summary>
    ''' Returns active special assessment rows for one property and tax year whose tax set detail
    ''' matches iBillType and whose fund type is 400. Unlike the two credit queries, there is no
    ''' fund id &gt; 9111 limit and no T_SYSTYPE join.
    ''' </summary>
    Public Overloads Function getAllCreditByProperty(ByRef dtTable As DataTable, ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByVal lEffTaxYear As Integer, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        sSQL = sSQL & " ts.*, t_f.mfundid,t_f.MFUNDTYPE FROM T_SPECIALASSESSMENT ts ,T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f"
        sSQL = sSQL & " WHERE ts.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID AND"
        sSQL = sSQL & " (t_t.mfundprofileid = t_f.mfundprofileid)"
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & "  BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"

        sSQL = sSQL & " AND (SYSDATE BETWEEN TS.MBEGEFFDATE AND TS.MENDEFFDATE) AND (TS.meffstatus = 'A')"

        sSQL = sSQL & " AND (t_t.mbilltype = " & iBillType & " ) AND (T_F.MfundType = 400) "

        sSQL = sSQL & " and ts.mpropertyid = " & iPropertyId
        sSQL = sSQL & " and ts.mTaxyear = " & iTaxYear

        bSuccess = moPersist.execFillDataTable("Credit", dtTable, sSQL, Nothing)

        getAllCreditByProperty = bSuccess
    End Function

    ''' <summary>
    ''' Produces one row per property type, ward, fund and jurisdiction, holding the sum of net tax
    ''' due and the sum of active payments. Only fund types 100 and 200 are included, and groups
    ''' with no positive due amount are dropped.
    ''' </summary>
    Public Overloads Function getPercentOfCollection(ByRef dtTable As DataTable, ByVal sQryWhere As String, ByVal iTaxYear As Integer,
                                                     ByVal lEffTaxYear As Integer, ByVal iWard As Integer,
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        ' ward is MPROPERTYNUM1. DECODE maps property types 800, 801 and 802 to their labels, and
        ' any other code yields null.
        sSQL = sSQL & " tp.MPROPERTYNUM1 ward, DECODE(tp.MPROPERTYTYPE,800,'Real',801, 'Personal',802,'Utility') PropertyType,"
        ' The DECODE swaps fund ids 9101 and 9102 in the output and passes all others through
        ' unchanged. GROUP BY still uses the raw MFUNDID.
        sSQL = sSQL & " DECODE(MFUNDID,9101,9102,9102,9101,mfundid),t_t.MLONGNAME mtypecode,"
        sSQL = sSQL & " DECODE(MJURYHIERARCHY,'C','City','S', 'State','P', 'Special Benefits','G', 'General', 'N/A') Jurisdiction,"
        ' Total carries the iWard argument as a constant in every row. Percentage is a literal 0,
        ' because the query does not compute it.
        sSQL = sSQL & " SUM(tdl.MFUNDNETTAX) DueAmount, SUM(NVL(pd.MAMOUNT,0)) PaidAmount, " & iWard & " Total, 0 Percentage  "
        sSQL = sSQL & " FROM T_TAXDETAILLINE tdl, T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_PAYMENTDETAIL pd,T_PROPERTY tp "
        ' (+) makes the payment join an outer join, so unpaid tax lines still appear with null pd
        ' columns. NVL(pd.MAMOUNT,0) then makes those lines add 0 to PaidAmount.
        sSQL = sSQL & " WHERE tdl.MTAXYEAR = " & iTaxYear.ToString & " AND tdl.MTAXDETAILLINEID = pd.MTAXDETAILLINEID (+)  AND"
        sSQL = sSQL & " tdl.MPROPERTYID =  tp.MPROPERTYID AND"

        sSQL = sSQL & " (t_t.mfundprofileid = t_f.mfundprofileid)"
        sSQL = sSQL & " AND tdl.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID  AND"
        'No Change Order
        sSQL = sSQL & " NVL(MPAYMENTAPPLIEDFOR,' ') <> 'I'"
        sSQL = sSQL & " AND (t_f.mFundType = 100 OR t_f.mFundType = 200) "

        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN Tp.Mbegtaxyear AND Tp.mendTaxYear) AND (Tp.meffstatus = 'A')"

        ' The same NVL approach keeps unpaid lines. With no payment row, the test becomes SYSDATE
        ' BETWEEN SYSDATE AND SYSDATE AND 'A'='A', which is true.
        sSQL = sSQL & " AND  SYSDATE BETWEEN NVL(pd.MBEGEFFDATE,SYSDATE) AND NVL(pd.MENDEFFDATE,SYSDATE) AND NVL(pd.MEFFSTATUS,'A') ='A'"

        sSQL = sSQL & " AND SYSDATE BETWEEN tdl.MBEGEFFDATE AND tdl.MENDEFFDATE AND tdl.MEFFSTATUS ='A'"

        ' sQryWhere is appended verbatim after AND, so it must be a complete predicate written
        ' against the aliases above. Blank text adds nothing, and the argument must not be Nothing
        ' because .Trim is called on it.
        If sQryWhere.Trim.Length > 0 Then
            sSQL = sSQL & " AND " & sQryWhere
        End If

        sSQL = sSQL & " GROUP BY tp.MPROPERTYTYPE, tp.MPROPERTYNUM1,MFUNDID,t_t.MLONGNAME, MJURYHIERARCHY "
        ' A group whose summed net tax is zero or negative is left out of the report.
        sSQL = sSQL & " HAVING(SUM(NVL(tdl.MFUNDNETTAX, 0)) > 0)"
        sSQL = sSQL & " ORDER BY tp.MPROPERTYTYPE, tp.MPROPERTYNUM1, MJURYHIERARCHY, t_t.MLONGNAME"

        bSuccess = moPersist.execFillDataTable("Credit", dtTable, sSQL, Nothing)

        getPercentOfCollection = bSuccess
    End Function

    'Added Dec 07,2000 to report funds on one page

    Public Overloads Function GetPercentOfAccount(ByRef dtTable As DataTable, ByVal lEffTaxYear As Integer,
                                        Optional ByVal iPropertyType As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " SELECT DISTINCT T_F.mfundid,  MLONGNAME MTYPECODE,' ' Account"
        sSQL = sSQL & " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f "
        sSQL = sSQL & " WHERE(t_t.mfundprofileid = t_f.mfundprofileid)"
        sSQL = sSQL & " And (mfundtype = 100 or mfundtype = 200) "
        If iPropertyType > 0 Then
            sSQL = sSQL & " AND mPropertyType = " & iPropertyType
        End If
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A')"

        ' The grouping also uses account and fund-type columns that are not selected. Rows for the
        ' same fund that differ only in accounts come out identical and are merged by DISTINCT.
        sSQL = sSQL & " GROUP BY T_F.mfundid, MACCOUNTCR,MFUNDTYPE,MACCOUNTDR, MLONGNAME"
        sSQL = sSQL & " ORDER BY t_f.MFUNDID"

        bSuccess = moPersist.execFillDataTable("Credit", dtTable, sSQL, Nothing)

        GetPercentOfAccount = bSuccess

    End Function


    ' Function to get items in T_TAXDETAIL LINE
    Public Function getBillingAdjForReport(ByVal dtTimeFrom As Date, ByVal dtTimeTo As Date, ByVal iEffTaxYear As Integer, ByRef dttable As DataTable, ByVal sTaxDetailReason As String,
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Return the DataTable passed in

        Dim bSuccess As Boolean = False
        Dim sSql As String = ""


        sSql = "select distinct A.MTAXDETAILLINEID,A.mpropertyid,A.MTAXSETDETAILSID, B.MTAXDETAILID,B.MBILLTYPE, A.MTAXYEAR "
        sSql = sSql & "  from T_TAXDETAILLINE A,T_TAXDETAIL B"
        sSql = sSql & " where  A.MTAXDETAILID=B.MTAXDETAILID"

        'To check whether the adjustments were made in the selected dates
        sSql = sSql & " AND A.MBEGEFFDATE between to_Date('" & dtTimeFrom.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " 00:00:00','MM/DD/YYYY HH24:MI:SS')  "
        sSql = sSql & " AND to_Date('" & dtTimeTo.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " 23:59:59','MM/DD/YYYY HH24:MI:SS') "

        ' sTaxDetailReason is inserted as-is after IN, so the caller must pass a parenthesised
        ' list such as (1, 2).
        sSql = sSql & " AND b.mtaxdetailreason in " & sTaxDetailReason
        'End Add

        sSql = sSql & " AND B.MEFFSTATUS='A'"

        sSql = sSql & " Order By b.mBillType, a.mPropertyID, a.mtaxsetdetailsid"

        ' The finished SQL text is written through TransactionLog before it runs, under the label
        ' "test".
        TransactionLog.logSQLStatement("test", Now, "getBillingAdjForReport", sSql, 0, "")

        bSuccess = moPersist.execFillDataTable("TaxDetailLine", dttable, sSql, Nothing)

        getBillingAdjForReport = bSuccess

    End Function

    ' Function to get items in T_TAXDETAIL LINE
    Public Function getNominalShorts(ByVal iTSDid1 As Integer, ByVal iTSDid2 As Integer, ByVal iTSDid3 As Integer, ByVal dateFrom As Date, ByVal dateTo As Date, ByRef dtTable As DataTable,
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' This overload filters on MCHANGETIMESTAMP as the date column.
        Return getNominalShorts(iTSDid1, iTSDid2, iTSDid3, "MCHANGETIMESTAMP", dateFrom, dateTo, dtTable, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' Returns every tax detail line belonging to any of three tax set detail ids whose sDateField
    ''' value lies between dateFrom and dateTo, inclusive. Passing the same id more than once just
    ''' narrows the IN list.
    ''' </summary>
    Public Function getNominalShorts(ByVal iTSDid1 As Integer, ByVal iTSDid2 As Integer, ByVal iTSDid3 As Integer, ByVal sDateField As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByRef dtTable As DataTable,
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Return the DataTable passed in

        Dim bSuccess As Boolean = False
        Dim sSQL As String = "Select * "

        sSQL = sSQL & " from T_TAXDETAILLINE  where  MTAXSETDETAILSID IN (" & iTSDid1 & ", " & iTSDid2 & ", " & iTSDid3 & ")"

        ' sDateField is inserted verbatim as a column name, so it must name a date column of
        ' T_TAXDETAILLINE. No end-of-day padding is added here, so the bounds carry whatever
        ' Parser.parseTimeStamp renders.
        sSQL = sSQL & " AND " & sDateField & "  BETWEEN " & Parser.parseTimeStamp(dateFrom) & " AND " & Parser.parseTimeStamp(dateTo)

        TransactionLog.logSQLStatement("test", Now, "getNominalShorts", sSQL, 0, "")

        bSuccess = moPersist.execFillDataTable("TaxDetailLine", dtTable, sSQL, Nothing)

        getNominalShorts = bSuccess

    End Function

    ' Function to check whether property has transaction
    Public Overloads Function doesPropertyHasTransactionAfterDate(ByRef dtTable As DataTable, ByVal sPropertyNumber As String, ByVal dtEffDate As Date,
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        Dim bSuccess As Boolean = False

        'Sql statement
        sSQL = " Select "
        sSQL = sSQL & "Count(*)"

        'From
        sSQL = sSQL & " From "
        sSQL = sSQL & "t_transferto tt, t_transferhistory th "

        'Where
        sSQL = sSQL & " Where "
        sSQL = sSQL & "tt.mpropertynumber = '" & Replace(sPropertyNumber, "'", "''") & "'"
        sSQL = sSQL & " AND tt.mtransferhistoryid = th.mtransferhistoryid"
        sSQL = sSQL & " AND (th.mtransferstatus = 'C' OR th.mtransferstatus = 'O')"
        ' Trunc drops the time of day from the transfer date before the comparison. If dtEffDate
        ' renders as midnight, a transfer on that same day truncates to an equal value and is not
        ' counted, while a transfer on any later day is.
        sSQL = sSQL & " AND " & Parser.parseTimeStamp(dtEffDate) & " < Trunc(th.mtransferdate)"

        bSuccess = moPersist.execFillDataTable("TransactionAfterDate", dtTable, sSQL, Nothing)

        doesPropertyHasTransactionAfterDate = bSuccess

    End Function


End Class

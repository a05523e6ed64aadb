Option Strict Off
Imports Norrenia.MVPTax.MD.PS.Parser
Imports System
Imports System.Data

Partial Public Class Tran

    Inherits baseTran

#Region "CEscrow"
#Region "FundProfile"
    ''' <summary>
    ''' Queries the T_fundprofile table and Fills the datatable DTTABLE for the given parameters
    ''' </summary>
    ''' <param name="iFundID">Fund ID</param>
    ''' <param name="lEffTaxYear">Effective tax year</param>
    ''' <param name="iRate">Rate factor</param>
    ''' <param name="iMulti">Multiplier</param>
    ''' <param name="iJury">Jury hierarchy</param>
    ''' <param name="sData">Not used</param>
    ''' <param name="dtTable">datatable that gets filled with the query results</param>
    ''' <param name="lErrNo">Not used</param>
    ''' <param name="sErrDescr">Not used</param>
    ''' <returns>Boolean</returns>
    Public Function getFundProfile(ByVal iFundID As Integer, ByVal lEffTaxYear As Integer, ByVal iRate As Integer, ByVal iMulti As Integer, ByVal iJury As Integer, _
                                  ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean

        ' Returns True only when moPersist.execFillDataTable reports success for the built query;
        ' bResult starts False, so a failed fill returns False and dtTable holds whatever the fill
        ' left in it.
        Dim bResult As Boolean = False
        Dim strSQL As String
        ' The numeric arguments are written into the SQL as quoted literals, so fund 12 and year
        ' 2023 become '12' and ('2023' BETWEEN ...). The RIGHT OUTER JOIN starts from T_SysType
        ' rows in category 9000 that are active and whose year range covers lEffTaxYear. A profile
        ' row matches when its own range covers the year or its mbegTaxYear is null. Because the
        ' WHERE clause also tests T_FundProfile.mFundID, mRateFactor, mMultiplier and
        ' mJuryHierarchy, type rows with no matching profile drop out of the result.
        strSQL = "SELECT T_FundProfile.*  From  T_FundProfile RIGHT OUTER JOIN       " & _
                      " T_SysType ON T_FundProfile.mFundID = T_SysType.msysTypeId  WHERE (T_SysType.msysTypeCategoryId = 9000) and T_SysType.mEffstatus = 'A' and" & _
                       " ('" & lEffTaxYear & "' BETWEEN T_Systype.mbegTaxYear AND T_Systype.mendTaxYear) AND" & _
                      " (('" & lEffTaxYear & "' BETWEEN T_FundProfile.mbegTaxYear AND T_FundProfile.mendTaxYear)" & _
                      "      or T_FundProfile.mbegTaxYear is null) AND T_FundProfile.mFundID = '" & iFundID & "' and " & _
                      " T_FundProfile.mRateFactor = '" & iRate & "' and " & _
                      " T_FundProfile.mMultiplier = '" & iMulti & "' and " & _
                      " T_FundProfile.mJuryHierarchy = '" & iJury & "' ORDER BY T_SysType.msysTypeId "

        ' The statement goes to logSQLStatement, tagged "test" with the current time and the
        ' method name, before it runs, so this call happens whether or not the fill succeeds.
        logSQLStatement("test", Now, "getFundProfile", strSQL)
        ' The first argument names the filled table "FundProfile"; the Boolean result of the fill
        ' is the only success signal this method passes back.
        If moPersist.execFillDataTable("FundProfile", dtTable, strSQL) Then
            bResult = True
        End If
        ' The ByRef error parameters are never assigned here, so callers get no error number or
        ' text from this method.
        Return bResult
    End Function
#End Region
#Region "Rate Maintenance"

    ''' <summary>
    ''' lEffTaxYear is a String here, so every single quote is doubled before the value is placed
    ''' inside a SQL literal; O'B becomes O''B and stays one literal. Rows come back ordered by
    ''' mName, and no mEffstatus test is applied.
    ''' </summary>
    Public Function getEscbulkCodes(ByVal lEffTaxYear As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim strSQl As String
        ' For "2023" the condition reads ('2023' BETWEEN T_EscrowBulk.mbegTaxYear AND
        ' T_EscrowBulk.mendTaxYear), so only bulk rows whose year range covers that value are
        ' returned.
        strSQl = "SELECT     * FROM T_EscrowBulk WHERE ('" & Replace(lEffTaxYear, "'", "''") & "' BETWEEN T_EscrowBulk.mbegTaxYear AND T_EscrowBulk.mendTaxYear) order by mName"
        logSQLStatement("test", Now, "getEscbulkCodes", strSQl)
        If moPersist.execFillDataTable("T_EscrowBulk", dtTable, strSQl) Then
            bResult = True
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Queries the T_EscrowBulkProperty table and Fills the datatable DTTABLE for the given parameters
    ''' </summary>
    ''' <param name="intPropNo">Property ID</param>
    ''' <param name="lEffTaxYear">Effective tax year</param>
    ''' <param name="dtTable">datatable that gets filled with the query results</param>
    ''' <param name="lErrNo">Not used</param>
    ''' <param name="sErrDescr">Not used</param>
    ''' <returns>Boolean</returns>
    Public Function getEscbulkProperty(ByVal intPropNo As Integer, ByVal lEffTaxYear As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "") As Boolean
        ' The year string has its quotes doubled, while the Integer property id is appended
        ' without quotes. Property 501 in "2023" gives ... mendTaxYear) and mpropertyId = 501.
        ' There is no status filter, so inactive rows in range are returned as well.
        Dim bResult As Boolean = False
        Dim strSQl As String
        strSQl = "SELECT * FROM T_EscrowBulkProperty WHERE ('" & Replace(lEffTaxYear, "'", "''") & "' BETWEEN T_EscrowBulkProperty.mbegTaxYear AND T_EscrowBulkProperty.mendTaxYear)  and mpropertyId = " & intPropNo
        logSQLStatement("test", Now, "getEscbulkProperty", strSQl)
        If moPersist.execFillDataTable("T_EscrowBulkProperty", dtTable, strSQl) Then
            bResult = True
        End If
        Return bResult
    End Function
#End Region

    ''' <summary>
    ''' The query returns exactly one row with one unnamed aggregate column, the highest
    ''' mdtcTransactionId. When T_MiscPaymentMaster is empty, SQL MAX yields null, so callers
    ''' reading that cell must allow for DBNull.
    ''' </summary>
    Public Function getMiscProductConfirmationNo(ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim strSQL As String

        ' No WHERE clause is used, so the maximum covers every master row regardless of status or
        ' tax year.
        strSQL = "SELECT max(T_MiscPaymentMaster.mdtcTransactionId)  From T_MiscPaymentMaster"

        logSQLStatement("test", Now, "getMiscProductConfirmationNo", strSQL)
        If moPersist.execFillDataTable("T_MiscPaymentMaster", dtTable, strSQL) Then
            bResult = True
        End If

        Return bResult
    End Function


    ''' <summary>
    ''' strquery is placed directly after the table name, and the text that follows it begins with "
    ''' and". It must therefore supply its own leading space and WHERE keyword, as in " WHERE
    ''' mPropertyId = 5", which turns into "... T_MiscPaymentMaster WHERE mPropertyId = 5 and
    ''' T_MiscPaymentMaster.mEffstatus = 'A' ...".
    ''' </summary>
    Public Function getDTCMiscSearch(ByVal strquery As String, ByVal lefftaxyear As Long, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim strSQL As String

        ' The caller's condition is ANDed with an active-status test and a year test that also
        ' accepts rows with a null mbegTaxYear. Results are ordered by transaction id.
        strSQL = "SELEct * From T_MiscPaymentMaster" & strquery & " and T_MiscPaymentMaster.mEffstatus = 'A' and" & _
                             " (('" & lefftaxyear & "' BETWEEN T_MiscPaymentMaster.mbegTaxYear AND T_MiscPaymentMaster.mendTaxYear) " & _
                               " or T_MiscPaymentMaster.mbegTaxYear is null) order by mdtcTransactionId"
        logSQLStatement("test", Now, "getDTCMiscSearch", strSQL)
        If moPersist.execFillDataTable("T_MiscPaymentMaster", dtTable, strSQL) Then
            bResult = True
        End If

        Return bResult
    End Function


    ''' <summary>
    ''' Child rows are selected only by transaction id and active status. No tax-year condition is
    ''' built, so active child rows from any year with that id are returned.
    ''' </summary>
    Public Function getDTCMiscChildSearch(ByVal iconfNo As Integer, ByVal lefftaxyear As Long, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim strSQL As String

        ' iconfNo is appended unquoted, so confirmation 1042 becomes mdtcTransactionId = 1042.
        strSQL = "SELEct * From T_MiscPaymentchild WHERE  " & _
                   " mdtcTransactionId = " & iconfNo & " and T_MiscPaymentchild.mEffstatus = 'A'"

        logSQLStatement("test", Now, "getDTCMiscChildSearch", strSQL)
        If moPersist.execFillDataTable("T_MiscPaymentChild", dtTable, strSQL) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Fetches the active master row for one confirmation number using the same year rule as
    ''' getDTCMiscSearch. A row with a null mbegTaxYear still qualifies.
    ''' </summary>
    Public Function getDTCMiscMasterConfNo(ByVal iconfNo As Integer, ByVal lefftaxyear As Long, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim strSQL As String

        ' The ORDER BY matters only if more than one active master row shares the id across
        ' overlapping year ranges.
        strSQL = "SELEct * From T_MiscPaymentmaster WHERE  " & _
                   " mdtcTransactionId = " & iconfNo & " and T_MiscPaymentmaster.mEffstatus = 'A' and" & _
                        " (('" & lefftaxyear & "' BETWEEN T_MiscPaymentmaster.mbegTaxYear AND T_MiscPaymentmaster.mendTaxYear) " & _
                          "     or T_MiscPaymentmaster.mbegTaxYear is null) order by mdtcTransactionId"

        logSQLStatement("test", Now, "getDTCMiscMasterConfNo", strSQL)
        If moPersist.execFillDataTable("T_MiscPaymentMaster", dtTable, strSQL) Then
            bResult = True
        End If

        Return bResult
    End Function
#End Region

#Region "ConvertingSpecialAssessQry"

    ''' <summary>
    ''' Queries the T_SpecialAssessment table joined with T_TaxSetDetails and T_FundProfile and Fills the datatable DTTABLE for the given parameters
    ''' </summary>
    ''' <param name="iPropID">Property ID</param>
    ''' <param name="lEffTaxYear">Effective tax year</param>
    ''' <param name="Billtype">Bill type</param>
    ''' <param name="sData">Not used</param>
    ''' <param name="dtTable">datatable that gets filled with the query results</param>
    ''' <param name="lErrNo">Not used</param>
    ''' <param name="sErrDescr">Not used</param>
    ''' <returns>Boolean</returns>
    Public Function getSpAssess(ByVal iPropID As Integer, ByVal lEffTaxYear As String, ByVal Billtype As Integer, _
                                ByRef sData(,) As String, ByRef dtTable As DataTable, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        ' Joins each special assessment to its tax-set detail and then to that detail's fund
        ' profile. Only assessments whose detail row and fund profile row exist are returned.
        Dim bResult As Boolean = False
        Dim sSQL As String

        ' The column list is spelled out rather than using *, so the DataTable gets exactly these
        ' columns plus the two extra ones added below.
        sSQL = " SELECT T_SpecialAssessment.mspecialassessmentid, T_SpecialAssessment.mbegtaxyear,T_SpecialAssessment.mendtaxyear,T_SpecialAssessment.mbegeffdate, T_SpecialAssessment.mendeffdate,"

        ' Fundesc and BillDesc are returned as empty strings in every row, so the DataTable
        ' already has columns with those names. mfundprofileid comes from T_TaxSetDetails and
        ' mfundid from T_FundProfile.
        sSQL = sSQL & " T_SpecialAssessment.mtaxyear,T_SpecialAssessment.muserid,T_SpecialAssessment.meffstatus, " &
                      " T_SpecialAssessment.mchangetimestamp, T_SpecialAssessment.mpropertyid, " &
                      " T_SpecialAssessment.mtaxSetDetailsid,T_SpecialAssessment.moverriderate, T_SpecialAssessment.mmultiplier, T_SpecialAssessment.mpart_cr_code, T_SpecialAssessment.mbilltype, " &
                      " T_TaxSetDetails.mfundprofileid,T_SpecialAssessment.MSBTAXABLE,T_FundProfile.mfundid,'' as Fundesc, '' as BillDesc "

        sSQL = sSQL & " FROM  T_SpecialAssessment INNER JOIN" &
                      " T_TaxSetDetails ON T_SpecialAssessment.mTaxSetDetailsid = T_TaxSetDetails.mTaxSetDetailsid INNER JOIN" &
                      " T_FundProfile  ON T_TaxSetDetails.mfundprofileid = T_FundProfile.mfundprofileid"

        ' The full lEffTaxYear string, with quotes doubled, is tested against the tax-set detail's
        ' year range. Only the assessment and the detail are required to be active; the fund
        ' profile's status and years are not tested.
        sSQL = sSQL & " where (T_SpecialAssessment.meffstatus = 'A') and (T_TaxSetDetails.meffstatus = 'A') and (T_SpecialAssessment.mpropertyid = " & iPropID & " ) AND " _
                    & " (T_SpecialAssessment.mbilltype = " & Billtype & " ) AND ( '" & Replace(lEffTaxYear, "'", "''") & "' BETWEEN T_TaxSetDetails.mbegTaxYear AND T_TaxSetDetails.mendTaxYear) AND "

        ' Current_date is evaluated by the database, so the effective-date window depends on the
        ' server's date at run time, not on lEffTaxYear.
        sSQL = sSQL & "  (  Current_date BETWEEN T_SpecialAssessment.mbegeffdate AND T_SpecialAssessment.mendeffdate)"
        ' Only the first four characters of lEffTaxYear are compared, unquoted, with mtaxyear. For
        ' "2023" both this test and the range test use 2023; any characters after the fourth
        ' affect only the range test.
        sSQL = sSQL & " and T_SpecialAssessment.mtaxyear = " & Mid(lEffTaxYear, 1, 4)

        ' Unlike most methods here, this one does not call logSQLStatement before filling.
        If moPersist.execFillDataTable("SpecialAssessment", dtTable, sSQL) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Returns only the special-assessment columns for every property in iTaxYear and iBilltype
    ''' whose linked fund profile has mfundtype 100. All three rows must be active and in range for
    ''' lEffTaxYear, and the assessment must be effective on the database's current date.
    ''' </summary>
    Public Function getAllPropertiesForRollOver(ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, ByVal iBilltype As Integer, _
                                                  ByRef sData(,) As String, ByRef dtTable As DataTable, _
                                                Optional ByRef lErrNo As Integer = 0, _
                                                Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSQL As String

        ' The comma-separated FROM list plus the two equality tests act as inner joins.
        ' lEffTaxYear is embedded unquoted, so 2023 yields (2023 between T_T.mbegtaxyear and
        ' T_T.mendtaxyear), a numeric comparison rather than the quoted form used elsewhere.
        sSQL = "    SELECT  T_S.*" &
          " FROM t_specialassessment t_s, t_taxsetdetails t_t, t_fundprofile t_f " &
          " WHERE" &
          " (t_S.MTAXYear = " & iTaxYear & ") and (T_S.MBILLTYPE = " & iBilltype & " )" &
          "   and ((t_s.mtaxsetdetailsid = t_t.mtaxsetdetailsid) AND (t_t.mfundprofileid = t_f.mfundprofileid))" &
          "  and (t_F.mfundtype = 100)" &
                        "   and (Current_date between T_S.mbegeffdate and T_S.mendeffdate) " &
                        "and (T_S.Meffstatus = 'A') " &
                        "  and (" & lEffTaxYear & " between T_T.mbegtaxyear and T_T.mendtaxyear) " &
                        "and (T_T.Meffstatus = 'A')  " &
                        " and (" & lEffTaxYear & " between T_F.mbegtaxyear and T_F.mendtaxyear) " &
                        "and (T_F.Meffstatus = 'A') "


        If moPersist.execFillDataTable("SpecialAssessment", dtTable, sSQL) Then
            bResult = True
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Reads a property's active special assessments for one tax year that are effective on a
    ''' caller-supplied date. It queries T_SpecialAssessment alone, so tax-set detail and
    ''' fund-profile status are not considered, unlike getSpAssess.
    ''' </summary>
    Public Function getSpAssessByPropertyId(ByVal iPropID As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                                  ByRef sData(,) As String, ByRef dtTable As DataTable, _
                                  Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSQL As String

        ' Selects the same assessment columns getSpAssess takes from T_SpecialAssessment, without
        ' its joined or placeholder columns.
        sSQL = "SELECT MSPECIALASSESSMENTID, MBEGTAXYEAR, MENDTAXYEAR, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, "
        sSQL = sSQL & "MPROPERTYID, MTAXSETDETAILSID, MOVERRIDERATE, MMULTIPLIER, MPART_CR_CODE, MBILLTYPE, MSBTAXABLE"
        sSQL = sSQL & " From T_SpecialAssessment"
        sSQL = sSQL & " Where mpropertyid  = " & iPropID
        ' The text from parseTimeStamp is inserted without surrounding quotes, so it must itself
        ' be a complete SQL date expression for the BETWEEN test to work.
        sSQL = sSQL & " AND (" & parseTimeStamp(dtEffDate) & " BETWEEN  mbegEffDate  AND  mendEffDate)"
        sSQL = sSQL & " AND (mtaxyear = " & iTaxYear & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"

        If moPersist.execFillDataTable("SpecialAssessment", dtTable, sSQL) Then
            bResult = True
        End If

        Return bResult
    End Function
#End Region

#Region "Escrow"
    ''' <summary>
    ''' Queries the T_EscrowBulk table and Fills the datatable DTTABLE for the given parameters
    ''' </summary>
    ''' <param name="strQry">Condition added to the WHERE clause</param>
    ''' <param name="lEffTaxYear">Effective tax year</param>
    ''' <param name="sData">Not used</param>
    ''' <param name="dtTable">datatable that gets filled with the query results</param>
    ''' <param name="lErrNo">Not used</param>
    ''' <param name="sErrDescr">Not used</param>
    ''' <returns>Boolean</returns>
    Public Function getEscrow(ByVal strQry As String, ByVal lEffTaxYear As Integer, _
                                  ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean

        ' strQry follows WHERE directly and is ANDed with the status and year tests, so it must be
        ' a complete condition such as mName = 'X'. Its text is used as given, with no quote
        ' doubling.
        Dim bResult As Boolean = False
        Dim strSQL As String
        ' For year 2023 and the condition above, the result is WHERE mName = 'X' and
        ' T_EscrowBulk.mEffstatus = 'A' and (('2023' BETWEEN ...) or T_EscrowBulk.mbegTaxYear is
        ' null).
        strSQL = "SELECT T_EscrowBulk.*  From  T_EscrowBulk  WHERE " & strQry & " and T_EscrowBulk.mEffstatus = 'A' and " & _
                                    " (('" & lEffTaxYear & "' BETWEEN T_EscrowBulk.mbegTaxYear AND T_EscrowBulk.mendTaxYear)" & _
                                    "      or T_EscrowBulk.mbegTaxYear is null) "

        logSQLStatement("test", Now, "getEscrow", strSQL)
        If moPersist.execFillDataTable("Escrow", dtTable, strSQL) Then
            bResult = True
        End If
        Return bResult
    End Function
#End Region

#Region "cEscrow"
    ''' <summary>
    ''' Queries the T_RateMaintenance table and Fills the datatable DTTABLE for the given parameters
    ''' </summary>
    ''' <param name="iProductID">Product ID</param>
    ''' <param name="lEffTaxYear">Effective tax year</param>
    ''' <param name="sData">Not used</param>
    ''' <param name="dtTable">datatable that gets filled with the query results</param>
    ''' <param name="lErrNo">Not used</param>
    ''' <param name="sErrDescr">Not used</param>
    ''' <returns>Boolean</returns>
    Public Function getRateMaint(ByVal iProductID As Integer, ByVal lEffTaxYear As Integer, _
                                  ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean

        ' Follows the same pattern as getFundProfile, but anchors on T_SysType category 3700 and
        ' matches rate-maintenance rows by product id.
        Dim bResult As Boolean = False
        Dim strSQL As String
        ' The test on T_RateMaintenance.mProductID removes type rows with no rate row, so only
        ' existing rate rows for that product are returned, with a null begin year counted as a
        ' match.
        strSQL = "SELECT T_RateMaintenance.*  From  T_RateMaintenance RIGHT OUTER JOIN       " & _
                      " T_SysType ON T_RateMaintenance.mProductID = T_SysType.msysTypeId  WHERE (T_SysType.msysTypeCategoryId = 3700) and T_SysType.mEffstatus = 'A' and" & _
                       " ('" & lEffTaxYear & "' BETWEEN T_Systype.mbegTaxYear AND T_Systype.mendTaxYear) AND" & _
                      " (('" & lEffTaxYear & "' BETWEEN T_RateMaintenance.mbegTaxYear AND T_RateMaintenance.mendTaxYear)" & _
                      "      or T_RateMaintenance.mbegTaxYear is null) AND T_RateMaintenance.mProductID = '" & iProductID & "'" & _
                      " ORDER BY T_SysType.msysTypeId "
        logSQLStatement("test", Now, "getRateMaint", strSQL)
        If moPersist.execFillDataTable("RateMaint", dtTable, strSQL) Then
            bResult = True
        End If
        Return bResult
    End Function
#End Region

    ''' <summary>
    ''' Queries the T_MiscPaymentChild table and Fills the datatable DTTABLE for the given parameters
    ''' </summary>
    ''' <param name="iProductID">Product ID</param>
    ''' <param name="lEffTaxYear">Effective tax year</param>
    ''' <param name="sData">Not used</param>
    ''' <param name="dtTable">datatable that gets filled with the query results</param>
    ''' <param name="lErrNo">Not used</param>
    ''' <param name="sErrDescr">Not used</param>
    ''' <returns>Boolean</returns>
    Public Function getMiscProductChildProfile(ByVal iProductID As Integer, ByVal lEffTaxYear As Integer, _
                                  ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean

        ' Has the same shape and category 3700 anchor as getRateMaint, applied to
        ' T_MiscPaymentChild. A product's child rows come back when they are in the year range or
        ' have a null begin year.
        Dim bResult As Boolean = False
        Dim strSQL As String
        ' Child rows are not checked for mEffstatus here, unlike getDTCMiscChildSearch; only the
        ' T_SysType row must be active.
        strSQL = "SELECT T_MiscPaymentChild.*  From  T_MiscPaymentChild RIGHT OUTER JOIN       " & _
                      " T_SysType ON T_MiscPaymentChild.mProductID = T_SysType.msysTypeId  WHERE (T_SysType.msysTypeCategoryId = 3700) and T_SysType.mEffstatus = 'A' and" & _
                       " ('" & lEffTaxYear & "' BETWEEN T_Systype.mbegTaxYear AND T_Systype.mendTaxYear) AND" & _
                      " (('" & lEffTaxYear & "' BETWEEN T_MiscPaymentChild.mbegTaxYear AND T_MiscPaymentChild.mendTaxYear)" & _
                      "      or T_MiscPaymentChild.mbegTaxYear is null) AND T_MiscPaymentChild.mProductID = '" & iProductID & "'" & _
                      " ORDER BY T_SysType.msysTypeId "
        logSQLStatement("test", Now, "getMiscProductChildProfile", strSQL)
        If moPersist.execFillDataTable("MiscPaymentChild", dtTable, strSQL) Then
            bResult = True
        End If
        Return bResult
    End Function


#Region "EscrowReports"
#Region "cityabatementsec"
    ''' <summary>
    ''' Lists active abatements, together with their property numbers, whose year-fully-taxable
    ''' value matches the first four characters of the effective year. Results are ordered by
    ''' property number.
    ''' </summary>
    Public Function getCityAbatementSecRpt(ByVal lEffTaxYear As Integer, _
                                              ByRef sData(,) As String, ByRef dtTable As DataTable, _
                                            Optional ByRef lErrNo As Integer = 0, _
                                            Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSQL As String
        ' Mid(lEffTaxYear.ToString, 1, 4) turns 2023 into "2023" and 20231 into "2023". That text
        ' is returned as the constant column mabatementYear, while mpctExempt and mexemptAmount
        ' are the constant string '0' in every row.
        sSQL = "SELECT T_CityAbatement.mapprovalDate,T_CityAbatement.myearEnrolled,T_CityAbatement.myearFullTaxable, " &
            "T_CityAbatement.mnewConstructionAmount, T_CityAbatement.mpropertyId, '" & Mid(lEffTaxYear.ToString, 1, 4) & "' as mabatementYear ,'" & 0 & "' as mpctExempt, '" & 0 & "' as mexemptAmount," & _
            "T_Property.mpropertyNumber " & _
            " FROM T_CityAbatement INNER JOIN T_Property ON T_CityAbatement.mpropertyId = T_Property.mpropertyId WHERE " & _
            " ('" & lEffTaxYear & "' BETWEEN T_CityAbatement.mbegTaxYear AND T_CityAbatement.mendTaxYear) AND ('" & lEffTaxYear & "' BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear) AND  T_Property.mEffstatus = 'A' and T_CityAbatement.mEffstatus = 'A' and " & _
            " T_CityAbatement.myearFullTaxable =' " & Mid(lEffTaxYear.ToString, 1, 4) & "' ORDER BY T_Property.mpropertyNumber "


        logSQLStatement("test", Now, "getCityAbatementSecRpt", sSQL)
        If moPersist.execFillDataTable("T_CityAbatement", dtTable, sSQL) Then
            bResult = True
        End If

        Return bResult
    End Function


    ''' <summary>
    ''' Builds letter rows for each active abatement in the year. Name, OwnerName, Address1,
    ''' Address2, CityStzip, Location and LetterDate are returned as a single space so that those
    ''' columns exist in the DataTable.
    ''' </summary>
    Public Function getCityAbatementSecLetter(ByVal lEffTaxYear As Integer, _
                                                 ByRef sData(,) As String, ByRef dtTable As DataTable, _
                                               Optional ByRef lErrNo As Integer = 0, _
                                               Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim sSQL As String

        ' T_SysType in category 100 is joined on the property class to supply mdescr.
        ' T_CAMACurrentValues is matched by property number against mparcelNumber with no year or
        ' status test, so each CAMA row for a parcel yields its own output row.
        sSQL = "SELECT  ' ' AS Name, ' ' AS OwnerName, ' ' AS Address1, ' ' as Address2, ' ' AS CityStzip, ' ' AS Location, ' ' AS LetterDate, " & _
                " T_CityAbatement.mpropertyId, '" & Mid(lEffTaxYear.ToString, 1, 4) & "' as mabatementYear, T_SysType.mdescr, T_Property.mpropertyNumber, " & _
                " T_CAMACurrentValues.mtaxableBldg,T_CAMACurrentValues.mtaxableLand,T_CAMACurrentValues.mtaxableTotal, " & _
                " T_CAMACurrentValues.mexemptBldg, T_CAMACurrentValues.mexemptLand, T_CAMACurrentValues.mexemptTotal " & _
                 " FROM T_CityAbatement INNER JOIN T_Property ON T_CityAbatement.mpropertyId = T_Property.mpropertyId INNER JOIN T_SysType ON T_Property.mpropertyClass = T_SysType.msysTypeId INNER JOIN T_CAMACurrentValues ON T_Property.mpropertyNumber = T_CAMACurrentValues.mparcelNumber " & _
                 " WHERE " & _
                 " ('" & lEffTaxYear & "' BETWEEN T_SysType.mbegTaxYear AND T_SysType.mendTaxYear) AND ('" & lEffTaxYear & "' BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear) AND ('" & lEffTaxYear & "' BETWEEN T_CityAbatement.mbegTaxYear AND T_CityAbatement.mendTaxYear) AND " & _
                 " T_SysType.msysTypeCategoryId = 100 and  T_SysType.mEffstatus = 'A' and T_Property.mEffstatus = 'A' and T_CityAbatement.mEffstatus = 'A' and " & _
                 " T_CityAbatement.myearFullTaxable =' " & Mid(lEffTaxYear.ToString, 1, 4) & "'" & _
                 " ORDER BY T_Property.mpropertyNumber "


        logSQLStatement("test", Now, "getCityAbatementSecLetter", sSQL)
        If moPersist.execFillDataTable("T_CityAbatemnt", dtTable, sSQL) Then
            bResult = True
        End If

        Return bResult
    End Function

#End Region
#End Region
    ''' <summary>
    ''' The rownum = 1 pseudocolumn test limits the result to at most one arbitrary row of
    ''' T_CityAbatementLine, with all of its columns.
    ''' </summary>
    Public Function getCityAbatementLineDel(ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean = False
        Dim strSQL As String

        strSQL = "SELECT  T_CityAbatementLine.*" & _
                 " FROM  T_CityAbatementLine  where rownum = 1"
        logSQLStatement("test", Now, "getCityAbatementLineDel", strSQL)
        ' The filled table is named "CityAbatementLine"; as elsewhere, the method returns True
        ' only when the fill reports success.
        If moPersist.execFillDataTable("CityAbatementLine", dtTable, strSQL) Then
            bResult = True
        End If


        Return bResult
    End Function
End Class

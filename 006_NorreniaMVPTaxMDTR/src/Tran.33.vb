' Two report queries on Tran each build an Oracle SQL string by concatenation, log it through
' TransactionLog.logSQLStatement, and pass it to moPersist.execFillDataTable. That call fills the
' caller's DataTable and supplies the Boolean result. The first lists active tax detail rows with
' their property numbers for one bill type and tax year. The second lists allocation order and
' fund short names for one tax set detail.
Option Strict Off
Option Explicit On

Imports System
Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

    Public Function getRPFYBillsTaxSummaryRpt(ByVal iBillType As Integer, ByVal dtEffdate As Date, ByVal iTaxYear As Integer, ByVal iEffTaxYear As Integer, ByVal sWARD As String, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String = " Select "
        getRPFYBillsTaxSummaryRpt = False

        ' A non-blank ward adds an index hint alongside the rule hint, since that branch also
        ' filters on mpropertynum1.
        If Trim(sWARD).Length > 0 Then
            sSQL = sSQL & "/*+ rule INDEX (tp T_PROPRTY_MWARDSECBLOCK) */ "
        Else
            sSQL = sSQL & "/*+ rule */ "
        End If
        sSQL = sSQL & "td.MTAXDETAILID, tp.MPROPERTYID, tp.MPROPERTYNUM1, tp.MPROPERTYNUM2 "
        sSQL = sSQL & " FROM T_TAXDETAIL td, T_PROPERTY tp "
        sSQL = sSQL & "WHERE td.mpropertyid = tp.mpropertyid"

        sSQL = sSQL & " AND td.mbilltype = " & iBillType
        sSQL = sSQL & " AND td.mtaxyear = " & iTaxYear & " AND td.MBILLSUBTYPE = ' ' "

        If Trim(sWARD).Length > 0 Then
            ' Embedded quotes are doubled so the ward stays one literal, e.g. O'B becomes 'O''B'.
            sSQL = sSQL & " AND tp.mpropertynum1 = '" & Replace(sWARD, "'", "''") & "'"
        End If

        ' BETWEEN is inclusive, so a detail whose window ends exactly on dtEffdate is still
        ' returned.
        sSQL = sSQL & " AND " & Parser.parseTimeStamp(dtEffdate) & " BETWEEN td.mbegeffdate AND td.mendeffdate AND td.meffstatus = 'A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN tp.mbegtaxyear AND tp.mendtaxyear AND tp.meffstatus = 'A'"
        sSQL = sSQL & " ORDER BY td.mpropertyid"

        TransactionLog.logSQLStatement("test", Now, "getRPFYBillsTaxSummaryRpt", sSQL, 0, "")
        ' Rows come back ordered by property id, so all details for one property sit together in
        ' the "Bills" table.
        getRPFYBillsTaxSummaryRpt = moPersist.execFillDataTable("Bills", dttable, sSQL, Nothing)

    End Function

    Public Function getAllocationOrder(ByVal sint_indicator As String, ByVal iBillType As Integer, ByVal iEffTaxYear As Integer, ByVal iTSDID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0,
 Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String = " Select "
        getAllocationOrder = False
        sSQL = sSQL & "mallocationorder, t_t.mshortname, ar.mint_indicator "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s, T_ALLOCATIONRULES ar"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "t_t.mfundprofileid = t_f.mfundprofileid AND t_f.mfundid = t_s.msystypeid"
        sSQL = sSQL & " AND t_t.mfundprofileid = ar.mfundprofileid AND t_t.mbilltype = ar.mbilltype"
        sSQL = sSQL & " AND t_t.mTaxSetDetailsId = " & iTSDID
        sSQL = sSQL & " AND ar.mint_indicator = '" & Replace(sint_indicator, "'", "''") & "'"
        sSQL = sSQL & " AND MPAYMENTTYPE = 'R'"
        ' All four joined tables must be active and span iEffTaxYear inclusively, e.g. 2020
        ' matches a 2018–2020 row.
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear AND T_T.meffstatus = 'A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_F.mendTaxYear AND T_F.meffstatus = 'A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN T_S.Mbegtaxyear AND T_S.mendTaxYear AND T_S.meffstatus = 'A'"
        sSQL = sSQL & " AND " & iEffTaxYear & " BETWEEN ar.Mbegtaxyear AND ar.mendTaxYear AND ar.meffstatus = 'A'"
        sSQL = sSQL & " Order By t_t.mpropertytype,t_t.mbilltype, t_f.mfundtype, t_f.mfundid"

        TransactionLog.logSQLStatement("test", Now, "getAllocationOrder", sSQL, 0, "")
        getAllocationOrder = moPersist.execFillDataTable("AllocationOrder", dtTable, sSQL, Nothing)

    End Function

End Class

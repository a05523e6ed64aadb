' Builds Oracle-style aggregate queries over T_GENERALLEDGER, joined to T_TAXSETDETAILS and
' T_FUNDPROFILE, and passes each one to moPersist to fill the caller's DataTable, one public
' function per figure. Every ledger query sums MCHANGEDFIELDTO minus MCHANGEDFIELDFROM per fund id
' and long name. It keeps only tax set and fund profile rows with status 'A' whose begin and end
' tax years contain lEffTaxYear. The monthly functions pick ledger rows by the month and year of
' both the start and end dates, and the yearly ones by MTaxYear. getPropertyCredits instead reads
' T_PROPERTYCREDITS by credit setup id and tax year. Each function logs its SQL through
' logSQLStatement before running it and returns True only when execFillDataTable returns True.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Norrenia.MVPTax.MD.PS
Imports System.Data
Imports System.Data.SqlClient
Imports Norrenia.MVPTax.MD.SYS

Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Net change for fund 9101, ledger type 'P' and change fields 'A' or 'I' within one calendar
    ''' month, keeping only groups whose total is below zero; the result is returned by assigning to
    ''' the function name.
    ''' </summary>
    Public Function getMonthlyStateTaxRefund(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, _
                                            ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        ' Starts as False so that, when execFillDataTable returns False, the caller sees False;
        ' there is no handler here, so exceptions from logging or execution leave this method.
        getMonthlyStateTaxRefund = False

        Dim lSql As String = " Select "

        ' amt is the net change of the grouped ledger rows, for example rows going 100 to 250 and
        ' 250 to 200 give 150 + (-50) = 100.
        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        ' These are comma joins, so the two equality conditions that follow are what link each
        ' ledger row to its tax set detail and fund profile; dropping either would multiply rows
        ' and inflate every sum.
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID )"
        ' lEffTaxYear is concatenated as a number, so 2023 matches a tax set row spanning 2020 to
        ' 2099 but not one ending in 2022; the same test is applied to the fund profile on the
        ' next line.
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND mfundid = 9101"
        lSql += " AND mLedgerType = 'P' AND (mChangeField = 'A' OR mChangeField = 'I')"
        ' TO_CHAR(...,'MM') yields '03' for March and TO_NUMBER turns it into 3, so iMonth must be
        ' 1 to 12 without padding; start and end dates must both fall in iMonth/iYear, so a row
        ' running from 28 February to 1 March is left out of both months.
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'MM')) =" & iMonth
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'YYYY')) =" & iYear
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'MM')) =" & iMonth
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'YYYY')) =" & iYear
        lSql += " GROUP BY mfundid, mlongName"
        ' The filter applies to the group total, not to single rows, so entries of +100 and -150
        ' give -50 and the fund is returned, while +100 and -50 give 50 and no row comes back.
        lSql += " HAVING  SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) < 0"

        ' The SQL text is logged before execution, so the statement is recorded even when the fill
        ' then fails.
        Call logSQLStatement("Monthly", Now, "getMonthlyStateTaxRefund", lSql, 0, "")

        ' The same category string goes to the log call and to execFillDataTable, so a change to
        ' one should be mirrored in the other.
        If moPersist.execFillDataTable("Monthly", dtData, lSql, Nothing) Then
            getMonthlyStateTaxRefund = True
        End If


    End Function

    ''' <summary>
    ''' Monthly net change for fund 9111, ledger type 'T' and change field 'N'. With no HAVING
    ''' clause, positive, negative and zero totals are all returned, and a month with no matching
    ''' rows yields an empty table rather than a zero row.
    ''' </summary>
    Public Function getMonthlyATCState(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, _
                                        ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getMonthlyATCState = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND mfundid = 9111"
        lSql += " AND mLedgerType = 'T' AND mChangeField = 'N' "
        ' Same month and year test as getMonthlyStateTaxRefund: both start and end dates must lie
        ' in the requested month.
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'MM')) =" & iMonth
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'YYYY')) =" & iYear
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'MM')) =" & iMonth
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'YYYY')) =" & iYear
        lSql += " GROUP BY mfundid, mlongName"

        Call logSQLStatement("Monthly", Now, "getMonthlyATCState", lSql, 0, "")

        If moPersist.execFillDataTable("Monthly", dtData, lSql, Nothing) Then
            getMonthlyATCState = True
        End If


    End Function

    ''' <summary>
    ''' Monthly net change for fund 9109, ledger type 'C' and change field 'G'; it is structured
    ''' like getMonthlyATCState and likewise returns totals of any sign.
    ''' </summary>
    Public Function getMonthlyHTCState(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, _
                                        ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getMonthlyHTCState = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND mfundid = 9109"
        lSql += " AND mLedgerType = 'C' AND mChangeField = 'G' "
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'MM')) =" & iMonth
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERSTARTDATE,'YYYY')) =" & iYear
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'MM')) =" & iMonth
        lSql += " AND TO_NUMBER(TO_CHAR(MLEDGERENDDATE,'YYYY')) =" & iYear
        lSql += " GROUP BY mfundid, mlongName"

        Call logSQLStatement("Monthly", Now, "getMonthlyHTCState", lSql, 0, "")

        If moPersist.execFillDataTable("Monthly", dtData, lSql, Nothing) Then
            getMonthlyHTCState = True
        End If


    End Function

    ''' <summary>
    ''' Yearly net change for fund 9101, ledger type 'P' and change fields 'A' or 'I', selected by
    ''' the ledger's MTaxYear instead of by ledger dates; its filters match getPriorStateTax
    ''' exactly, so altering one does not alter the other.
    ''' </summary>
    Public Function getCurrentStateTaxColleted(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getCurrentStateTaxColleted = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND mfundid = 9101"
        lSql += " AND mLedgerType = 'P' AND (mChangeField = 'A' or mChangeField = 'I')"
        ' iTaxYear selects ledger rows, while lEffTaxYear only selects which tax set and fund
        ' profile rows apply, so a call with iTaxYear 2022 and lEffTaxYear 2023 sums 2022 ledger
        ' rows under setups active in 2023.
        lSql += " AND mTaxyear = " & iTaxYear

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getCurrentStateTaxColleted", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getCurrentStateTaxColleted = True
        End If


    End Function

    ''' <summary>
    ''' Yearly net change for fund 9101 with ledger type 'O' and change fields 'A', 'P' or 'Q'; the
    ''' filters are the same as in getPriorStateOPtoIFS.
    ''' </summary>
    Public Function getCurrentStateOPIFSTax(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getCurrentStateOPIFSTax = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        ' The line continuation joins both fragments into a single appended string, so the fund,
        ' ledger type and change field tests are added together.
        lSql += " AND mfundid = 9101" & _
                " AND mLedgerType = 'O' AND (mChangeField = 'A' OR mChangeField = 'P' OR mChangeField = 'Q') "
        lSql += " AND MTaxyear = " & iTaxYear

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getCurrentStateOPIFSTax", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getCurrentStateOPIFSTax = True
        End If


    End Function

    ''' <summary>
    ''' Same ledger type and change field test as getCurrentStateOPIFSTax, but for funds 9111 and
    ''' 9109 together, so the table can hold one row for each fund id and long name pair instead of
    ''' one overall total.
    ''' </summary>
    Public Function getCurrentStateATCWorkSheet(ByRef dtData As DataTable, ByVal iTaxYear As Integer, _
                                                ByVal lEffTaxYear As Integer, _
                                                Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getCurrentStateATCWorkSheet = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND (mfundid = 9111 OR mfundid = 9109)" & _
                "AND mLedgerType = 'O'" & _
                " AND (mChangeField = 'A' OR mChangeField = 'P' OR mChangeField = 'Q')"
        lSql += " AND MTaxYear = " & iTaxYear

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getCurrentStateATCWorkSheet", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getCurrentStateATCWorkSheet = True
        End If


    End Function

    ''' <summary>
    ''' Yearly net change for fund 9107, ledger type 'P' and change field 'A', with totals of any
    ''' sign returned.
    ''' </summary>
    Public Function getCurrentSemiAnnualSvrChg(ByRef dtData As DataTable, ByVal iTaxYear As Integer, _
                                                ByVal lEffTaxYear As Integer, _
                                                Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getCurrentSemiAnnualSvrChg = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND (mfundid = 9107)" & _
                "AND mLedgerType = 'P'" & _
                " AND mChangeField = 'A'"
        lSql += " AND MTaxYear = " & iTaxYear

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getCurrentSemiAnnualSvrChg", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getCurrentSemiAnnualSvrChg = True
        End If


    End Function

    ''' <summary>
    ''' Yearly total of only the positive interest entries for fund 9101, ledger type 'P', change
    ''' field 'I'.
    ''' </summary>
    Public Function getCurrentStateInterest(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, _
                                    Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getCurrentStateInterest = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += "  AND mfundid = 9101" & _
                " AND mLedgerType = 'P'" & _
                " AND mChangeField = 'I'"
        lSql += " AND MTaxYear = " & iTaxYear

        ' This sign test sits in WHERE, so it drops individual rows before summing: entries of
        ' +50, -20 and +10 give 60, whereas getPriorStateInterest would report 40 for the same
        ' rows.
        lSql += " and  (MCHANGEDFIELDTO - MCHANGEDFIELDFROM) > 0 "

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getCurrentStateInterest", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getCurrentStateInterest = True
        End If


    End Function

    ''' <summary>
    ''' Counterpart of getCurrentStateInterest that sums only the negative 'I' entries and flips the
    ''' sign, so the amount comes out as a positive figure.
    ''' </summary>
    Public Function getCurrentStateOPInterest(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, _
                                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getCurrentStateOPInterest = False

        Dim lSql As String = " Select "

        ' Multiplying by -1 turns the negative sum positive: entries of -20 and -5 give -25,
        ' reported as 25.
        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) * -1 amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND mfundid = 9101" & _
                " AND mLedgerType = 'P'" & _
                " AND (mChangeField = 'I') "
        lSql += " AND MTaxyear = " & iTaxYear

        ' Row-level filter applied before grouping, so positive entries in the same year never
        ' offset the negative ones.
        lSql += " and  (MCHANGEDFIELDTO - MCHANGEDFIELDFROM) < 0 "

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getCurrentStateOPInterest", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getCurrentStateOPInterest = True
        End If


    End Function

    ''' <summary>
    ''' Yearly net change for fund 9101, ledger type 'P', change fields 'A' or 'I' with no sign
    ''' filter, so tax and interest changes of both signs net against each other.
    ''' </summary>
    Public Function getPriorStateTax(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getPriorStateTax = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND mfundid = 9101 " & _
                " AND mLedgerType = 'P'" & _
                " AND (mChangeField = 'A' OR mChangeField = 'I') "
        lSql += " AND MTaxYear = " & iTaxYear

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getPriorStateTax", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getPriorStateTax = True
        End If


    End Function

    ''' <summary>
    ''' Yearly net change for fund 9101 with ledger type 'O' and change fields 'A', 'P' or 'Q',
    ''' returning totals of any sign.
    ''' </summary>
    Public Function getPriorStateOPtoIFS(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, _
                                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getPriorStateOPtoIFS = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += "  AND mfundid = 9101" & _
                " AND mLedgerType = 'O'" & _
                " AND (mChangeField = 'A' OR mChangeField = 'P' OR mChangeField = 'Q')"
        lSql += " AND MTaxYear = " & iTaxYear

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getPriorStateOPtoIFS", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getPriorStateOPtoIFS = True
        End If


    End Function

    ''' <summary>
    ''' Nets all 'I' entries for fund 9101 in the tax year regardless of sign, so it equals the
    ''' getCurrentStateInterest result minus the getCurrentStateOPInterest result for the same year
    ''' and effective year.
    ''' </summary>
    Public Function getPriorStateInterest(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, _
                                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getPriorStateInterest = False

        Dim lSql As String = " Select "

        lSql += " mfundid, mlongName, SUM(MCHANGEDFIELDTO - MCHANGEDFIELDFROM) amt"
        lSql += " FROM T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_GENERALLEDGER G"
        lSql += " WHERE ((t_t.mfundprofileid = t_f.mfundprofileid)"
        lSql += " AND g.MTAXSETDETAILSID = t_t.MTAXSETDETAILSID) "
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_T.Mbegtaxyear AND T_T.mendTaxYear) AND (T_T.meffstatus = 'A')"
        lSql += " AND (" & lEffTaxYear & " BETWEEN T_F.Mbegtaxyear AND T_f.mendTaxYear) AND (T_F.meffstatus = 'A') "
        lSql += " AND mfundid = 9101" & _
                " AND mLedgerType = 'P'" & _
                " AND ( mChangeField = 'I')"
        lSql += " AND MTaxYear = " & iTaxYear

        lSql += " GROUP BY mfundid, mlongName"


        Call logSQLStatement("Yearly", Now, "getPriorStateInterest", lSql, 0, "")

        If moPersist.execFillDataTable("Yearly", dtData, lSql, Nothing) Then
            getPriorStateInterest = True
        End If


    End Function

    ''' <summary>
    ''' Returns every column of the active property credit rows for one credit setup and tax year;
    ''' unlike the ledger functions, iCreditSetupId comes before dtData in the parameter list, and
    ''' nothing is grouped or summed.
    ''' </summary>
    Public Function getPropertyCredits(ByVal iCreditSetupId As Integer, ByRef dtData As DataTable, ByVal iTaxYear As Integer, _
                                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        getPropertyCredits = False

        Dim lSql As String = " Select "

        lSql += " *"
        lSql += " FROM T_PROPERTYCREDITS"
        ' Sysdate is the database server's current date, so which rows count as in effect depends
        ' on when the query runs rather than on iTaxYear.
        lSql += " WHERE ( Sysdate BETWEEN MBEGEFFDATE AND MENDEFFDATE) AND (meffstatus = 'A')"
        ' Both numbers are concatenated into the text, so a setup id with no matching rows simply
        ' yields an empty table.
        lSql += " AND MCREDITSSETUPID = " & iCreditSetupId
        lSql += " AND MTaxYear = " & iTaxYear

        ' This call logs under its own "PropertyCr" category, which is also the category passed to
        ' execFillDataTable below.
        Call logSQLStatement("PropertyCr", Now, "getPropertyCredits", lSql, 0, "")

        If moPersist.execFillDataTable("PropertyCr", dtData, lSql, Nothing) Then
            getPropertyCredits = True
        End If


    End Function
End Class

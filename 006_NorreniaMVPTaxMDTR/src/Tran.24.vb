' Reads one property's change journal or cash history for a single tax year into a caller-supplied
' DataTable, ready to show as a grid. GetJournalInfo maps a journal label to one SQL SELECT over a
' journal table. Its quoted column aliases become the DataTable column names. The text then goes
' to moPersist.execFillDataTable. Every query filters by property id and tax year and lists rows
' newest first by change timestamp, and the caller's DataTable, passed ByRef, receives the rows.
#Region " Imports "

Imports Norrenia.MVPTax.MD.PS

Imports System.Data.OleDb

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic

#End Region

Partial Public Class Tran
    Inherits baseTran

#Region " GetJournalInfo "
    ''' <summary>
    ''' Returns True only when execFillDataTable reports success. In every other case the function
    ''' reaches End Function without a Return, so Visual Basic yields the Boolean default False.
    ''' </summary>
    Public Function GetJournalInfo(ByVal sJournalType As String, ByVal iPropertyid As Integer, ByVal iTaxYear As Integer, ByRef odtDataTable As DataTable, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean

        ' Stays empty when sJournalType matches none of the labels below, and that empty text is
        ' then passed to execFillDataTable unchanged.
        Dim sSql As String = ""
        ' Each branch compares upper-cased text, so matching ignores case, and it accepts the
        ' label either bare or wrapped in literal asterisks. The asterisks are plain characters,
        ' not wildcards, so 'changes to taxable current fcv (14)' matches but a label with an
        ' extra space does not. Values are concatenated straight into the SQL: for iPropertyid
        ' 1234 and iTaxYear 2020 the filter reads mpropertyid = 1234 and MTAXYEAR = '2020'.
        If sJournalType.ToUpper = "Changes to Taxable Current FCV (14)".ToUpper Or sJournalType.ToUpper = "*Changes to Taxable Current FCV (14)*".ToUpper Then
            ' Code 14 and code 24 rows both come from JRNLALL and are told apart only by
            ' MTRANS_CODE. Here amounts come back as raw numbers, unlike the code 34 and 44
            ' branches, which format them as text.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"" , MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", MSHEET ""SHEET"", MLAND_FROM ""LAND FROM"", MLAND_TO ""LAND TO"", MIMPR_FROM ""IMPR FROM"", MIMPR_TO ""IMPR TO"", MID_AMT ""CFCV Diff"", MXTYPE_FROM ""Ex From"", MXTYPE_TO ""Ex To"", MTAXBASE_FROM ""Taxbase From"", MTAXBASE_TO ""Taxbase To"", MREASON_CODE ""Reason"" " &
                   "FROM JRNLALL where MTRANS_CODE = '14' and mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Exempt Current FCV (24)".ToUpper Or sJournalType.ToUpper = "*Changes to Exempt Current FCV (24)*".ToUpper Then
            ' Same shape as code 14, but it reads the MSTXCD pair in place of the MXTYPE pair and
            ' leaves out the taxbase columns.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"", MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", MSHEET ""SHEET"", MLAND_FROM ""Ex LAND FROM"", MLAND_TO ""Ex LAND TO"", MIMPR_FROM ""Ex IMPR FROM"", MIMPR_TO ""Ex IMPR TO"", MID_AMT ""Ex CFCV Diff"", MSTXCD_FROM ""St Ex From"", MSTXCD_TO ""ST Ex To"", MREASON_CODE ""Reason""" &
                    " FROM JRNLALL where MTRANS_CODE = '24' and mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Taxable Base FCV (34)".ToUpper Or sJournalType.ToUpper = "*Changes to Taxable Base FCV (34)*".ToUpper Then
            ' TO_CHAR with '999,999,999' turns each amount into grouped text, so 1234567 comes
            ' back as ' 1,234,567' with a leading sign space. These columns are therefore strings
            ' in the DataTable and sort as text, and a value wider than nine digits prints as a
            ' row of '#' characters.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"", MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", MSHEET ""SHEET"", TO_CHAR(MLAND_FROM, '999,999,999') ""BFCV LAND FROM"", To_CHAR(MLAND_TO,'999,999,999') ""LAND TO"", TO_CHAR(MIMPR_FROM, '999,999,999') ""BFCV IMPR FROM"", To_CHAR(MIMPR_TO, '999,999,999') ""IMPR TO"", TO_CHAR(MID_AMT, '999,999,999') ""BFCV Diff"", MXTYPE_FROM ""Ex From"", MXTYPE_TO ""Ex To"", TO_CHAR(MTAXBASE_FROM, '999,999,999') ""Taxbase From"", TO_CHAR(MTAXBASE_TO, '999,999,999') ""Taxbase To"", MREASON_CODE ""Reason""" &
                    " FROM JRNLALL where MTRANS_CODE = '34' and mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Exempt Base FCV (44)".ToUpper Or sJournalType.ToUpper = "*Changes to Exempt Base FCV (44)*".ToUpper Then
            ' Mirrors the code 34 query for exempt values, again with the MSTXCD pair instead of
            ' MXTYPE and no taxbase columns.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"", MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", MSHEET ""SHEET"", TO_CHAR(MLAND_FROM, '999,999,999') ""BFCV Ex LAND FROM"", TO_CHAR(MLAND_TO, '999,999,999') ""Ex LAND TO"", TO_CHAR(MIMPR_FROM, '999,999,999') ""BFCV Ex IMPR FROM"", TO_CHAR(MIMPR_TO, '999,999,999') ""Ex IMPR TO"",TO_CHAR(MID_AMT, '999,999,999') ""Ex BFCV Diff"", MSTXCD_FROM ""St Ex From"", MSTXCD_TO ""ST Ex To"", MREASON_CODE ""Reason""" &
                    " FROM JRNLALL where MTRANS_CODE = '44' and mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Special Benefits Cash History (DSCS)".ToUpper Or sJournalType.ToUpper = "*Special Benefits Cash History (DSCS)*".ToUpper Then
            ' Cash history is filtered by property and year only, with no transaction code.
            ' to_char(MBATCH_NUM) returns the batch number as text with no format mask, while
            ' MAMT_PAID stays numeric.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"" , MPOST_DATE ""POST DATE"", MDIST_ID ""DIST ID"", to_char(MBATCH_NUM) ""BATCH NUMBER"", MAMT_PAID ""AMOUNT"", MSTATUS ""STATUS"" FROM DSCS where mPropertyId = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Real Property Cash History (RPCS)".ToUpper Or sJournalType.ToUpper = "*Real Property Cash History (RPCS)*".ToUpper Then
            ' Unlike every other branch, MTAXYEAR is compared here to an unquoted number, so for
            ' 2020 the filter reads MTAXYEAR = 2020. MFILL1 is shown under the heading NOTES.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"", MPOSTDATE ""POST DATE"", MPAYDATE ""PAY DATE"", to_char(MBATCH_NUM) ""BATCH NUMBER"", MAMT_PAID ""AMOUNT"", MSTATUS ""STATUS"", MSEMI_ANN ""SEMI ANN"", MFILL1 ""NOTES"" FROM RPCS where mPropertyId = " & iPropertyid & " and MTAXYEAR = " & iTaxYear & " order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Taxbase by SDAT (16)".ToUpper Or sJournalType.ToUpper = "*Changes to Taxbase by SDAT (16)*".ToUpper Then
            ' JN16 holds several kinds of taxbase change, told apart by mBilltype. This SDAT label
            ' reads 15600 rows and the part-year SDAT label reads 15601. Both the plain taxbase
            ' label and the plain part-year label read 15602. Tax amounts use '99,999,999.99',
            ' which keeps two decimal places.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"",MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", MSHEET ""SHEET"", TO_CHAR(MID_AMT, '999,999,999') ""Taxbase Change"", TO_CHAR(MCURR_TO, '999,999,999') ""New FCV Improvement"", TO_CHAR(MBASE_TO, '999,999,999') ""New BCV Improvement"", TO_CHAR(MTAXBASE_FROM, '999,999,999') ""Taxbase From"", TO_CHAR(MTAXBASE_TO, '999,999,999') ""Taxbase To"", MREASON_CODE ""Reason"", " &
                    " TO_CHAR(MAR_PREV_TAXBASE, '999,999,999') ""Previous Taxbase"", TO_CHAR(MAR_CITY_TAX, '99,999,999.99') ""City Tax"", TO_CHAR(MAR_STATE_TAX, '99,999,999.99') ""State Tax""" &
                    " FROM JN16 where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'  and mBilltype = 15600 order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Adj Prior Assessment by SDAT (29)".ToUpper Or sJournalType.ToUpper = "*Changes to Adj Prior Assessment by SDAT (29)*".ToUpper Then
            ' JN29 is split by mBilltype the same way: this label reads 15600 rows and the plain
            ' adjusted-prior-assessment label reads 15602. No SHEET column is selected in either.
            sSql = "SELECT  MCHANGETIMESTAMP ""CHANGE DATE"",MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", TO_CHAR(MCITY_ADJ_FROM, '999,999,999') ""Adj Prior Assmt City FROM"", TO_CHAR(MCITY_ADJ_TO, '999,999,999') ""Adj Prior Assmt City To"", TO_CHAR(MSTATE_ADJ_FROM, '999,999,999') ""Adj Prior Assmt State FROM"", TO_CHAR(MSTATE_ADJ_TO, '999,999,999') ""Adj Prior Assmt State To"", MREASON_CODE ""Reason""" &
                    " FROM JN29 where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' and mBilltype = 15600 order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to ATC/HTC by SDAT (50)".ToUpper Or sJournalType.ToUpper = "*Changes to ATC/HTC by SDAT (50)*".ToUpper Then
            ' Base amounts use the whole-number mask, while credit amounts use '9,999,999.99', so
            ' any credit above 9,999,999.99 prints as '#' characters instead of digits.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"",MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", MSHEET ""SHEET"", TO_CHAR(MCATC_FROM, '999,999,999') ""City ATC Base FROM"", TO_CHAR(MCATC_TO, '999,999,999') ""City ATC Base To"", TO_CHAR(MSATC_FROM, '999,999,999') ""State ATC Base FROM"", TO_CHAR(MSATC_TO, '999,999,999') ""State ATC Base To""," &
                    " TO_CHAR(MCATC_AMT_FROM, '9,999,999.99') ""City ATC FROM"", TO_CHAR(MCATC_AMT_TO, '9,999,999.99') ""City ATC To"", TO_CHAR(MSATC_AMT_FROM, '9,999,999.99') ""State ATC FROM"", TO_CHAR(MSATC_AMT_TO, '9,999,999.99') ""State ATC To"", TO_CHAR(MCHTC_AMT_FROM, '9,999,999.99') ""City HTC FROM"", TO_CHAR(MCHTC_AMT_TO, '9,999,999.99') ""City HTC To"", TO_CHAR(MSHTC_AMT_FROM, '9,999,999.99') ""State HTC FROM"", TO_CHAR(MSHTC_AMT_TO, '9,999,999.99') ""State HTC To""" &
                    " FROM JN50 where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Assessment Codes (01)".ToUpper Or sJournalType.ToUpper = "*Changes to Assessment Codes (01)*".ToUpper Then
            ' Built in several concatenations, and the leading spaces on each piece keep the SQL
            ' keywords apart. The timestamp is qualified as JRNL01.MCHANGETIMESTAMP in both the
            ' SELECT and the ORDER BY.
            sSql = " SELECT JRNL01.MCHANGETIMESTAMP ""CHANGE DATE"", MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", MSHEET ""SHEET"","
            sSql = sSql & " MLUC_GROUP_FROM ""From LUC Group"" ,MLUC_GROUP_TO ""To LUC Group"","
            sSql = sSql & " MZONE_FROM ""From Zone"", MZONE_To ""To Zone"", MHO_IND_FROM ""From Home Owner Ind."" ,MHO_IND_TO ""To Home Owner Ind.""," '20671
            sSql = sSql & " MLUC_FROM ""From Land Used Code"", MLUC_TO ""To Land Used Code"", MGROUP_FROM ""From Group"" , MGROUP_TO ""To Group"""
            sSql = sSql & " FROM JRNL01 "
            sSql = sSql & " WHERE  mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' "
            sSql = sSql & " order by JRNL01.mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Part Year TaxBase by SDAT".ToUpper Or sJournalType.ToUpper = "*Changes to Part Year TaxBase by SDAT*".ToUpper Then
            ' Selects mTrans_Code as Cycle Code, so rows of different transaction codes within
            ' bill type 15601 are listed together. No BATCH or SHEET column appears.
            sSql = "SELECT MCHANGETIMESTAMP ""Change Date"",MOP_NAME ""OPerator"", mTrans_Code ""Cycle Code"", TO_CHAR(MCURR_FROM, '999,999,999') ""City Tax Basis From"", TO_CHAR(MCURR_TO, '999,999,999') ""City Tax Basis To"", TO_CHAR(MTAXBASE_FROM, '999,999,999') ""State Tax Base From"",  TO_CHAR(MTAXBASE_TO, '999,999,999') ""State Tax Basis To"", TO_CHAR(MAR_CITY_TAX, '99,999,999.99') ""City Tax"", TO_CHAR(MAR_STATE_TAX, '99,999,999.99') ""State Tax"", MREASON_CODE ""Reason""" &
                " FROM JN16 where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'  and mBilltype = 15601 order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Taxbase (16)".ToUpper Or sJournalType.ToUpper = "*Changes to Taxbase (16)*".ToUpper Then
            ' Same column list as the SDAT code 16 query; only the mBilltype filter differs, 15602
            ' instead of 15600.
            sSql = "SELECT MCHANGETIMESTAMP ""CHANGE DATE"",MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", MSHEET ""SHEET"", TO_CHAR(MID_AMT, '999,999,999') ""Taxbase Change"", TO_CHAR(MCURR_TO, '999,999,999') ""New FCV Improvement"", TO_CHAR(MBASE_TO, '999,999,999') ""New BCV Improvement"", TO_CHAR(MTAXBASE_FROM, '999,999,999') ""Taxbase From"", TO_CHAR(MTAXBASE_TO, '999,999,999') ""Taxbase To"", MREASON_CODE ""Reason"", " &
                    " TO_CHAR(MAR_PREV_TAXBASE, '999,999,999') ""Previous Taxbase"", TO_CHAR(MAR_CITY_TAX, '99,999,999.99') ""City Tax"", TO_CHAR(MAR_STATE_TAX, '99,999,999.99') ""State Tax""" &
                    " FROM JN16 where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'  and mBilltype = 15602 order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Adj Prior Assessment (29)".ToUpper Or sJournalType.ToUpper = "*Changes to Adj Prior Assessment (29)*".ToUpper Then
            ' Same columns as the SDAT code 29 query, filtered on bill type 15602 instead of
            ' 15600.
            sSql = "SELECT  MCHANGETIMESTAMP ""CHANGE DATE"",MOP_NAME ""OPERATOR"", MBATCH ""BATCH"", TO_CHAR(MCITY_ADJ_FROM, '999,999,999') ""Adj Prior Assmt City FROM"", TO_CHAR(MCITY_ADJ_TO, '999,999,999') ""Adj Prior Assmt City To"", TO_CHAR(MSTATE_ADJ_FROM, '999,999,999') ""Adj Prior Assmt State FROM"", TO_CHAR(MSTATE_ADJ_TO, '999,999,999') ""Adj Prior Assmt State To"", MREASON_CODE ""Reason""" &
                    " FROM JN29 where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' and mBilltype = 15602 order by mchangetimestamp desc"
        ElseIf sJournalType.ToUpper = "Changes to Part Year TaxBase".ToUpper Or sJournalType.ToUpper = "*Changes to Part Year TaxBase*".ToUpper Then
            ' Reads the same JN16 bill type 15602 rows as the plain taxbase label above, but with
            ' the part-year column set, so those two labels show identical rows in different
            ' layouts.
            sSql = "SELECT MCHANGETIMESTAMP ""Change Date"",MOP_NAME ""OPerator"", mTrans_Code ""Cycle Code"", TO_CHAR(MCURR_FROM, '999,999,999') ""City Tax Basis From"", TO_CHAR(MCURR_TO, '999,999,999') ""City Tax Basis To"", TO_CHAR(MTAXBASE_FROM, '999,999,999') ""State Tax Base From"", TO_CHAR(MTAXBASE_TO, '999,999,999') ""State Tax Basis To"", TO_CHAR(MAR_CITY_TAX, '99,999,999.99') ""City Tax"", TO_CHAR(MAR_STATE_TAX, '99,999,999.99') ""State Tax"", MREASON_CODE ""Reason""" &
                " FROM JN16 where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'  and mBilltype = 15602 order by mchangetimestamp desc"
        End If


        ' The table name "Journal" and Nothing are passed through as given. Any rows land in
        ' odtDataTable, which the caller reads after this returns.
        If moPersist.execFillDataTable("Journal", odtDataTable, sSql, Nothing) Then
            Return True
        End If


    End Function

#End Region


End Class

' Reads tax records for one property, party or tax year by building SQL text and running it
' through moPersist.execFillDataTable. Results land in DataTables or string arrays the caller
' supplies. CheckJournalInfo counts journal-style rows and labels each area in sData, and
' getTaxDetailSecondSemiAnnual fills a header table and its line table from matching filters. The
' other lookups fill a single table with payment-freeze, bad-check or personal-property rows. Most
' queries keep only rows with meffStatus 'A' whose begin/end effective window covers a given date,
' and several log their SQL through logSQLStatement first.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR.TransactionLog

Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Fills sData with one label per journal area, wrapping a label in asterisks when its count
    ''' query finds rows. With iBillType 0 it writes slots 0 to 10, so sData needs at least 11
    ''' elements; any other bill type writes only slots 0 and 1. A slot whose fill reports failure
    ''' keeps whatever the caller put there. sDisplay is only ever set to "A" and is never cleared,
    ''' so a caller that passes "A" gets "A" back.
    ''' </summary>
    Public Function CheckJournalInfo(ByVal iPropertyid As Integer, ByVal iTaxYear As Integer, ByRef sData() As String, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "", Optional ByRef sDisplay As String = "", Optional ByVal iBillType As Integer = 0) As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' :PURPOSE:  To check whether journal info has any data for particular property for given taxyear
        ' :              and fills an array of labels, marked where data exists
        ' :INPUT:    ipropetyid, itaxyear, ibilltype
        ' :OUTPUT:   sdata, sdisplay
        ' :REFERRED: None
        ' :DEPENDENT:None
        ' :MODIFIED:                                          LAST MODIFIED:   September 23, 2003
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim rsTemp As DataTable
        Dim sSQL As String

        ' Bill type 0 runs the full set of table checks. A nonzero bill type narrows the check to
        ' JN16 and JN29 rows of that bill type.
        If iBillType = 0 Then

            ' Each check gets a fresh DataTable, so Rows(0)(0) always reads the count from the
            ' query just run and never one left over from the previous check.
            rsTemp = New DataTable
            ' The tax year is compared as quoted text here. For property 1234 the filter reads
            ' "mpropertyid = 1234 and MTAXYEAR = '<year>'" with the year inside quotes.
            sSQL = "SELECT count(*) as Total " & " FROM JRNLALL" & " where MTRANS_CODE = '14' and mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'"
            Dim test As Boolean = moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing)
            If test Then
                ' count(*) always returns exactly one row, so Rows(0) exists whenever the fill
                ' reports success. Any value above zero marks the label.
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(0) = "*Changes to Taxable Current FCV (14)*"
                    sDisplay = "A"
                Else
                    sData(0) = "Changes to Taxable Current FCV (14)"
                End If
            End If

            rsTemp = New DataTable
            sSQL = "SELECT count(*) as Total " & " FROM JRNLALL" & " where MTRANS_CODE = '24' and mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'"
            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(1) = "*Changes to Exempt Current FCV (24)*"
                    sDisplay = "A"
                Else
                    sData(1) = "Changes to Exempt Current FCV (24)"

                End If
            End If

            rsTemp = New DataTable
            sSQL = "SELECT count(*) as Total " & " FROM JRNLALL" & " where MTRANS_CODE = '34' and mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'"
            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(2) = "*Changes to Taxable Base FCV (34)*"
                    sDisplay = "A"
                Else
                    sData(2) = "Changes to Taxable Base FCV (34)"

                End If
            End If

            rsTemp = New DataTable
            sSQL = "SELECT count(*) as Total " & " FROM JRNLALL" & " where MTRANS_CODE = '44' and mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'"
            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(3) = "*Changes to Exempt Base FCV (44)*"
                    sDisplay = "A"
                Else
                    sData(3) = "Changes to Exempt Base FCV (44)"

                End If
            End If

            rsTemp = New DataTable
            ' DSCS and the tables after it are filtered only by property and year, with no
            ' transaction-code condition.
            sSQL = "SELECT count(*) as Total" & " FROM DSCS" & " where mPropertyId = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'"
            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(4) = "*Special Benefits Cash History (DSCS)*"
                    sDisplay = "A"
                Else
                    sData(4) = "Special Benefits Cash History (DSCS)"
                End If
            End If

            rsTemp = New DataTable
            ' Unlike the other checks, this one compares MTAXYEAR as a bare number with no quotes.
            sSQL = "SELECT count(*) as total" & " FROM RPCS" & " where mPropertyId = " & iPropertyid & " and MTAXYEAR = " & iTaxYear

            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                ' In the bill type 0 branch, this is the only check that sets no sDisplay value
                ' when it finds rows, so RPCS history alone leaves sDisplay unchanged.
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(5) = "*Real Property Cash History (RPCS)*"
                Else
                    sData(5) = "Real Property Cash History (RPCS)"

                End If
            End If

            rsTemp = New DataTable
            ' Counts JN16 rows of every bill type for slot 6. Slot 10 counts the same table again,
            ' limited to bill type 15601.
            sSQL = "SELECT count(*) as total" & " from JN16" & " where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' "

            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(6) = "*Changes to Taxbase by SDAT (16)*"
                    sDisplay = "A"
                Else
                    sData(6) = "Changes to Taxbase by SDAT (16)"

                End If
            End If

            rsTemp = New DataTable
            ' Slot 7 counts only JN29 rows with the fixed bill type 15600. The nonzero branch
            ' instead uses the caller's bill type on the same table.
            sSQL = "SELECT  count(*) as Total" & " FROM JN29" & " where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' and mbilltype = 15600"

            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(7) = "*Changes to Adj Prior Assessment by SDAT (29)*"
                    sDisplay = "A"
                Else
                    sData(7) = "Changes to Adj Prior Assessment by SDAT (29)"

                End If
            End If

            rsTemp = New DataTable
            sSQL = "SELECT count(*) as total" & " from JN50" & " where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'"

            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(8) = "*Changes to ATC/HTC by SDAT (50)*"
                    sDisplay = "A"
                Else
                    sData(8) = "Changes to ATC/HTC by SDAT (50)"

                End If
            End If

            rsTemp = New DataTable
            sSQL = " SELECT Count(*) as total "
            sSQL = sSQL & " FROM JRNL01" & " where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "'"

            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then

                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(9) = "*Changes to Assessment Codes (01)*"
                    sDisplay = "A"
                Else
                    sData(9) = "Changes to Assessment Codes (01)"

                End If
            End If
            rsTemp = New DataTable
            ' The bill-type condition is appended as a second fragment. The first fragment ends
            ' with a space, so the two join cleanly.
            sSQL = "SELECT count(*) as total" & " from JN16" & " where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' "
            sSQL = sSQL & " and mBilltype = 15601"
            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(10) = "*Changes to Part Year TaxBase by SDAT*"
                    sDisplay = "A"
                Else
                    sData(10) = "Changes to Part Year TaxBase by SDAT"

                End If
            End If
        Else
            ' For a nonzero bill type, slot 0 counts JN16 rows of exactly that bill type, and slot
            ' 1 does the same for JN29 below. Labels in this branch are shorter than their bill
            ' type 0 counterparts.
            rsTemp = New DataTable
            sSQL = "SELECT count(*) as total" & " from JN16" & " where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' "
            sSQL = sSQL & " and mBilltype = " & iBillType
            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(0) = "*Changes to Part Year TaxBase*"
                    sDisplay = "A"
                Else
                    sData(0) = "Changes to Part Year TaxBase"

                End If

            End If

            rsTemp = New DataTable
            sSQL = "SELECT  count(*) as Total" & " FROM JN29" & " where mpropertyid = " & iPropertyid & " and MTAXYEAR = '" & iTaxYear & "' and mbilltype = " & iBillType

            If moPersist.execFillDataTable("Journal", rsTemp, sSQL, Nothing) Then
                If CInt(rsTemp.Rows(0)(0)) > 0 Then
                    sData(1) = "*Changes to Adj Prior Assessment (29)*"
                    sDisplay = "A"
                Else
                    sData(1) = "Changes to Adj Prior Assessment (29)"

                End If

            End If
        End If

        ' The function returns True whatever the individual fills reported, so callers learn which
        ' checks ran only from the labels written into sData.
        CheckJournalInfo = True

    End Function

    ''' <summary>
    ''' Fills dtFreeze with every T_PAYMENTFREEZE column for the property and tax year. It keeps
    ''' active rows whose effective window covers the database's current date rather than a date the
    ''' caller passes. dtFreeze is a reference type, so rows added by the fill reach the caller's
    ''' table even though it is passed ByVal. The result stays at its default False unless the fill
    ''' reports success.
    ''' </summary>
    Public Function getFreezeDate(ByVal iPropertyId As Integer, ByVal iTaxyear As Integer, ByVal dtFreeze As DataTable, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' :PURPOSE:  To get the active payment freeze entries for a property id and tax year
        ' :INPUT:    iPropertyId, iTaxyear
        ' :OUTPUT:   dtFreeze
        ' :REFERRED: None
        ' :DEPENDENT:None
        ' :MODIFIED:                                          LAST MODIFIED:   February 13, 2003
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim sSQL As String

        sSQL = "select * from T_PAYMENTFREEZE where MPROPERTYID = " & iPropertyId & " and mTaxYear = " & iTaxyear
        sSQL = sSQL & " and (sysdate between mbegeffdate and mendeffdate) and (Meffstatus = 'A')"

        Dim test As Boolean = moPersist.execFillDataTable("Freeze", dtFreeze, sSQL, Nothing)
        If test = True Then
            getFreezeDate = True
        End If

    End Function

    ''' <summary>
    ''' Builds two queries side by side. The first returns T_TAXDETAIL headers with bill subtype
    ''' 'S2'. The second returns the T_TAXDETAILLine rows joined to those headers through
    ''' mTaxDetailId2 = mTaxDetailId. Each condition added to the header query gets a matching
    ''' condition on T_TAXDETAIL in the line query, so the lines belong to the same headers that
    ''' dtTaxDet receives.
    ''' </summary>
    Public Function getTaxDetailSecondSemiAnnual(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByVal dtEffDate As Date, ByRef dtTaxDet As DataTable, ByRef dtTaxDetLn As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' :PURPOSE:  To get second semi-annual Tax detail and tax detail line info given a property id
        ' :INPUT:    iPropertyId, iTaxYear, iBillType, dtEffDate
        ' :OUTPUT:   dtTaxDet, dtTaxDetLn
        ' :REFERRED: None
        ' :DEPENDENT:None
        ' :MODIFIED:                                          LAST MODIFIED:   Feburary 13, 2003
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim sSQL As String
        Dim sSQLLn As String

        getTaxDetailSecondSemiAnnual = False
        sSQL = " Select " &
            " * FROM" & " T_TAXDETAIL where "
        sSQL = sSQL & "( mpropertyId " & " = " & iPropertyId & ")"
        sSQL = sSQL & " AND " & "(MTAXYEAR" & " = " & iTaxYear & ")"
        sSQL = sSQL & " AND " & "(MBILLSUBTYPE" & " = 'S2')"

        sSQLLn = " Select " &
                " T_TAXDETAILLine.* FROM" & " T_TAXDETAILLine, T_TAXDETAIL where "
        ' The join condition comes first. Every later filter starts with " AND ", which only makes
        ' sense once a first condition is in place.
        sSQLLn = sSQLLn & "( T_TAXDETAILLine.mTaxDetailId2 " & " = " & " T_TAXDETAIL.mTaxDetailId " & ")"
        sSQLLn = sSQLLn & " AND ( T_TAXDETAIL.mpropertyId " & " = " & iPropertyId & ")"
        sSQLLn = sSQLLn & " AND ( T_TAXDETAIL.MTAXYEAR " & " = " & iTaxYear & ")"
        sSQLLn = sSQLLn & " AND (T_TAXDETAIL.MBILLSUBTYPE " & " = 'S2')"

        ' The bill-type filter is added to both strings at this point. Changing one query without
        ' the other would let dtTaxDetLn hold lines whose headers are missing from dtTaxDet.
        sSQL = sSQL & " AND " & "(MBILLTYPE" & " = " & iBillType & ")"

        sSQLLn = sSQLLn & " AND ( T_TAXDETAIL.MBILLTYPE " & " = " & iBillType & ")"

        sSQL = sSQL & " AND " & "(meffStatus" & " = " & "'A'" & ")"
        ' The text from Parser.parseTimeStamp is placed directly before BETWEEN, so it must be an
        ' expression the database can compare with mbegeffdate and mendeffdate.
        sSQL = sSQL & " AND " & Parser.parseTimeStamp(dtEffDate) & " between " & "mbegeffdate" & " and " & "mendeffdate"

        sSQLLn = sSQLLn & " AND (T_TAXDETAIL.meffStatus" & " = " & "'A'" & ")"
        sSQLLn = sSQLLn & " AND " & Parser.parseTimeStamp(dtEffDate) & " between T_TAXDETAIL.mbegeffdate and T_TAXDETAIL.mendeffdate"

        ' Line rows need their own active status and effective window at dtEffDate, on top of
        ' their header's. An active header can therefore come back with fewer lines than it owns.
        sSQLLn = sSQLLn & " AND (T_TAXDETAILLine.meffStatus" & " = " & "'A'" & ")"
        sSQLLn = sSQLLn & " AND " & Parser.parseTimeStamp(dtEffDate) & " between T_TAXDETAILLine.mbegeffdate and T_TAXDETAILLine.mendeffdate"

        ' Both statements are logged under the tag getTaxDetailReviseBill, not under this method's
        ' name, so search the log by that tag.
        logSQLStatement("test", Now, "getTaxDetailReviseBill", sSQL, 0, "")
        logSQLStatement("test", Now, "getTaxDetailReviseBill", sSQLLn, 0, "")

        ' The line query runs only after the header fill succeeds. If the header fill succeeds and
        ' the line fill fails, dtTaxDet is already filled while the function returns False.
        If moPersist.execFillDataTable("TaxDetail", dtTaxDet, sSQL, Nothing) Then
            If moPersist.execFillDataTable("TaxDetailLine", dtTaxDetLn, sSQLLn, Nothing) Then
                getTaxDetailSecondSemiAnnual = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Fills dtTable with active T_BADCHECK rows for one property whose effective window covers
    ''' dtEffDate. The fixed column list sets the table's columns. The result is True only when the
    ''' fill reports success.
    ''' </summary>
    Public Function getBadChecksInfoByPropertyId(ByVal lPropertyID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' :PURPOSE:  To get the active bad check entries given a property id
        ' :INPUT:    lPropertyID, dtEffDate
        ' :OUTPUT:   dtTable
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim sSQL As String

        getBadChecksInfoByPropertyId = False
        sSQL = " Select "
        sSQL = sSQL & "MBADCHECKID, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, MEFFSTATUS, MUSERID, "
        sSQL = sSQL & "MCHANGETIMESTAMP, MPAYMENTID, MPROPERTYID, MBANK_DRAWNON, MDATE_CHARGEDBACKBYBANK, MMAKER, "
        sSQL = sSQL & "MBANK_STMT_AMT, MDISPOSITION_NUMBER, MPARTYID, MFLAGSETDATE"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_BADCHECK"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpropertyId " & " = " & lPropertyID & ")"
        sSQL = sSQL & " AND (meffStatus" & " = " & "'A'" & ")"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        ' Rows come back newest tax year first. Rows that share a tax year have no defined order.
        sSQL = sSQL & " Order By mtaxyear DESC "

        logSQLStatement("test", Now, "getBadChecksInfoByPropertyId", sSQL, 0, "")

        If moPersist.execFillDataTable("BadChecks", dtTable, sSQL, Nothing) Then
            getBadChecksInfoByPropertyId = True
        End If

    End Function

    ''' <summary>
    ''' Runs the same column list and active/effective filter as the property lookup above, but
    ''' keyed on mpartyId. It has no Order By, so the database decides row order.
    ''' </summary>
    Public Function getAllBadChecksByPartyId(ByVal lPartyId As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' :PURPOSE:  To get the active bad check entries given a party id
        ' :INPUT:    lPartyId, dtEffDate
        ' :OUTPUT:   dtTable
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim sSQL As String

        getAllBadChecksByPartyId = False
        sSQL = " Select "
        sSQL = sSQL & "MBADCHECKID, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, MEFFSTATUS, MUSERID, "
        sSQL = sSQL & "MCHANGETIMESTAMP, MPAYMENTID, MPROPERTYID, MBANK_DRAWNON, MDATE_CHARGEDBACKBYBANK, MMAKER, "
        sSQL = sSQL & "MBANK_STMT_AMT, MDISPOSITION_NUMBER, MPARTYID, MFLAGSETDATE"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_BADCHECK"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpartyId " & " = " & lPartyId & ")"
        sSQL = sSQL & " AND (meffStatus" & " = " & "'A'" & ")"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("test", Now, "getAllBadChecksByPartyId", sSQL, 0, "")

        If moPersist.execFillDataTable("BadChecksByParty", dtTable, sSQL, Nothing) Then
            getAllBadChecksByPartyId = True
        End If

    End Function

    ''' <summary>
    ''' Returns active payment-freeze rows for a property across all tax years, newest year first.
    ''' It differs from getFreezeDate by testing the window against the caller's dtEffDate instead
    ''' of the database's current date, and by naming its columns.
    ''' </summary>
    Public Function getFreezeInfoByPropertyId(ByVal lPropertyID As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' :PURPOSE:  To get the active payment freeze entries given a property id
        ' :INPUT:    lPropertyID, dtEffDate
        ' :OUTPUT:   dtTable
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim sSQL As String

        getFreezeInfoByPropertyId = False
        sSQL = " Select "
        sSQL = sSQL & "MPAYMENTFREEZEID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, "
        sSQL = sSQL & "MTAXDETAILID, MTAXYEAR, MPROPERTYID, MFREEZEFROMDATE, MFREEZETODATE, MFREEZETYPE, "
        sSQL = sSQL & "MFREEZESOURCE, MSEQUENCENUMBER "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PAYMENTFREEZE"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpropertyId " & " = " & lPropertyID & ")"
        sSQL = sSQL & " AND (meffStatus" & " = " & "'A'" & ")"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL & " Order By mtaxyear DESC "

        logSQLStatement("test", Now, "getFreezeInfoByPropertyId", sSQL, 0, "")

        If moPersist.execFillDataTable("PayFreeze", dtTable, sSQL, Nothing) Then
            getFreezeInfoByPropertyId = True
        End If

    End Function

    ''' <summary>
    ''' Adds a tax-year condition to the property lookup above. Every returned row shares the one
    ''' tax year, so the Order By does not set the order among them.
    ''' </summary>
    Public Function getFreezeInfoByPropertyIdTaxYear(ByVal lPropertyID As Integer, ByVal iTaxYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' :PURPOSE:  To get the active payment freeze entries given a property id and tax year
        ' :INPUT:    lPropertyID, iTaxYear, dtEffDate
        ' :OUTPUT:   dtTable
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim sSQL As String

        getFreezeInfoByPropertyIdTaxYear = False
        sSQL = " Select "
        sSQL = sSQL & "MPAYMENTFREEZEID, MBEGEFFDATE, MENDEFFDATE, MUSERID, MEFFSTATUS, MCHANGETIMESTAMP, "
        sSQL = sSQL & "MTAXDETAILID, MTAXYEAR, MPROPERTYID, MFREEZEFROMDATE, MFREEZETODATE, MFREEZETYPE, "
        sSQL = sSQL & "MFREEZESOURCE, MSEQUENCENUMBER "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PAYMENTFREEZE"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpropertyId " & " = " & lPropertyID & ")"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & "mtaxyear " & " = " & iTaxYear & ")"
        sSQL = sSQL & " AND (meffStatus" & " = " & "'A'" & ")"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"
        sSQL = sSQL & " Order By mtaxyear DESC "

        ' This statement is logged under getFreezeInfoByPropertyId, the same tag the all-years
        ' lookup uses, so log entries from the two methods look alike.
        logSQLStatement("test", Now, "getFreezeInfoByPropertyId", sSQL, 0, "")

        If moPersist.execFillDataTable("Freeze", dtTable, sSQL, Nothing) Then
            getFreezeInfoByPropertyIdTaxYear = True
        End If

    End Function

    ''' <summary>
    ''' Fills dtTable with active T_PERSONALPROPERTY rows for a property number and assessment year,
    ''' effective at dtEffDate. Unlike the other lookups, it keys on the text property number rather
    ''' than a numeric id.
    ''' </summary>
    Public Function getPPByPropNoAssmtYr(ByVal mPropertyNumber As String, ByVal iAssmtYear As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' :PURPOSE:  To get the active personal property entries given a property number
        ' :              and assessment year
        ' :INPUT:    mPropertyNumber, iAssmtYear, dtEffDate
        ' :OUTPUT:   dtTable
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim sSQL As String

        getPPByPropNoAssmtYr = False
        sSQL = " Select "
        sSQL = sSQL & "MSDATPERSID, MINTERFACECONTROLID, MROWNUMBER, MPROPERTYID, MBEGDATE, MENDDATE, MBEGEFFDATE, MENDEFFDATE, MTAXYEAR, "
        sSQL = sSQL & "MCHANGETIMESTAMP, MEFFSTATUS, MUSERID, MPROPERTYNUMBER, MPTA_CORP_NAME, MPMA_OWNER_L1, MPMA_OWNER_L2, MPTA_TRADE_NAME, MPMA_ADDR_L1, "
        sSQL = sSQL & "MPMA_ADDR_L2, MPMA_ADDR_L3, MPMA_ADDR_L4, MPMA_CITY, MPMA_STATE, MPMA_ZIPCODE, MBUSINESS_TYPE, MASSESSMENT_YEAR, MPPND_BASE_MD, "
        sSQL = sSQL & "MPPND_BASE_CITY, MPPND_TRANS_CODE, MPPND_BASE_ADJ_MD, MPPND_BASE_ADJ_CITY, MPPND_REF_PAGE, MPPND_REF_XTRACT, MPPND_PREF_PAGE, MPPND_PREF_XTRACT, MPPND_ESTIMATED, "
        sSQL = sSQL & "MCERTIFICATION_DATE, MPREMISE_ADDRESS_LINE_1, MPREMISE_ADDRESS_LINE_2, MPREMISE_ADDRESS_LINE_3, MPREMISE_ADDRESS_LINE_4, MPREMISE_ADDRESS_CITY, MPREMISE_ADDRESS_STATE, MPREMISE_ADDRESS_ZIP, MPMA_COUNTRY, "
        sSQL = sSQL & "MINTEREST_REFUND_INDICATOR, MFCS_CITY_LINE, MCERT_DATE, MC_DATE, MREC_VALIDITY, MENTITYSTATUS"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PERSONALPROPERTY"
        sSQL = sSQL & " Where "
        ' Single quotes in the property number are doubled so the value stays inside its SQL
        ' literal. For example, AB'1 becomes 'AB''1'.
        sSQL = sSQL & "(mPropertyNumber " & " = '" & Replace(mPropertyNumber, "'", "''") & "')"
        sSQL = sSQL & " AND ("
        ' MASSESSMENT_YEAR is compared as quoted text, so the year is written inside quotes like a
        ' string value.
        sSQL = sSQL & "MASSESSMENT_YEAR " & " = '" & iAssmtYear & "')"
        sSQL = sSQL & " AND (meffStatus" & " = " & "'A'" & ")"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"

        logSQLStatement("PersonalProperty", Now, "getPPByPropNoAssmtYr", sSQL, 0, "")

        ' This fill passes the same "Freeze" name as the freeze lookups. The result is True only
        ' when the fill reports success.
        If moPersist.execFillDataTable("Freeze", dtTable, sSQL, Nothing) Then
            getPPByPropNoAssmtYr = True
        End If

    End Function
End Class

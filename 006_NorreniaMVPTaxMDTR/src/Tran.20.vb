' Builds and runs read-only SQL queries against the tax, payment, allocation-rule and assessment
' tables, and fills caller-supplied tables with the results. Each query method concatenates its
' numeric arguments, and the text from Parser.parseTimeStamp for dates, straight into the SQL. It
' then logs the statement through TransactionLog.logSQLStatement and fills the table through
' moPersist.execFillDataTable. Most methods return that call's Boolean result. AllocationDetails
' works differently: it builds an empty schema, reads the billing year from the control table and
' stacks one copy of the matching rules per year into a named DataSet table. The methods share
' only the moPersist member and need no particular call order. Option Strict Off lets database
' Object values be assigned to Int32 variables without explicit conversion.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Builds a table of active allocation rules joined to their system types, repeated once for
    ''' each of the eleven tax years ending at the control-table billing year. The table is stored
    ''' in odsDataSet under sTblName, replacing any table already there with that name. Both SELECTs
    ''' list the same twelve columns in the same order, because rows from the second are copied by
    ''' position into a table shaped by the first.
    ''' </summary>
    Public Function AllocationDetails(ByRef sTblName As String, ByRef odsDataSet As DataSet,
                                      ByVal lEffTaxYear As Int32, ByVal dtEffdate As Date) As Boolean
        ' Purpose : Gets the allocation details for the requested year between the allocationrules table
        '           and the systype table. Join is based on billtype (mbilltype).
        Dim sSql As String

        ' lTempTaxYear is the loop counter for the per-year passes. lTaxYear first supplies a
        ' constant for the schema query and later holds the billing year.
        Dim lTempTaxYear, lTaxYear As Int32
        ' The result stays False unless execution reaches the end of the method.
        AllocationDetails = False

        Dim odtTable As New DataTable
        Dim odtMainTable As System.Data.DataTable
        ' In the first query this value only fixes the TaxYear column as numeric; no row carries
        ' it, because that query returns no rows.
        lTaxYear = 2000 'Initialize to a low value

        ' odsDataSet is ByRef, so a caller that passes Nothing receives the DataSet created here.
        If odsDataSet Is Nothing Then
            odsDataSet = New DataSet
        End If

        '1. Get the base year by viewing the top line of the t_allocationrules for the
        '   req eff tax year.
        '

        sSql = "SELECT " & lTaxYear & " AS TaxYear," _
               & "t_a.mbilltype,t_a.mpaymenttype, t_a.mprioryearsind," _
               & "t_a.mallocationorder,  t_a.mfundprofileid,t_a.mint_indicator, " _
               & " t_s.mdescr,t_a.mbegtaxyear, t_a.mendtaxyear,t_s.mbegtaxyear, t_s.mendtaxyear" _
               & " FROM T_ALLOCATIONRULES t_a, T_SYSTYPE t_s " _
               & " WHERE " _
               & " (t_a.mbilltype = t_s.msystypeid) AND" _
               & " t_a.mbegtaxyear = Null " _
               & " AND (" & lEffTaxYear & " Between t_a.mbegtaxyear AND t_a.mendtaxyear )" _
               & " AND ( t_a.meffstatus = 'A' )" _
               & "  AND (" & lEffTaxYear & " Between t_s.mbegtaxyear AND t_s.mendtaxyear )" _
               & " AND (t_s.meffstatus = 'A')" _
               & "  Order By " _
               & " mbilltype, mpaymenttype, mallocationorder  "

        ' The condition t_a.mbegtaxyear = Null never evaluates true in SQL, so this query returns
        ' no rows and only its column list matters. The loop copies each column's name and data
        ' type into a fresh table that the per-year rows are added to later.
        If moPersist.execFillDataTable(sTblName, odtTable, sSql, Nothing) = True Then
            Dim ol As DataColumn

            odtMainTable = New System.Data.DataTable
            odtMainTable.TableName = sTblName
            'Return the structure of the datatable
            For Each ol In odtTable.Columns
                odtMainTable.Columns.Add(ol.ColumnName, ol.DataType)
            Next ol
        End If

        ' If the schema query failed, the table stays unset. It is given an empty, unnamed table
        ' so the later code has an object to work with.
        If odtMainTable Is Nothing Then odtMainTable = New DataTable

        '2. Get the billing year, for loop to populate the table

        sSql = " Select  TAXBILLINGYEAR From T_CONTROLTABLE"
        ' Cleared before reuse so that execFillDataTable is not handed the schema table from step
        ' 1.
        odtTable = Nothing
        moPersist.execFillDataTable(sTblName, odtTable, sSql, Nothing)

        If Not IsNothing(odtTable) Then
            ' Only the first row's first column of T_CONTROLTABLE is used as the billing year.
            ' Option Strict Off allows the Object value to be assigned to the Int32.
            lTaxYear = odtTable.Rows(0).Item(0)
            Dim odr As DataRow
            Dim odrNewRow As DataRow
            ' The loop runs eleven passes, inclusive at both ends. With a billing year of 2020 it
            ' runs 2010 through 2020, so three matching rules yield 33 rows in the result, eleven
            ' per rule.
            For lTempTaxYear = (lTaxYear - 10) To lTaxYear
                ' The TaxYear column holds the pass's year, not the lEffTaxYear used in the filters.
                sSql = "SELECT " & lTempTaxYear & " AS TaxYear," _
                       & "t_a.mbilltype,t_a.mpaymenttype, t_a.mprioryearsind," _
                       & "t_a.mallocationorder,  t_a.mfundprofileid,t_a.mint_indicator, " _
                       & " t_s.mdescr,t_a.mbegtaxyear, t_a.mendtaxyear,t_s.mbegtaxyear, t_s.mendtaxyear" _
                       & " FROM T_ALLOCATIONRULES t_a, T_SYSTYPE t_s " _
                       & " WHERE " _
                       & " (t_a.mbilltype = t_s.msystypeid) AND" _
                       & " (" & lEffTaxYear & " Between t_a.mbegtaxyear AND t_a.mendtaxyear )" _
                       & " AND ( t_a.meffstatus = 'A' )" _
                       & "  AND (" & lEffTaxYear & " Between t_s.mbegtaxyear AND t_s.mendtaxyear )" _
                       & " AND (t_s.meffstatus = 'A')" _
                       & "  Order By " _
                       & " mbilltype, mpaymenttype, mallocationorder  "

                ' Set to Nothing before each fill so that execFillDataTable is not handed the
                ' previous pass's table.
                odtTable = Nothing
                moPersist.execFillDataTable(sTblName, odtTable, sSql, Nothing)
                For Each odr In odtTable.Rows
                    odrNewRow = odtMainTable.NewRow()
                    ' ItemArray copies values by column position. That only lines up because this
                    ' SELECT lists the same columns in the same order as the schema query.
                    odrNewRow.ItemArray = odr.ItemArray
                    odtMainTable.Rows.Add(odrNewRow)
                    odrNewRow = Nothing

                Next odr
            Next lTempTaxYear
        End If

        ' Any existing table named sTblName is removed before the new one is added. This leaves
        ' exactly one table of that name in the DataSet, holding this call's rows.
        If IsNothing(odsDataSet.Tables.Item(sTblName)) Then
            odsDataSet.Tables.Add(odtMainTable)
        Else
            odsDataSet.Tables.Remove(sTblName)
            odsDataSet.Tables.Add(odtMainTable)
        End If

        ' The Boolean results of the control-table and per-year fills are not checked here. Once
        ' execution gets this far, the method returns True.
        AllocationDetails = True

    End Function

    ''' <summary>
    ''' Fetches the T_TaxDetail rows for one property, tax year and bill type that are active ('A')
    ''' and whose effective-date window contains dtEffdate. The result is True when
    ''' moPersist.execFillDataTable reports success.
    ''' </summary>
    Public Function SpecificBillTypeForSpecificYearTaxDetail(ByVal iPropertyId As Int32, _
                                                        ByVal iTaxYear As Int32, _
                                                        ByVal iBillType As Integer, _
                                                        ByRef odtDataTable As DataTable, _
                                                        ByVal dtEffdate As Date, _
                                                        ByVal sTblName As String, _
                                                        Optional ByRef lErrNo As Int32 = 0, _
                                                        Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String
        SpecificBillTypeForSpecificYearTaxDetail = False

        sSql = " select * from T_TaxDetail where mpropertyid = " & "" & iPropertyId & ""
        sSql = sSql & " and mtaxyear = " & iTaxYear & " and mbilltype = " & iBillType
        ' The timestamp text from Parser.parseTimeStamp is placed unquoted into the SQL and
        ' compared with BETWEEN against mbegeffdate and mendeffdate. Both bounds are inclusive.
        sSql = sSql & " and (" & Parser.parseTimeStamp(dtEffdate) & " between mbegeffdate and mendeffdate) and (Meffstatus = 'A')"
        ' Every query in this class is logged under the label "test" with the method name before
        ' it runs.
        TransactionLog.logSQLStatement("test", Now, "SpecificBillTypeForSpecificYearTaxDetail", sSql, 0, "")
        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            SpecificBillTypeForSpecificYearTaxDetail = True
        End If

    End Function

    ''' <summary>
    ''' Fetches detail lines for one tax year whose parent T_TaxDetail row belongs to the property
    ''' and bill type and is active at dtEffdate. Only the parent's effective window is checked; the
    ''' detail lines themselves are filtered by tax year alone.
    ''' </summary>
    Public Function SpecificBillTypeForSpecificYearTaxDetailLine(ByVal iPropertyId As Int32, _
                                                        ByVal iTaxYear As Int32, _
                                                        ByVal iBillType As Integer, _
                                                        ByRef odtDataTable As DataTable, _
                                                        ByVal dtEffdate As Date, _
                                                        ByVal sTblName As String, _
                                                        Optional ByRef lErrNo As Int32 = 0, _
                                                        Optional ByRef sErrDescr As String = "") As Boolean
        'Purpose : GET specific Bill types  and forspecific year for the detail line table

        Dim sSql As String
        SpecificBillTypeForSpecificYearTaxDetailLine = False

        ' The tax year filter appears twice: once on the detail line's own mtaxyear and again on
        ' the parent row inside the subquery.
        sSql = " Select * from T_TaxDetailLine Where mtaxyear = " & iTaxYear
        sSql = sSql & " AND mtaxdetailid in (select a.mtaxdetailid from T_TaxDetail a where a.mpropertyid = " & "" & iPropertyId & ""
        sSql = sSql & " AND (a.mtaxyear = " & iTaxYear & " AND mbilltype = " & iBillType & ")"
        sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffdate) & " between a.mbegeffdate and a.mendeffdate) and (a.Meffstatus = 'A')) "
        TransactionLog.logSQLStatement("test", Now, "SpecificBillTypeForSpecificYearTaxDetailLine", sSql, 0, "")
        ' The fill result is assigned directly. This gives the same True/False outcome as the
        ' If-form used by the neighbouring methods.
        SpecificBillTypeForSpecificYearTaxDetailLine = moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing)


    End Function

    ''' <summary>
    ''' Returns T_Payment rows whose payment id appears in goodpayments_v for a tax detail line of
    ''' the given property, bill type and tax year. Those payments must also be active at dtEffdate.
    ''' </summary>
    Public Function SpecificBillTypeForSpecificYearPayment(ByVal iPropertyId As Int32, _
                                                        ByVal iTaxYear As Int32, _
                                                        ByVal iBillType As Integer, _
                                                        ByRef odtDataTable As DataTable, _
                                                        ByVal dtEffdate As Date, _
                                                        ByVal sTblName As String, _
                                                        Optional ByRef lErrNo As Int32 = 0, _
                                                        Optional ByRef sErrDescr As String = "") As Boolean
        'Purpose : GET Specific Bill Type Payment

        Dim sSql As String
        SpecificBillTypeForSpecificYearPayment = False

        ' The subquery joins goodpayments_v to taxdetail_detailline_v on mtaxdetaillineid and
        ' requires the property id on both sides. The bill type and year filters apply to the tax
        ' side only.
        sSql = " Select * from T_Payment where mpaymentid in ( SELECT distinct g.mpaymentid"
        sSql = sSql & " FROM goodpayments_v g, taxdetail_detailline_v tax " _
                       & " WHERE (tax.mtaxdetaillineid = "
        sSql = sSql & " g.mtaxdetaillineid) and (g.mpropertyid =" & "" & iPropertyId & " ) and (tax.mpropertyid = "
        sSql = sSql & iPropertyId & " and (tax.mbilltype = " _
                    & iBillType & ") and (tax.mtaxyear =" & iTaxYear & ")))"
        ' These date and status conditions sit outside the subquery and qualify the outer
        ' T_Payment row, not the view rows.
        sSql = sSql & " and (" & Parser.parseTimeStamp(dtEffdate) & " between T_Payment.mbegeffdate and T_Payment.mendeffdate) and "
        sSql = sSql & " (T_Payment.Meffstatus = 'A')"
        TransactionLog.logSQLStatement("test", Now, "SpecificBillTypeForSpecificYearPayment", sSql, 0, "")

        SpecificBillTypeForSpecificYearPayment = moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing)

    End Function


    ''' <summary>
    ''' Returns the T_PaymentDetail rows for the same set of payment ids that
    ''' SpecificBillTypeForSpecificYearPayment selects. Here the effective-date and status tests
    ''' apply to the detail rows rather than to T_Payment.
    ''' </summary>
    Public Function SpecificBillTypeForSpecificYearPaymentDetail(ByVal iPropertyId As Int32, _
                                                        ByVal iTaxYear As Int32, _
                                                        ByVal iBillType As Integer, _
                                                        ByRef odtDataTable As DataTable, _
                                                        ByVal dtEffdate As Date, _
                                                        ByVal sTblName As String, _
                                                        Optional ByRef lErrNo As Int32 = 0, _
                                                        Optional ByRef sErrDescr As String = "") As Boolean
        'Purpose : GET Specific Bill Type Payment Detail

        Dim sSql As String
        SpecificBillTypeForSpecificYearPaymentDetail = False

        ' Detail rows are matched through mpaymentid only, so every detail of a qualifying payment
        ' is returned. This includes details for other lines of that payment.
        sSql = " Select * from T_PaymentDetail WHERE mpaymentid in ( SELECT distinct g.mpaymentid"
        sSql = sSql & " FROM goodpayments_v g, taxdetail_detailline_v tax "

        sSql = sSql & " WHERE((tax.mtaxdetaillineid = g.mtaxdetaillineid))"

        sSql = sSql & " and (g.mpropertyid = " & iPropertyId & ") and (tax.mpropertyid = " & iPropertyId & ")"

        sSql = sSql & " and (tax.mbilltype = " & "" & iBillType & "" & ") and (tax.mtaxyear = " _
                    & "" & iTaxYear & "" & "))"


        ' This is the first clause after the subquery's closing parenthesis, so it filters
        ' T_PaymentDetail itself.
        sSql = sSql & " and (" & Parser.parseTimeStamp(dtEffdate) & " between T_PaymentDetail.mbegeffdate and T_PaymentDetail.mendeffdate) "
        sSql = sSql & " and (T_PaymentDetail.Meffstatus = 'A')"

        TransactionLog.logSQLStatement("test", Now, "SpecificBillTypeForSpecificYearPaymentDetail", sSql, 0, "")

        SpecificBillTypeForSpecificYearPaymentDetail = moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing)


    End Function

    ''' <summary>
    ''' Fetches every active T_TaxDetail row for the property at dtEffdate, across all tax years.
    ''' Rows whose mbilledstatus equals 15592 are excluded.
    ''' </summary>
    Public Function getAllPaymentsForTaxYearTaxDetail(ByVal iPropertyId As Int32, _
                                                        ByVal iTaxYear As Int32, _
                                                        ByRef odtDataTable As DataTable, _
                                                        ByVal dtEffdate As Date, _
                                                        ByVal sTblName As String, _
                                                        Optional ByRef lErrNo As Int32 = 0, _
                                                        Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String

        getAllPaymentsForTaxYearTaxDetail = False

        sSql = " select * from T_TaxDetail where mpropertyid = " & "" & iPropertyId & ""
        ' The status code is concatenated as a bare number, so the comparison is numeric. Any row
        ' holding a different status value is kept.
        sSql = sSql & " and mbilledStatus <> " & 15592 & ""
        sSql = sSql & "  and (" & Parser.parseTimeStamp(dtEffdate) & " between mbegeffdate and mendeffdate) and (Meffstatus = 'A')"
        TransactionLog.logSQLStatement("test", Now, "getAllPaymentsForTaxYearTaxDetail", sSql, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            getAllPaymentsForTaxYearTaxDetail = True
        End If

    End Function

    ''' <summary>
    ''' Fetches the T_TaxDetailLine rows of a property, across all tax years, whose parent
    ''' T_TaxDetail row is active and not in billed status 15592.
    ''' </summary>
    Public Function AllOPenBillTypesForAllYearsOfPropertyTaxDetailLine(ByVal iPropertyId As Int32, _
                                                        ByVal iTaxYear As Int32, _
                                                        ByRef odtDataTable As DataTable, _
                                                        ByVal dtEffdate As Date, _
                                                        ByVal sTblName As String, _
                                                        Optional ByRef lErrNo As Int32 = 0, _
                                                        Optional ByRef sErrDescr As String = "") As Boolean
        'Purpose : GET ALL OPEN BILL TYPE FOR ALL YEARS

        Dim sSql As String
        AllOPenBillTypesForAllYearsOfPropertyTaxDetailLine = False

        ' The property id is tested on the detail line itself and again on the parent row inside
        ' the subquery.
        sSql = " Select * from T_TaxDetailLine where mpropertyid = " & iPropertyId & " and"
        sSql = sSql & " mtaxdetailid in (select a.mtaxdetailid from T_TaxDetail a where a.mpropertyid = " & "" & iPropertyId & ""
        ' Both effective windows, on the parent rows and on the lines, are checked against
        ' dtEffdate.
        sSql = sSql & " and a.mbilledstatus <> " & 15592 & " and " & Parser.parseTimeStamp(dtEffdate) & " between a.mbegeffdate and a.mendeffdate and a.Meffstatus = 'A')"
        ' This clause follows the subquery's closing parenthesis and so applies to
        ' T_TaxDetailLine's own columns.
        sSql = sSql & " and " & Parser.parseTimeStamp(dtEffdate) & " between mbegeffdate and mendeffdate and Meffstatus = 'A'"
        TransactionLog.logSQLStatement("test", Now, "AllOPenBillTypesForAllYearsOfPropertyTaxDetailLine", sSql, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            AllOPenBillTypesForAllYearsOfPropertyTaxDetailLine = True
        End If

    End Function

    ''' <summary>
    ''' Returns the property's active T_Payment rows, at dtEffdate, that are tied through
    ''' goodpayments_v to any tax detail line of the property whose mbilledstatus is not 15592. No
    ''' bill type or tax year filter is applied.
    ''' </summary>
    Public Function AllOPenBillTypesForAllYearsOfPropertyPayment(ByVal iPropertyId As Int32, _
                                                        ByVal iTaxYear As Int32, _
                                                        ByRef odtDataTable As DataTable, _
                                                        ByVal dtEffdate As Date, _
                                                        ByVal sTblName As String, _
                                                        Optional ByRef lErrNo As Int32 = 0, _
                                                        Optional ByRef sErrDescr As String = "") As Boolean
        'Purpose : GET ALL OPEN BILL TYPE FOR ALL YEARS Payments

        Dim sSql As String
        AllOPenBillTypesForAllYearsOfPropertyPayment = False

        ' The outer query also requires T_Payment.mpropertyid to match, on top of the property
        ' checks inside the subquery.
        sSql = " Select * from T_Payment where mpropertyid = " & iPropertyId & " and "
        sSql = sSql & " mpaymentid in ( SELECT distinct g.mpaymentid " _
                    & " FROM goodpayments_v g, taxdetail_detailline_v tax"
        sSql = sSql & " WHERE ((tax.mtaxdetaillineid = g.mtaxdetaillineid))"
        sSql = sSql & " and (g.mpropertyid = " & iPropertyId & ") and (tax.mpropertyid = " & iPropertyId & ") "

        ' The double closing parenthesis ends both the condition and the IN subquery. The
        ' conditions that follow apply to T_Payment.
        sSql = sSql & " and (tax.mbilledstatus <> " & 15592 & " ))"
        sSql = sSql & " and (" & Parser.parseTimeStamp(dtEffdate) & " between T_Payment.mbegeffdate and T_Payment.mendeffdate) and (T_Payment.Meffstatus = 'A')"

        TransactionLog.logSQLStatement("test", Now, "AllOPenBillTypesForAllYearsOfPropertyTaxDetailLine", sSql, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            AllOPenBillTypesForAllYearsOfPropertyPayment = True
        End If

    End Function

    ''' <summary>
    ''' Returns the T_PaymentDetail rows for payments linked to any line of the property whose
    ''' mbilledstatus is not 15592. The date window and active status are checked on the detail
    ''' rows.
    ''' </summary>
    Public Function AllOPenBillTypesForAllYearsOfPropertyPaymentDetails(ByVal iPropertyId As Int32, _
                                                        ByVal iTaxYear As Int32, _
                                                        ByRef odtDataTable As DataTable, _
                                                        ByVal dtEffdate As Date, _
                                                        ByVal sTblName As String, _
                                                        Optional ByRef lErrNo As Int32 = 0, _
                                                        Optional ByRef sErrDescr As String = "") As Boolean
        'Purpose : GET ALL OPEN BILL TYPE FOR ALL YEARS Payments

        Dim sSql As String
        AllOPenBillTypesForAllYearsOfPropertyPaymentDetails = False

        ' Unlike the T_Payment variant above, there is no outer property filter. The property is
        ' constrained only through the subquery on the two views.
        sSql = " Select * from T_PaymentDetail where mpaymentid in ( SELECT distinct g.mpaymentid "
        sSql = sSql & " FROM goodpayments_v g, taxdetail_detailline_v tax " _
                        & " WHERE (tax.mtaxdetaillineid = "
        sSql = sSql & " g.mtaxdetaillineid) And (g.mpropertyid = " & iPropertyId & ") And (tax.mpropertyid = " & iPropertyId
        ' Closes the condition and the IN subquery together. The date window and 'A' status that
        ' follow belong to T_PaymentDetail.
        sSql = sSql & " ) and (tax.mbilledstatus <> " & 15592 & "))"
        sSql = sSql & " and (" & Parser.parseTimeStamp(dtEffdate) & " between T_PaymentDetail.mbegeffdate and T_PaymentDetail.mendeffdate)" _
                    & " and (T_PaymentDetail.Meffstatus = 'A')"

        TransactionLog.logSQLStatement("test", Now, "AllOPenBillTypesForAllYearsOfPropertyPaymentDetails", sSql, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            AllOPenBillTypesForAllYearsOfPropertyPaymentDetails = True
        End If

    End Function

    ''' <summary>
    ''' Returns every row of GoodPayments_V for the property, without date, status, year or bill
    ''' type filters.
    ''' </summary>
    Public Function GoodPayments(ByVal iPropertyId As Int32, _
                               ByRef odtDataTable As DataTable, _
                               ByVal sTblName As String, _
                               Optional ByRef lErrNo As Int32 = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        'Purpose : GET ALL OPEN BILL TYPE FOR ALL YEARS Good Payments

        Dim sSql As String
        GoodPayments = False


        ' The property id is concatenated as a number; no other condition is added.
        sSql = " Select * from GoodPayments_V where mpropertyid = " & iPropertyId
        TransactionLog.logSQLStatement("test", Now, "GoodPayments", sSql, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            GoodPayments = True
        End If

    End Function

    ''' <summary>
    ''' Lists property ids having more than one row in t_sdat_real_arvalues for iTaxYear. Only rows
    ''' active at dtEffdate are counted, and only for properties whose tax-year range covers
    ''' lEffYear. The query is not restricted to iPropertyId, so the result can contain any number
    ''' of properties.
    ''' </summary>
    Public Function RealARValues(ByVal iPropertyId As Int32, _
                               ByVal iTaxYear As Int32, _
                               ByVal iBillType As Integer, _
                               ByRef odtDataTable As DataTable, _
                               ByVal sTblName As String, _
                               ByVal dtEffdate As Date, _
                               ByVal lEffYear As Int32, _
                               Optional ByRef lErrNo As Int32 = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        'Purpose : GET data for Real AR values check 

        Dim sSql As String
        RealARValues = False

        ' The second column is an unaliased COUNT(*). Its column name in the filled table depends
        ' on how the database names it.
        sSql = "  SELECT T_P.MPROPERTYID, COUNT(*) FROM t_sdat_real_arvalues t_s, t_property t_p "
        sSql = sSql & " WHERE((t_s.mpropertyid = t_p.mpropertyid))"
        sSql = sSql & " and (" & Parser.parseTimeStamp(dtEffdate) & " between t_s.mbegeffdate and t_s.mendeffdate) and (t_s.meffstatus = 'A')"
        sSql = sSql & " and ( " & lEffYear & " between t_p.mbegtaxyear and t_p.mendtaxyear) and (t_p.meffstatus = 'A')"
        ' The HAVING clause keeps only groups with at least two rows. For example, two active AR
        ' rows for the same property and year put that property in the result, while a single row
        ' leaves it out.
        sSql = sSql & " and mtaxyear = " & iTaxYear & " Group by T_P.MPROPERTYID Having Count(*) > 1"

        TransactionLog.logSQLStatement("test", Now, "RealARValues", sSql, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            RealARValues = True
        End If

    End Function

    ''' <summary>
    ''' Fetches the AR values rows (exemption, basis and indicator columns) for one property and tax
    ''' year, joined to its t_property row. Both sides must be active: the AR row at dtEffdate, and
    ''' the property for lEffYear.
    ''' </summary>
    Public Function GetARTaxBasis(ByVal iPropertyId As Int32, _
                               ByVal iTaxYear As Int32, _
                               ByRef odtDataTable As DataTable, _
                               ByVal sTblName As String, _
                               ByVal dtEffdate As Date, _
                               ByVal lEffYear As Int32, _
                               Optional ByRef lErrNo As Int32 = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String
        GetARTaxBasis = False

        sSql = "SELECT t_s.mbegeffdate, t_s.mendeffdate, t_p.mbegtaxyear, t_p.mendtaxyear, "
        sSql = sSql & "t_s.mtaxyear, t_s.meffstatus, t_s.mhome_indicator, t_s.mtype_exempt,t_s.mstate_basis," _
                    & "MSTATE_EXEMPT_ASSESSMENT,"
        sSql = sSql & "MCITY_EXEMPT_ASSESSMENT, t_s.mcity_basis, t_p.meffstatus, t_p.MPROPERTYTYPE " _
                    & "FROM t_sdat_real_arvalues t_s, t_property t_p "
        ' The property id is constrained on t_p here and on t_s again below. Each side is filtered
        ' even though the join already equates the two.
        sSql = sSql & " WHERE (t_s.mpropertyid = t_p.mpropertyid)and (t_p.mpropertyid = " & iPropertyId & ")"
        sSql = sSql & " and mtaxyear = " & iTaxYear & " and t_s.mpropertyid = " & iPropertyId & " and (" _
                    & Parser.parseTimeStamp(dtEffdate) & " between t_s.mbegeffdate "
        sSql = sSql & "and t_s.mendeffdate) and (t_s.meffstatus = 'A')and (" & lEffYear & " between t_p.mbegtaxyear "
        sSql = sSql & " and t_p.mendtaxyear) and t_p.meffstatus = 'A' "

        TransactionLog.logSQLStatement("test", Now, "GetARTaxBasis", sSql, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            GetARTaxBasis = True
        End If


    End Function

    ''' <summary>
    ''' Fetches the special assessments for one property, tax year and bill type, with their fund id
    ''' and fund type. Each assessment reaches its fund through t_taxsetdetails and then
    ''' t_fundprofile.
    ''' </summary>
    Public Function GetCreditsForProperty(ByVal iPropertyId As Int32, _
                              ByVal iTaxYear As Int32, _
                              ByVal iBillType As Integer, _
                              ByRef odtDataTable As DataTable, _
                              ByVal sTblName As String, _
                              ByVal dtEffdate As Date, _
                              ByVal lEffYear As Int32, _
                              Optional ByRef lErrNo As Int32 = 0, _
                              Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSql As String
        GetCreditsForProperty = False

        ' The selected columns identify the assessment, its tax set detail, override rate,
        ' multiplier and codes, plus the fund id and type taken from the fund profile.
        sSql = " SELECT t_f.mFundID,T_S.MSPECIALASSESSMENTID, T_S.MTAXYEAR,T_S.MPROPERTYID, T_S.MTAXSETDETAILSID, T_S.MOVERRIDERATE,"
        sSql = sSql & " T_S.MMULTIPLIER, T_S.MPART_CR_CODE, T_S.MBILLTYPE, MSBTAXABLE, MFILEINDICATOR,t_F.mfundtype" _
                    & " FROM t_specialassessment t_s, "
        sSql = sSql & " t_taxsetdetails t_t, t_fundprofile t_f" _
                    & " WHERE (t_s.mpropertyid =" & iPropertyId & ") and "
        sSql = sSql & " (t_S.MTAXYear = " & iTaxYear & ") and (T_S.MBILLTYPE = " & iBillType & ") and (t_s.mtaxsetdetailsid = "
        sSql = sSql & " t_t.mtaxsetdetailsid) AND (t_t.mfundprofileid = t_f.mfundprofileid)"
        ' Each joined table has its own validity test. The assessment must be active at dtEffdate,
        ' while the tax set detail and fund profile must be active with a tax-year range covering
        ' lEffYear.
        sSql = sSql & " AND (" & Parser.parseTimeStamp(dtEffdate) & " between T_S.mbegeffdate and T_S.mendeffdate) and (T_S.Meffstatus = 'A') AND"
        sSql = sSql & " (" & lEffYear & " between T_T.mbegtaxyear and T_T.mendtaxyear) and (T_T.Meffstatus = 'A') AND"
        sSql = sSql & " (" & lEffYear & " between T_F.mbegtaxyear and T_F.mendtaxyear) and (T_F.Meffstatus = 'A')"

        TransactionLog.logSQLStatement("test", Now, "GetCreditsForProperty", sSql, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSql, Nothing) Then
            GetCreditsForProperty = True
        End If


    End Function

End Class

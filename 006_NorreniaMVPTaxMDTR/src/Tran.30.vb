Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports Microsoft.VisualBasic
Imports Norrenia.MVPTax.MD.PS


Partial Public Class Tran
    Inherits baseTran


    Public Function GetCurrDateByTaxYrMonth(ByRef odtDataTable As DataTable, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String

        GetCurrDateByTaxYrMonth = False

        sSQL = " SELECT TO_NUMBER(TO_CHAR(MBEGDATE,'mm')) as month "
        sSQL = sSQL & " FROM T_CALENDARCOMPONENT a, T_CALENDAR b "
        sSQL = sSQL & " WHERE a.MCALENDARID = b.MCALENDARID And b.mtaxyear = " & iTaxYear & " And a.MCALENDARCOMPONENTTYPEID = 4"
        Call logSQLStatement("test", Now, "GetCurrDateByTaxYrMonth", sSQL)
        If moPersist.execFillDataTable("Date", odtDataTable, sSQL) Then
            GetCurrDateByTaxYrMonth = True
        End If
    End Function


    Public Function getDistinctWardsInfo(ByVal iPropertyType As Integer, ByRef sData(,) As String, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getDistinctWardsInfo = False
        ' Create the sql statement to retrieve the distinct wards from the T_Property table
        sSQL = " Select "
        sSQL = sSQL & "Distinct  mpropertynum1"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Property"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpropertytype  = '" & iPropertyType & "')"
        sSQL = sSQL & " order by mpropertynum1"
        Call logSQLStatement("test", Now, "getPropertyByPropertyIdIntoTable", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("Property", dtTable, sSQL) Then
            getDistinctWardsInfo = True
        End If
    End Function
    Public Function getTDLineId(ByVal lPropertyId As Integer, ByVal sTaxYear As Integer, ByVal iTSDId As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getTDLineId = False
        ' Create the sql statement to retrieve the Tax from the T_TAXDETAILLINE table
        sSQL = " Select "
        sSQL = sSQL & " * FROM T_TAXDETAILLINE where "
        sSQL = sSQL & "(mpropertyId  = " & lPropertyId & ")"
        sSQL = sSQL & " AND (mtaxyear = " & sTaxYear & ")"
        sSQL = sSQL & " AND (mtaxsetdetailsid = " & iTSDId & ")"
        sSQL = sSQL & " AND " & parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"
        sSQL = sSQL & " AND meffStatus = 'A'"
        Call logSQLStatement("test", Now, "getTDLineId", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("TaxDetailLine", dttable, sSQL) Then
            getTDLineId = True
        End If
    End Function

    Public Function getTDLForPropTaxYear(ByVal lPropertyId As Integer, ByVal sTaxYear As Integer, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getTDLForPropTaxYear = False
        ' Create the sql statement to retrieve the Tax from the TAXDETAIL_DETAILLINE_V view
        sSQL = " Select "
        sSQL = sSQL & " * FROM TAXDETAIL_DETAILLINE_V where "
        sSQL = sSQL & "(mpropertyId  = " & lPropertyId & ")"
        sSQL = sSQL & " AND (mtaxyear = " & sTaxYear & ")"
        sSQL = sSQL & " Order By MBILL_SEQ_NUMBER, MTAXSETDETAILSID"
        Call logSQLStatement("test", Now, "getTDLForPropTaxYear", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("TaxDetailLine", dttable, sSQL) Then
            getTDLForPropTaxYear = True
        End If
    End Function


    Public Function getPaymentsForPayDistListingRpt(ByVal sDateType As String, ByVal dtEffDate As Date, ByVal iPropertyType As Integer, ByVal sBillTypes As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getPaymentsForPayDistListingRpt = False

        sSQL = "SELECT p.mpaymentid, p.mremittanceid, tsd.mpropertytype, tsd.mbilltype, p.mpropertyid, tp.mpropertynumber, tp.MPROPERTYNUM1, tp.MPROPERTYNUM2, t.mtaxyear, c.mdescr, tsd.mtaxsetdetailsid, p.mAmt_Paid, pd.mAmount, pd.merndiscount, p.movernominalfee, pd.mpaymentappliedfor, p.mchangetimestamp "
        sSQL = sSQL & " FROM T_PAYMENT p Inner Join  T_PAYMENTDETAIL pd ON p.mpaymentid = pd.mpaymentid Inner Join T_TAXDETAILLINE td ON pd.mtaxdetaillineid = td.mtaxdetaillineid inner join T_TAXDETAIL t ON td.mtaxdetailid = t.mtaxdetailid inner join T_CALENDAR c ON p.mtaxyear = c.mtaxyear inner join T_TAXSETDETAILS tsd ON td.mtaxsetdetailsid = tsd.mtaxsetdetailsid inner join T_Property tp ON p.mpropertyid = tp.mpropertyid "
        sSQL = sSQL & " WHERE SYSDATE BETWEEN p.mbegeffdate AND p.mendeffdate AND p.meffstatus = 'A' AND " & parseTimeStamp(dtEffDate) & " BETWEEN pd.mbegeffdate AND pd.mendeffdate AND pd.meffstatus = 'A' AND " & parseTimeStamp(dtEffDate) & " BETWEEN td.mbegeffdate AND td.mendeffdate AND td.meffstatus = 'A' AND " & parseTimeStamp(dtEffDate) & " BETWEEN t.mbegeffdate AND t.mendeffdate AND t.meffstatus = 'A' AND " & parseTimeStamp(dtEffDate) & " BETWEEN c.mbegeffdate AND c.mendeffdate AND c.meffstatus = 'A' AND (p.mTaxYear * 100000) + 99999 BETWEEN tsd.mbegtaxyear AND tsd.mendtaxyear AND tsd.meffstatus = 'A' AND (p.mTaxYear * 100000) + 99999 BETWEEN tp.mbegtaxyear AND tp.mendtaxyear  AND tp.meffstatus = 'A' "


        If sDateType = "EffectiveDate" Then
            sSQL = sSQL & " AND p.meffective_Date  BETWEEN " & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo)
        ElseIf sDateType = "PayDate" Then
            sSQL = sSQL & " AND p.mpay_date  BETWEEN " & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo)
        End If

        sSQL = sSQL & " AND tsd.mbilltype IN " & sBillTypes & " "

        If sDateType = "EffectiveDate" Then
            sSQL = sSQL & " ORDER BY p.meffective_Date, tsd.mpropertytype, tsd.mbilltype, p.mpropertyid, p.mtaxyear, p.mpaymentid, c.mdescr, tsd.mtaxsetdetailsid"
        ElseIf sDateType = "PayDate" Then
            sSQL = sSQL & " ORDER BY p.mpay_date, tsd.mpropertytype, tsd.mbilltype, p.mpropertyid, p.mtaxyear, p.mpaymentid, c.mdescr, tsd.mtaxsetdetailsid"

        End If

        Call logSQLStatement("test", Now, "getPaymentsForPayDistListingRpt", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("PaymentDetail", dtTable, sSQL) Then
            getPaymentsForPayDistListingRpt = True
        End If
    End Function

    Public Function getNShortsPayDistLisRpt(ByVal iPropertyID As Integer, ByVal dtDate As Date, ByVal sNSIds As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getNShortsPayDistLisRpt = False
        ' Create the sql statement to retrieve the tax detail lines from the T_TAXDETAILLINE table
        sSQL = "Select * "
        sSQL = sSQL & " from T_TAXDETAILLINE "
        sSQL = sSQL & " where  MPROPERTYID = " & iPropertyID
        sSQL = sSQL & " AND  MTAXSETDETAILSID IN " & sNSIds
        sSQL = sSQL & " AND " & parseTimeStamp(dtDate) & " between mbegeffdate and mendeffdate and meffstatus = 'A'"

        Call logSQLStatement("test", Now, "getNShortsPayDistLisRpt", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("TaxDetailLine", dtTable, sSQL) Then
            getNShortsPayDistLisRpt = True
        End If
    End Function

    Public Function getTYForPayDistListingRpt(ByVal sDateType As String, ByVal dtEffDate As Date, ByVal iPropertyType As Integer, ByVal sBillTypes As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getTYForPayDistListingRpt = False

        sSQL = "SELECT Distinct t.mtaxyear "
        sSQL = sSQL & " FROM T_PAYMENT p Inner Join  T_PAYMENTDETAIL pd ON p.mpaymentid = pd.mpaymentid Inner Join T_TAXDETAILLINE td ON pd.mtaxdetaillineid = td.mtaxdetaillineid inner join T_TAXDETAIL t ON td.mtaxdetailid = t.mtaxdetailid inner join T_CALENDAR c ON p.mtaxyear = c.mtaxyear inner join T_TAXSETDETAILS tsd ON td.mtaxsetdetailsid = tsd.mtaxsetdetailsid inner join T_Property tp ON p.mpropertyid = tp.mpropertyid "
        sSQL = sSQL & " WHERE SYSDATE BETWEEN p.mbegeffdate AND p.mendeffdate AND p.meffstatus = 'A' AND " & parseTimeStamp(dtEffDate) & " BETWEEN pd.mbegeffdate AND pd.mendeffdate AND pd.meffstatus = 'A' AND " & parseTimeStamp(dtEffDate) & " BETWEEN td.mbegeffdate AND td.mendeffdate AND td.meffstatus = 'A' AND " & parseTimeStamp(dtEffDate) & " BETWEEN t.mbegeffdate AND t.mendeffdate AND t.meffstatus = 'A' AND " & parseTimeStamp(dtEffDate) & " BETWEEN c.mbegeffdate AND c.mendeffdate AND c.meffstatus = 'A' AND (p.mTaxYear * 100000) + 99999 BETWEEN tsd.mbegtaxyear AND tsd.mendtaxyear AND tsd.meffstatus = 'A' AND (p.mTaxYear * 100000) + 99999 BETWEEN tp.mbegtaxyear AND tp.mendtaxyear  AND tp.meffstatus = 'A' "

        If sDateType = "EffectiveDate" Then
            sSQL = sSQL & " AND p.meffective_Date  BETWEEN " & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo)
        ElseIf sDateType = "PayDate" Then
            sSQL = sSQL & " AND p.mpay_date  BETWEEN " & parseTimeStamp(dtFrom) & " AND " & parseTimeStamp(dtTo)
        End If

        sSQL = sSQL & " AND tsd.mbilltype IN " & sBillTypes & " "

        If sDateType = "EffectiveDate" Then
            sSQL = sSQL & " ORDER BY t.mtaxyear"
        ElseIf sDateType = "PayDate" Then
            sSQL = sSQL & " ORDER BY t.mtaxyear"
        End If

        Call logSQLStatement("test", Now, "getTYForPayDistListingRpt", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("PaymentDetail", dtTable, sSQL) Then
            getTYForPayDistListingRpt = True
        End If
    End Function


    Public Function getDelinquentProperties(ByVal iPropertyType As Integer, ByVal sBillType As String, ByVal iBilledStatus As Integer, _
     ByVal iDaysToDelinquency As Integer, _
     ByVal dtEffDate As Date, _
    ByRef dttable As DataTable, _
    Optional ByRef lErrNo As Integer = 0, _
    Optional ByRef sErrDescr As String = "") As Boolean


        'This gets delinquent properties without checking last payment date
        Dim sSQL As String

        getDelinquentProperties = False
        ' Create the sql statement to retrieve the Tax from the T_TaxDetail table
        sSQL = " Select "
        sSQL = sSQL & " * "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TaxDetail"
        sSQL = sSQL & " Where "
        If iPropertyType = 800 Then
            sSQL = sSQL & "(mBillType  IN " & sBillType & ")"
        ElseIf iPropertyType = 801 Then
            sSQL = sSQL & "(mBillType  IN " & sBillType & ")"
        ElseIf iPropertyType = 802 Then
            sSQL = sSQL & "(mBillType  IN " & sBillType & ")"
        End If

        sSQL = sSQL & " AND MBILLEDSTATUS  = " & iBilledStatus
        sSQL = sSQL & " AND " & parseTimeStamp(dtEffDate.AddDays(-iDaysToDelinquency)) & " > MNEXT_INT_DATE"
        sSQL = sSQL & " AND " & parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " ORDER BY mBillType, mPropertyid, mTaxYear"

        Call logSQLStatement("test", Now, "getDelinquentProperties", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("TaxDetail", dttable, sSQL) Then
            getDelinquentProperties = True
        End If
    End Function
    Public Function getBillInfo(ByVal iPropertyId As Integer, ByVal iBillType As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getBillInfo = False
        ' Create the sql statement to retrieve the Tax from the T_TaxDetail table
        sSQL = " Select "
        sSQL = sSQL & " * "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TaxDetail"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpropertyId  = " & iPropertyId & ")"
        sSQL = sSQL & " AND (mTaxYear  = " & iTaxYear & ")"
        sSQL = sSQL & " AND (mBillType  = " & iBillType & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND " & parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"

        Call logSQLStatement("test", Now, "getBillInfo", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("TaxDetail", dttable, sSQL) Then
            getBillInfo = True
        End If
    End Function
    Public Function getTDLsForTDId(ByVal iTaxDetailID As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getTDLsForTDId = False
        ' Create the sql statement to retrieve the Tax from the T_TAXDETAILLINE table
        sSQL = " Select "
        sSQL = sSQL & " * FROM T_TAXDETAILLINE where "
        sSQL = sSQL & "(mTaxDetailID  = " & iTaxDetailID & ")"
        sSQL = sSQL & " AND " & parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"
        sSQL = sSQL & " AND meffStatus = 'A'"

        Call logSQLStatement("test", Now, "getTDLsForTDId", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).

        If moPersist.execFillDataTable("TaxDetailLine", dttable, sSQL) Then
            getTDLsForTDId = True
        End If
    End Function

    '**********************************************************************************
    'Function Name:     getPaymentsForBill
    '
    'Purpose:
    '       Gets RECORD OF payments for the received property and bill 
    'Inputs:
    '   iPropertyID  Integer                     (I) -   Property number
    '       iBillType    Integer                     (I) -   Bill type  
    '                     iTaxYear     Integer                     (I) -   tax year

    '                       Returns:       Boolean                     True - Success       
    '                                      False (default) - Error occurred.
    '                                                        see Err object for details
    '
    'Externals:
    '          parseTimeStamp
    '
    '**********************************************************************************
    Public Function getPaymentsForBill(ByVal iPropertyID As Integer, ByVal iBillType As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getPaymentsForBill = False

        sSQL = "Select * from T_Payment where mpropertyid = " & iPropertyID & " and mpaymentid in (SELECT distinct g.mpaymentid FROM goodpayments_v g, taxdetail_detailline_v tax " & _
        "WHERE((tax.mtaxdetaillineid = g.mtaxdetaillineid)) and (g.mpropertyid = " & iPropertyID & " ) and (tax.mpropertyid = " & iPropertyID & " ) and (tax.mbilltype = " & iBillType & " ) and (tax.mtaxyear = " & iTaxYear & " ))and (" & parseTimeStamp(dtEffDate) & " between T_Payment.mbegeffdate and T_Payment.mendeffdate) and (T_Payment.Meffstatus = 'A') Order By meffective_date, mchangetimestamp"

        Call logSQLStatement("test", Now, "getPaymentsForBill", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).
        If moPersist.execFillDataTable("Payment", dtTable, sSQL) Then
            getPaymentsForBill = True
        End If
    End Function
    '**********************************************************************************
    'Function Name:     getPaymentDetailsForBill
    '
    'Purpose:
    '       Gets Record of payments for the received property and bill in each payment id
    'Inputs:
    '   iPropertyID  Integer                        (I) -   Property number
    '       iBillType    Integer                     (I) -   Bill type  
    '              iTaxYear     Integer                     (I) -   tax year
    '                       Returns:       Boolean                     True - Success       
    '                                       False (default) - Error occurred.
    '                                                        see Err object for details
    '
    'Externals:
    '          parseTimeStamp
    '
    '**********************************************************************************
    Public Function getPaymentDetailsForBill(ByVal iPropertyID As Integer, ByVal iBillType As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getPaymentDetailsForBill = False

        sSQL = "Select * from T_PaymentDetail where mpaymentid in (SELECT distinct g.mpaymentid FROM goodpayments_v g, taxdetail_detailline_v tax " & _
        "WHERE((tax.mtaxdetaillineid = g.mtaxdetaillineid)) and (g.mpropertyid = " & iPropertyID & " ) and (tax.mpropertyid = " & iPropertyID & " ) and (tax.mbilltype = " & iBillType & " ) and (tax.mtaxyear = " & iTaxYear & " )) and (" & parseTimeStamp(dtEffDate) & " between T_PaymentDetail.mbegeffdate and T_PaymentDetail.mendeffdate) and (T_PaymentDetail.Meffstatus = 'A')"

        Call logSQLStatement("test", Now, "getPaymentDetailssForBill", sSQL)

        ' Retrieve the records and fill the returned data table structure (adodata).
        If moPersist.execFillDataTable("PaymentDetail", dtTable, sSQL) Then
            getPaymentDetailsForBill = True
        End If
    End Function
    '**********************************************************************************
    'Function Name:     getOverPaymentsForBill
    '
    'Purpose:
    '       Gets RECORD OF payments for the received property and bill 
    'Inputs:
    '   iPropertyID  Integer                        (I) -   Property number
    '       iBillType    Integer                     (I) -   Bill type  
    '              iTaxYear     Integer                     (I) -   tax year
    '                       Returns:       Boolean                     True - Success       
    '                                       False (default) - Error occurred.
    '                                                        see Err object for details
    '
    'Externals:
    '          parseTimeStamp
    '
    '**********************************************************************************
    Public Function getOverPaymentsForBill(ByVal iPropertyID As Integer, ByVal iBillType As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getOverPaymentsForBill = False

        sSQL = "Select * from T_OverPayment where mpaymentid in (SELECT distinct g.mpaymentid FROM goodpayments_v g, taxdetail_detailline_v tax " & _
        "WHERE((tax.mtaxdetaillineid = g.mtaxdetaillineid)) and (g.mpropertyid = " & iPropertyID & " ) and (tax.mpropertyid = " & iPropertyID & " ) and (tax.mbilltype = " & iBillType & " ) and (tax.mtaxyear = " & iTaxYear & " )) and (" & parseTimeStamp(dtEffDate) & " between T_OverPayment.mbegeffdate and T_OverPayment.mendeffdate) and (T_OverPayment.Meffstatus = 'A')"

        Call logSQLStatement("test", Now, "getOverPaymentsForBill", sSQL)
        ' Retrieve the records and fill the returned data table structure (adodata).
        If moPersist.execFillDataTable("OverPayment", dtTable, sSQL) Then
            getOverPaymentsForBill = True
        End If
    End Function


End Class

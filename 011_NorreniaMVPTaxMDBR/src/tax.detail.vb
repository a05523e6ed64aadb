' Keeps one tax detail's values in the keyed store mColProperties and fetches related bill data
' into caller-supplied DataTables through goTranConnect. The constructor gives each key its
' starting value, and the typed properties read and write those keys. Most setters raise
' HasChanged only when the new value differs from the stored one. The query methods share one
' path: set the goTranConnect context, run a single call on goTranConnect.tran, and report failure
' through the Boolean result plus the ByRef lErrNo and sErrDescr, with runtime errors sent to
' validateError. The queries neither read nor fill the stored properties, and Option Strict Off
' lets the accessors convert the untyped stored values implicitly and compare them with late-bound
' <>.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

''' <summary>
''' process for tax.detail
''' plug-in: NO
''' logic-table: NO
''' </summary>
Public Class TaxDetail
    Inherits Base


    ''' <summary>
    ''' Builds a tax detail and gives a starting value to each key registered below.
    ''' </summary>
    Public Sub New()

        ' msOBJECTNAME is passed, together with the method name, to every validateError call in
        ' this class.
        msOBJECTNAME = "TaxDetail"
        msEffectiveDating = "Date"

        ' Each call gives a key its starting value and, as the third argument, a field name. The
        ' accessors below read and write the same key strings in mColProperties, so renaming a key
        ' here means renaming it in its accessor too. begTaxYear and endTaxYear get keys but no
        ' typed accessor in this class.
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        ' The key is "id" while the accessor is taxDetailId; the field name passed is
        ' mtaxDetailId.
        InitializeProperty("id", 0, "mtaxDetailId")
        InitializeProperty("taxYear", 0, "mtaxYear")
        InitializeProperty("TAXBILLNO", 0, "MTAXBILLNO")
        ' ORIGINALBILLDATE, BILLDATE and NEXT_INT_DATE start at whatever dtNow holds when the
        ' constructor runs, not at an empty date.
        InitializeProperty("ORIGINALBILLDATE", dtNow, "MORIGINALBILLDATE")
        InitializeProperty("BILLDATE", dtNow, "MBILLDATE")
        InitializeProperty("NEXT_INT_DATE", dtNow, "MNEXT_INT_DATE")
        InitializeProperty("BILL_SEQ_NUMBER", 0, "MBILL_SEQ_NUMBER")
        InitializeProperty("BILLTYPE", 0, "MBILLTYPE")
        ' BILLSUBTYPE starts as an empty String, matching its String accessor, while the numeric
        ' bill codes around it start at 0.
        InitializeProperty("BILLSUBTYPE", "", "MBILLSUBTYPE")
        InitializeProperty("TAXDETAILREASON", 0, "MTAXDETAILREASON")
        InitializeProperty("ADJUSTMENTREASON", 0, "MADJUSTMENTREASON")
        InitializeProperty("taxSetId", 0, "mtaxSetId")
        InitializeProperty("propertyId", 0, "mpropertyId")
        InitializeProperty("amount", 0, "mamount")
        InitializeProperty("AMOUNT_PAID", 0, "MAMOUNT_PAID")
        InitializeProperty("BALANCE_DUE", 0, "MBALANCE_DUE")
        ' TAXSALE_FLAG and HOME_INDICATOR are text flags that start empty. Their String setters
        ' compare text, so whether a case-only difference counts as a change follows the project's
        ' Option Compare setting.
        InitializeProperty("TAXSALE_FLAG", "", "MTAXSALE_FLAG")
        InitializeProperty("HOME_INDICATOR", "", "MHOME_INDICATOR")
        InitializeProperty("override", 0, "moverride")
        InitializeProperty("billedStatus", 0, "mbilledStatus")
        InitializeProperty("deferCharge", 0, "mdeferCharge")
        InitializeProperty("DISCOUNT100", 0, "MDISCOUNT100")
        InitializeProperty("DISCOUNT50", 0, "MDISCOUNT50")
        InitializeProperty("LegacyMVP", "M", "MLEGACYMVP")
        ' InterestCode starts as the String "1", not the number 1, so its accessor returns "1" and
        ' a later assignment of "01" counts as a change under the text comparison.
        InitializeProperty("InterestCode", "1", "mInterest_Code")
        ' The bill's other values have no column in T_TaxDetail: they are kept, not saved.
        InitializeProperty("taxDetailType", 0)
        InitializeProperty("spaDetailType", 0)
        InitializeProperty("spaValue", 0)
        InitializeProperty("spaId", 0)
        InitializeProperty("fee", 0)
        InitializeProperty("penalty", 0)
        InitializeProperty("fee2", 0)
        InitializeProperty("fee3", 0)
        InitializeProperty("basis", 0)
        InitializeProperty("overrideamount", 0)
        InitializeProperty("originalPrinciple", 0)
        InitializeProperty("balanceOfPrinciple", 0)
        InitializeProperty("installmentAmount", 0)
        InitializeProperty("deferChargeReason", 0)
        InitializeProperty("district", 0)
        InitializeProperty("schoolDistrict", 0)
        InitializeProperty("months", 0)
        InitializeProperty("assessedLand", 0)
        InitializeProperty("assessedBldg", 0)
        InitializeProperty("exemptLand", 0)
        InitializeProperty("exemptBldg", 0)
        InitializeProperty("taxDiscount", 0)
        InitializeProperty("taxFlat", 0)
        InitializeProperty("taxPen1", 0)
        InitializeProperty("taxPen2", 0)
        InitializeProperty("billCommCd", 0)
        InitializeProperty("tifDistrictId", 0)
        InitializeProperty("eRADistrictId", 0)
        ' masterPageNumber and Comment start empty and PaymentDate at dtNow; every other key in
        ' this group without a field name starts at 0.
        InitializeProperty("masterPageNumber", "")
        InitializeProperty("Comment", "")
        InitializeProperty("PaymentDate", dtNow)

    End Sub

    ''' <summary>
    ''' Exposes the LegacyMVP key as a Char. Because the stored default is the String "M", the
    ''' getter relies on Option Strict Off to convert it, returning its first character 'M'.
    ''' </summary>
    Public Property LegacyMVP() As Char
        Get
            LegacyMVP = mColProperties.Item("LegacyMVP")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Char)

            ' The late-bound <> compares the stored value with the Char. On a fresh object,
            ' assigning 'M' finds it equal to the stored "M", so nothing is written and HasChanged
            ' is left as it was, while assigning 'X' is stored and raises the flag.
            If mColProperties.Item("LegacyMVP") <> Value Then

                ' HasChanged is only ever set to True in this class; nothing here clears it, so
                ' once any setter sees a new value the object stays marked.
                HasChanged = True
                mColProperties.Item("LegacyMVP") = Value

            End If

        End Set

    End Property

    ''' <summary>
    ''' The Obsolete attribute, with its second argument True, turns every call to getInfoById into
    ''' a compile-time error, and the body is empty.
    ''' </summary>
    <Obsolete("All The Code In This Method Is Commented Out!", True)> Public Function getInfoById(ByVal itaxDetailId As Integer, ByVal iTaxDistrict As Integer, ByVal iBillType As Integer, ByVal iTaxYear As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Fills dttable with the tax details of one property as of dtEffDate. It returns True whenever
    ''' both calls succeed, even if the table comes back empty, so a caller that needs rows has to
    ''' check the row count itself.
    ''' </summary>
    Public Function getInfo(ByVal mPropertyId As String, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' From here on, any runtime error, including a failed CInt below, jumps to hError instead
        ' of escaping to the caller.
        On Error GoTo hError

        Dim lResult As Boolean
        ' Both early exits return this False, since Exit Function returns whatever the function
        ' name holds.
        getInfo = False

        ' The shared goTranConnect context is set before every query in this class. If that fails,
        ' the query is skipped, and the same lErrNo and sErrDescr variables already handed to
        ' setContext are what the caller sees.
        lResult = goTranConnect.setContext(False, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' mPropertyId is a String converted with CInt: "1024" gives 1024, "12.5" gives 12 and
        ' "13.5" gives 14 by banker's rounding, and text such as "abc" raises an error that goes
        ' to hError.
        lResult = goTranConnect.tran.getTaxDetailByPropertyId(CInt(mPropertyId), dtEffDate, dttable, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' Return True leaves before the hError label; without it a successful call would fall into
        ' validateError and return False.
        Return True
hError:
        ' hError is reached only through On Error. The error state and the method name go to
        ' validateError, and the function then reports failure.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Return False
    End Function

    ''' <summary>
    ''' Fills dtTable with the tax details tied to one payment id and property as of dtEffDate. Like
    ''' getInfo, a successful query returns True whatever the row count.
    ''' </summary>
    Public Function getAllInfoForPaymentId(ByVal mPaymentId As Integer, ByVal mPropertyId As Integer, ByVal dtEffDate As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError
        Dim lResult As Boolean
        Dim dtTimeValue As Date
        Dim oCommand As OracleCommand
        getAllInfoForPaymentId = False
        Dim QUERY As String

        lResult = goTranConnect.setContext(False, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' The callee takes dtTable before dtEffDate, the reverse of this method's parameter order,
        ' so the arguments are placed by position to match it.
        lResult = goTranConnect.tran.getTaxDetailsForPaymetnId(mPaymentId, mPropertyId, dtTable, dtEffDate, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        If dtTable.Rows.Count > 0 Then
        End If
        ' Success returns here, so the hError block below runs only after a runtime error.
        Return True
hError:
        ' After validateError, the function reaches End Function and returns the False assigned at
        ' its start.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Fills dttable from getDelinquentProperties using property type, bill type string, billed
    ''' status, days to delinquency and dtEffDate. Unlike getInfo, it returns True only when at
    ''' least one row comes back.
    ''' </summary>
    Public Function getDelinquentBills(ByVal iPropertyType As Integer, ByVal sBillType As String, ByVal iBilledStatus As Integer, ByVal iDaysToDelinquency As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError

        Dim lResult As Boolean
        getDelinquentBills = False

        lResult = goTranConnect.setContext(False, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' sBillType is passed as a String here, whereas getBillInfo passes its bill type as an
        ' Integer.
        lResult = goTranConnect.tran.getDelinquentProperties(iPropertyType, sBillType, iBilledStatus, iDaysToDelinquency, dtEffDate, dttable, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' A query that succeeds with 0 rows falls to Exit Function with getDelinquentBills still
        ' False and no error set by this method. A False result alone therefore does not tell an
        ' empty result from a failure.
        If dttable.Rows.Count > 0 Then
            Return True
        End If
        ' Exit Function keeps the zero-row path out of hError; removing it would send an empty but
        ' successful result through validateError.
        Exit Function

hError:
        ' Once validateError returns, control runs off the end, and the earlier False stands as
        ' the result.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getDelinquentBills", msOBJECTNAME)

    End Function


    ''' <summary>
    ''' Fills dttable with the bill rows for one property, bill type and tax year as of dtEffDate,
    ''' and counts success only when rows are found.
    ''' </summary>
    Public Function getBillInfo(ByVal iPropertyId As Integer, ByVal iBillType As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError

        Dim lResult As Boolean
        getBillInfo = False

        lResult = goTranConnect.setContext(False, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        lResult = goTranConnect.tran.getBillInfo(iPropertyId, iBillType, iTaxYear, dtEffDate, dttable, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' For example, 2 rows give True. With 0 rows the function leaves at Exit Function below
        ' with False, even though setContext and the query both succeeded.
        If dttable.Rows.Count > 0 Then
            Return True
        End If
        ' This exit is what keeps the empty-table case from running the error handler.
        Exit Function
hError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getBillInfo", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Fills dttable with adjustment rows for a property, iEffTaxYear and dtEffDate; an empty table
    ''' still counts as success here.
    ''' </summary>
    Public Function getAllBillingAdjustments(ByVal iPropertyid As Integer, ByVal iEffTaxYear As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError

        Dim lResult As Boolean

        getAllBillingAdjustments = False

        lResult = goTranConnect.setContext(False, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If

        lResult = goTranConnect.tran.getAdjustments(iPropertyid, iEffTaxYear, dtEffDate, dttable, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' Return True is reached whatever dttable holds, unlike in getDelinquentBills and
        ' getBillInfo.
        Return True
hError:
        ' A runtime error ends here after validateError, with the function still holding False.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getAllBillingAdjustments", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Fills dttable with change rows for one tax detail id. It takes no effective date, and any
    ''' successful query, even one returning no rows, yields True.
    ''' </summary>
    Public Function getAlltDChangesForHistoryTab(ByVal iTaxDetailId As Integer, ByRef dttable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError

        Dim lResult As Boolean

        getAlltDChangesForHistoryTab = False

        lResult = goTranConnect.setContext(False, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        lResult = goTranConnect.tran.getAlltDChangesforHistoryTab(iTaxDetailId, dttable, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        Return True
hError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getAlltDChangesForHistoryTab", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Fills dttable with report rows for a bill type, tax year, effective tax year and ward string
    ''' as of dtEffDate, returning True only when at least one row comes back.
    ''' </summary>
    Public Function getAllRPFYBillsForTaxBillSummaryRpt(ByVal iBillType As Integer, ByVal iTaxYear As Integer, ByVal iEffTaxYear As Integer, ByVal dtEffDate As Date, ByVal sWARD As String, ByRef dttable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo hError

        Dim lResult As Boolean

        getAllRPFYBillsForTaxBillSummaryRpt = False

        lResult = goTranConnect.setContext(False, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' The callee takes dtEffDate before iTaxYear and iEffTaxYear, unlike this method's order.
        ' Since both years are Integer, swapping them would compile and quietly change the query.
        lResult = goTranConnect.tran.getRPFYBillsTaxSummaryRpt(iBillType, dtEffDate, iTaxYear, iEffTaxYear, sWARD, dttable, lErrNo, sErrDescr)
        If Not lResult Then
            Exit Function
        End If
        ' Zero rows fall through to Exit Function with False, keeping the empty case out of
        ' hError.
        If dttable.Rows.Count > 0 Then
            Return True
        End If
        Exit Function
hError:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getAllRPFYBillsForTaxBillSummaryRpt", msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Reads and writes the key "id". Its setter stores every assignment without comparing and
    ''' without raising HasChanged, so changing only the id never marks the object changed.
    ''' </summary>
    Public Property taxDetailId() As Integer
        Get
            taxDetailId = mColProperties.Item("id")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property
    ''' <summary>
    ''' taxDetailType is one of the keys registered without a field name. Its setter follows the
    ''' compare-then-write pattern, storing a value and raising HasChanged only when it differs from
    ''' the stored one.
    ''' </summary>
    Public Property taxDetailType() As Integer
        Get
            taxDetailType = mColProperties.Item("taxDetailType")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            ' For example, with 0 stored, assigning 0 does nothing, while assigning 3 stores 3 and
            ' raises HasChanged.
            If mColProperties.Item("taxDetailType") <> Value Then
                HasChanged = True
                mColProperties.Item("taxDetailType") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' taxSetId is registered with field name mtaxSetId and starts at 0.
    ''' </summary>
    Public Property taxSetId() As Integer
        Get
            taxSetId = mColProperties.Item("taxSetId")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("taxSetId") <> Value Then
                HasChanged = True
                mColProperties.Item("taxSetId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' propertyId is registered with field name mpropertyId. It is held on the object only, since
    ''' the query methods above take their property id as a parameter rather than reading this
    ''' value.
    ''' </summary>
    Public Property propertyId() As Integer
        Get
            propertyId = mColProperties.Item("propertyId")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("propertyId") <> Value Then
                HasChanged = True
                mColProperties.Item("propertyId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' tifDistrictId and eRADistrictId are Integer keys without field names that start at 0. Each
    ''' setter compares before writing, so re-assigning the current id leaves HasChanged alone.
    ''' </summary>
    Public Property tifDistrictId() As Integer
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            tifDistrictId = mColProperties.Item("tifDistrictId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("tifDistrictId") <> Value Then
                HasChanged = True
                mColProperties.Item("tifDistrictId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as tifDistrictId, under the key eRADistrictId, spelled with the lower-case e
    ''' used in the constructor.
    ''' </summary>
    Public Property eRADistrictId() As Integer
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            eRADistrictId = mColProperties.Item("eRADistrictId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("eRADistrictId") <> Value Then
                HasChanged = True
                mColProperties.Item("eRADistrictId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' spaDetailType, spaValue and spaId are three separate Integer keys without field names;
    ''' nothing in this class sets one from another.
    ''' </summary>
    Public Property spaDetailType() As Integer
        Get
            spaDetailType = mColProperties.Item("spaDetailType")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("spaDetailType") <> Value Then
                HasChanged = True
                mColProperties.Item("spaDetailType") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' spaValue is typed Integer, unlike the Decimal amounts. A caller compiled with Option Strict
    ''' Off that passes 2.5 would hand the setter 2, by banker's rounding.
    ''' </summary>
    Public Property spaValue() As Integer
        Get
            spaValue = mColProperties.Item("spaValue")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("spaValue") <> Value Then
                HasChanged = True
                mColProperties.Item("spaValue") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' spaId starts at 0 and, like the other keys in its group, gets no field name.
    ''' </summary>
    Public Property spaId() As Integer
        Get
            spaId = mColProperties.Item("spaId")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("spaId") <> Value Then
                HasChanged = True
                mColProperties.Item("spaId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' amount is registered with field name mamount. The stored default is the Integer 0 while the
    ''' setter receives a Decimal, and the late-bound &lt;&gt; compares them numerically, so 0 is
    ''' seen as unchanged while 125.50 is stored and raises HasChanged.
    ''' </summary>
    Public Property amount() As Decimal
        Get
            amount = mColProperties.Item("amount")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("amount") <> Value Then
                HasChanged = True
                mColProperties.Item("amount") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' fee, penalty, fee2 and fee3 are independent Decimal keys without field names that start at
    ''' 0; nothing in this class adds them together or into amount.
    ''' </summary>
    Public Property fee() As Decimal
        Get
            fee = mColProperties.Item("fee")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("fee") <> Value Then
                HasChanged = True
                mColProperties.Item("fee") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' penalty uses the same compare-then-write setter, and its getter converts whatever is stored
    ''' to Decimal.
    ''' </summary>
    Public Property penalty() As Decimal
        Get
            penalty = mColProperties.Item("penalty")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("penalty") <> Value Then
                HasChanged = True
                mColProperties.Item("penalty") = Value
            End If
        End Set
    End Property
    Public Property fee2() As Decimal
        Get
            fee2 = mColProperties.Item("fee2")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("fee2") <> Value Then
                HasChanged = True
                mColProperties.Item("fee2") = Value
            End If
        End Set
    End Property
    Public Property fee3() As Decimal
        Get
            fee3 = mColProperties.Item("fee3")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("fee3") <> Value Then
                HasChanged = True
                mColProperties.Item("fee3") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' basis is a Decimal key without a field name; nothing here derives it from the assessed or
    ''' exempt values.
    ''' </summary>
    Public Property basis() As Decimal
        Get
            basis = mColProperties.Item("basis")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("basis") <> Value Then
                HasChanged = True
                mColProperties.Item("basis") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' override is an Integer key registered with field name moverride, while overrideamount below
    ''' has no field name. The two setters are independent, and neither touches the other.
    ''' </summary>
    Public Property override() As Integer
        Get
            override = mColProperties.Item("override")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("override") <> Value Then
                HasChanged = True
                mColProperties.Item("override") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' On a new object, assigning 0 to overrideamount is seen as no change, because the stored
    ''' Integer 0 compares equal to the Decimal 0.
    ''' </summary>
    Public Property overrideamount() As Decimal
        Get
            overrideamount = mColProperties.Item("overrideamount")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("overrideamount") <> Value Then
                HasChanged = True
                mColProperties.Item("overrideamount") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' originalPrinciple, balanceOfPrinciple and installmentAmount are Decimal keys without field
    ''' names, stored as given; no setter here recomputes one of them from another or from
    ''' AMOUNT_PAID.
    ''' </summary>
    Public Property originalPrinciple() As Decimal
        Get
            originalPrinciple = mColProperties.Item("originalPrinciple")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("originalPrinciple") <> Value Then
                HasChanged = True
                mColProperties.Item("originalPrinciple") = Value
            End If
        End Set
    End Property
    Public Property balanceOfPrinciple() As Decimal
        Get
            balanceOfPrinciple = mColProperties.Item("balanceOfPrinciple")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("balanceOfPrinciple") <> Value Then
                HasChanged = True
                mColProperties.Item("balanceOfPrinciple") = Value
            End If
        End Set
    End Property
    Public Property installmentAmount() As Decimal
        Get
            installmentAmount = mColProperties.Item("installmentAmount")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("installmentAmount") <> Value Then
                HasChanged = True
                mColProperties.Item("installmentAmount") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' billedStatus is registered with field name mbilledStatus; getDelinquentBills takes its own
    ''' iBilledStatus parameter and does not read this value.
    ''' </summary>
    Public Property billedStatus() As Integer
        Get
            billedStatus = mColProperties.Item("billedStatus")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("billedStatus") <> Value Then
                HasChanged = True
                mColProperties.Item("billedStatus") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' masterPageNumber is a String key that starts empty. A number-looking value such as "0012"
    ''' stays text, so "12" assigned later counts as a change.
    ''' </summary>
    Public Property masterPageNumber() As String
        Get
            masterPageNumber = mColProperties.Item("masterPageNumber")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As String)

            If mColProperties.Item("masterPageNumber") <> Value Then
                HasChanged = True
                mColProperties.Item("masterPageNumber") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' deferCharge is registered with field name mdeferCharge, but deferChargeReason below is not,
    ''' though both are Integer keys set independently.
    ''' </summary>
    Public Property deferCharge() As Integer
        Get
            deferCharge = mColProperties.Item("deferCharge")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("deferCharge") <> Value Then
                HasChanged = True
                mColProperties.Item("deferCharge") = Value
            End If
        End Set
    End Property
    Public Property deferChargeReason() As Integer
        Get
            deferChargeReason = mColProperties.Item("deferChargeReason")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("deferChargeReason") <> Value Then
                HasChanged = True
                mColProperties.Item("deferChargeReason") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' taxYear is registered with field name mtaxYear; getBillInfo and
    ''' getAllRPFYBillsForTaxBillSummaryRpt take their tax year as a parameter and do not read it.
    ''' </summary>
    Public Property taxYear() As Integer
        Get
            taxYear = mColProperties.Item("taxYear")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("taxYear") <> Value Then
                HasChanged = True
                mColProperties.Item("taxYear") = Value
            End If
        End Set
    End Property
    Public Property taxBillNo() As Integer
        Get
            taxBillNo = mColProperties.Item("taxBillNo")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("taxBillNo") <> Value Then
                HasChanged = True
                mColProperties.Item("taxBillNo") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' district and schoolDistrict are Integer keys without field names that start at 0, distinct
    ''' from tifDistrictId and eRADistrictId above.
    ''' </summary>
    Public Property district() As Integer
        Get
            district = mColProperties.Item("district")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("district") <> Value Then
                HasChanged = True
                mColProperties.Item("district") = Value
            End If
        End Set
    End Property
    Public Property schoolDistrict() As Integer
        Get
            schoolDistrict = mColProperties.Item("schoolDistrict")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("schoolDistrict") <> Value Then
                HasChanged = True
                mColProperties.Item("schoolDistrict") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' months is an Integer key without a field name that starts at 0; nothing here ties it to
    ''' dates such as NEXT_INT_DATE.
    ''' </summary>
    Public Property months() As Integer
        Get
            months = mColProperties.Item("months")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("months") <> Value Then
                HasChanged = True
                mColProperties.Item("months") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' assessedLand, assessedBldg, exemptLand and exemptBldg are four Decimal keys without field
    ''' names; none is computed from the others in this class.
    ''' </summary>
    Public Property assessedLand() As Decimal
        Get
            assessedLand = mColProperties.Item("assessedLand")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("assessedLand") <> Value Then
                HasChanged = True
                mColProperties.Item("assessedLand") = Value
            End If
        End Set
    End Property
    Public Property assessedBldg() As Decimal
        Get
            assessedBldg = mColProperties.Item("assessedBldg")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("assessedBldg") <> Value Then
                HasChanged = True
                mColProperties.Item("assessedBldg") = Value
            End If
        End Set
    End Property
    Public Property exemptLand() As Decimal
        Get
            exemptLand = mColProperties.Item("exemptLand")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("exemptLand") <> Value Then
                HasChanged = True
                mColProperties.Item("exemptLand") = Value
            End If
        End Set
    End Property
    Public Property exemptBldg() As Decimal
        Get
            exemptBldg = mColProperties.Item("exemptBldg")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("exemptBldg") <> Value Then
                HasChanged = True
                mColProperties.Item("exemptBldg") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' taxDiscount has no field name, unlike DISCOUNT100 and Discount50 below, which carry field
    ''' names MDISCOUNT100 and MDISCOUNT50.
    ''' </summary>
    Public Property taxDiscount() As Decimal
        Get
            taxDiscount = mColProperties.Item("taxDiscount")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("taxDiscount") <> Value Then
                HasChanged = True
                mColProperties.Item("taxDiscount") = Value
            End If
        End Set
    End Property
    Public Property taxFlat() As Decimal
        Get
            taxFlat = mColProperties.Item("taxFlat")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("taxFlat") <> Value Then
                HasChanged = True
                mColProperties.Item("taxFlat") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' taxPen1 and taxPen2 are separate Decimal keys without field names, independent of the
    ''' penalty key above.
    ''' </summary>
    Public Property taxPen1() As Decimal
        Get
            taxPen1 = mColProperties.Item("taxPen1")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("taxPen1") <> Value Then
                HasChanged = True
                mColProperties.Item("taxPen1") = Value
            End If
        End Set
    End Property
    Public Property taxPen2() As Decimal
        Get
            taxPen2 = mColProperties.Item("taxPen2")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("taxPen2") <> Value Then
                HasChanged = True
                mColProperties.Item("taxPen2") = Value
            End If
        End Set
    End Property
    Public Property billCommCd() As Integer
        Get
            billCommCd = mColProperties.Item("billCommCd")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("billCommCd") <> Value Then
                HasChanged = True
                mColProperties.Item("billCommCd") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Comment is a String key without a field name that starts empty. Like the other String
    ''' setters, its setter stores a value only when the late-bound text comparison finds it
    ''' different.
    ''' </summary>
    Public Property Comment() As String
        Get
            Comment = mColProperties.Item("Comment")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("Comment") <> Value Then
                HasChanged = True
                mColProperties.Item("Comment") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PaymentDate starts at dtNow and has no field name. Setting the same Date again, to the tick,
    ''' is not a change, while any later time on the same day is.
    ''' </summary>
    Public Property PaymentDate() As Date
        Get
            PaymentDate = mColProperties.Item("PaymentDate")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("PaymentDate") <> Value Then
                HasChanged = True
                mColProperties.Item("PaymentDate") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ORIGINALBILLDATE stores every assignment directly, with no comparison and without raising
    ''' HasChanged, unlike BILLDATE below.
    ''' </summary>
    Public Property ORIGINALBILLDATE() As Date
        Get
            ORIGINALBILLDATE = mColProperties.Item("ORIGINALBILLDATE")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Date)

            mColProperties.Item("ORIGINALBILLDATE") = Value
        End Set
    End Property

    ''' <summary>
    ''' For example, if BILLDATE was left at its dtNow start value, assigning that same value leaves
    ''' HasChanged as it was, while assigning a date one day later stores it and raises the flag.
    ''' </summary>
    Public Property BILLDATE() As Date
        Get
            BILLDATE = mColProperties.Item("BILLDATE")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("BILLDATE") <> Value Then
                HasChanged = True
                mColProperties.Item("BILLDATE") = Value
            End If
        End Set
    End Property

    Public Property NEXT_INT_DATE() As Date
        Get
            NEXT_INT_DATE = mColProperties.Item("NEXT_INT_DATE")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Date)

            If mColProperties.Item("NEXT_INT_DATE") <> Value Then
                HasChanged = True
                mColProperties.Item("NEXT_INT_DATE") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' BILL_SEQ_NUMBER is registered with field name MBILL_SEQ_NUMBER; this class never increments
    ''' it, so each value comes from the caller.
    ''' </summary>
    Public Property BILL_SEQ_NUMBER() As Integer
        Get
            BILL_SEQ_NUMBER = mColProperties.Item("BILL_SEQ_NUMBER")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("BILL_SEQ_NUMBER") <> Value Then
                HasChanged = True
                mColProperties.Item("BILL_SEQ_NUMBER") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' BILLTYPE is an Integer here while BILLSUBTYPE below is a String; they start at 0 and at an
    ''' empty string respectively.
    ''' </summary>
    Public Property BILLTYPE() As Integer
        Get
            BILLTYPE = mColProperties.Item("BILLTYPE")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("BILLTYPE") <> Value Then
                HasChanged = True
                mColProperties.Item("BILLTYPE") = Value
            End If
        End Set
    End Property

    Public Property BILLSUBTYPE() As String
        Get
            BILLSUBTYPE = mColProperties.Item("BILLSUBTYPE")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As String)

            If mColProperties.Item("BILLSUBTYPE") <> Value Then
                HasChanged = True
                mColProperties.Item("BILLSUBTYPE") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' TAXDETAILREASON and ADJUSTMENTREASON are separate Integer codes, each with its own field
    ''' name, and setting one does not affect the other.
    ''' </summary>
    Public Property TAXDETAILREASON() As Integer
        Get
            TAXDETAILREASON = mColProperties.Item("TAXDETAILREASON")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("TAXDETAILREASON") <> Value Then
                HasChanged = True
                mColProperties.Item("TAXDETAILREASON") = Value
            End If
        End Set
    End Property
    Public Property ADJUSTMENTREASON() As Integer
        Get
            ADJUSTMENTREASON = mColProperties.Item("ADJUSTMENTREASON")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Integer)

            If mColProperties.Item("ADJUSTMENTREASON") <> Value Then
                HasChanged = True
                mColProperties.Item("ADJUSTMENTREASON") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' AMOUNT_PAID and BALANCE_DUE are stored independently. Setting AMOUNT_PAID to 40 on an amount
    ''' of 100 leaves BALANCE_DUE at whatever it held, which is 0 on a new object.
    ''' </summary>
    Public Property AMOUNT_PAID() As Decimal
        Get
            AMOUNT_PAID = mColProperties.Item("AMOUNT_PAID")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)

            If mColProperties.Item("AMOUNT_PAID") <> Value Then
                HasChanged = True
                mColProperties.Item("AMOUNT_PAID") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' BALANCE_DUE is registered with field name MBALANCE_DUE and, within this class, is only ever
    ''' written through this setter.
    ''' </summary>
    Public Property BALANCE_DUE() As Decimal
        Get
            BALANCE_DUE = mColProperties.Item("BALANCE_DUE")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)

            If mColProperties.Item("BALANCE_DUE") <> Value Then
                HasChanged = True
                mColProperties.Item("BALANCE_DUE") = Value
            End If
        End Set
    End Property

    Public Property TAXSALE_FLAG() As String
        Get
            TAXSALE_FLAG = mColProperties.Item("TAXSALE_FLAG")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As String)

            If mColProperties.Item("TAXSALE_FLAG") <> Value Then
                HasChanged = True
                mColProperties.Item("TAXSALE_FLAG") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' HOME_INDICATOR is a String key; assigning the same text twice raises HasChanged at most
    ''' once.
    ''' </summary>
    Public Property HOME_INDICATOR() As String
        Get
            HOME_INDICATOR = mColProperties.Item("HOME_INDICATOR")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As String)

            If mColProperties.Item("HOME_INDICATOR") <> Value Then
                HasChanged = True
                mColProperties.Item("HOME_INDICATOR") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DISCOUNT100 and Discount50 read the keys DISCOUNT100 and DISCOUNT50, matching the
    ''' constructor's spelling; the property name Discount50 differs from its key only in case.
    ''' </summary>
    Public Property DISCOUNT100() As Decimal
        Get
            DISCOUNT100 = mColProperties.Item("DISCOUNT100")
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        End Get
        Set(ByVal Value As Decimal)

            If mColProperties.Item("DISCOUNT100") <> Value Then
                HasChanged = True
                mColProperties.Item("DISCOUNT100") = Value
            End If
        End Set
    End Property

    Public Property Discount50() As Decimal
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Discount50 = mColProperties.Item("DISCOUNT50")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("DISCOUNT50") <> Value Then
                HasChanged = True
                mColProperties.Item("DISCOUNT50") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' InterestCode is a String key with field name mInterest_Code, and its setter raises
    ''' HasChanged before storing, the same order as the other setters.
    ''' </summary>
    Public Property InterestCode() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object Property_Get(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            InterestCode = mColProperties.Item("InterestCode")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("InterestCode") <> Value Then
                HasChanged = True

                mColProperties.Item("InterestCode") = Value
            End If
        End Set
    End Property

End Class

' Loads and holds one overpayment record, keeping every field in the property collection it
' inherits from Base. The constructor registers each field with a default value and a member name.
' Most setters compare the new value with the stored one and raise HasChanged only on a real
' difference. Each lookup method first sets the context on goTranConnect and then asks its tran
' object for a DataTable. Four of them unpack the first returned row into this instance, while
' getOverPaymentforBill only fills the table. Runtime errors jump to a handler that passes them to
' validateError, which can resume the failing statement.
Imports Norrenia.MVPTax.MD.CS
Public Class OverPayment
    Inherits Base

    ' Class constructor
    Public Sub New()
        MyBase.New()
        ' This name is passed to validateError by every error handler below, so the errors it
        ' reports identify this object.
        msOBJECTNAME = "OverPayment"
        msEffectiveDating = "Date"
        ' Each call gives the collection key, the starting value and a member name. Numeric fields
        ' start at 0, text fields at a single space, and interestDate at dtNow.
        Call InitializeProperty("id", 0, "mOverPaymentId")
        Call InitializeProperty("taxyear", 0, "mtaxyear")
        Call InitializeProperty("propertyid", 0, "mpropertyid")
        Call InitializeProperty("remittanceid", 0, "mremittanceid")
        Call InitializeProperty("amount", 0, "mamount")
        ' A single space rather than an empty string is the default, so a fresh object compares
        ' unequal to "" in the string setters.
        Call InitializeProperty("propertynumber", " ", "mpropertynumber")
        Call InitializeProperty("opsource", " ", "mopsource")
        Call InitializeProperty("opstatus", " ", "mopstatus")
        Call InitializeProperty("opstatusdetail", 0, "mopstatusdetail")
        Call InitializeProperty("paymentid", 0, "mpaymentid")
        Call InitializeProperty("overpaymentref", 0, "moverpaymentref")
        Call InitializeProperty("stateamount", 0, "mstateamount")
        Call InitializeProperty("reason", " ", "mreason")
        Call InitializeProperty("interestDate", dtNow, "mInterestDate")
        Call InitializeProperty("RefundInterest", " ", "mRefundInterest")
    End Sub

    ''' <summary>
    ''' This is a typed shared entry point that casts obj to BASE and hands the same row, array and
    ''' index to the base Unpack. Callers can pass an OverPayment by reference and get the base
    ''' result and error outputs back.
    ''' </summary>
    Public Overloads Shared Function Unpack(ByRef obj As OverPayment, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Return CType(obj, BASE).Unpack(obj, sData, dtRow, iIndex, lErrNo, sErrDescr)
    End Function

    ' Properties

    Public Property OverPaymentId() As Integer
        Get
            Return mColProperties("Id")
        End Get
        Set(ByVal Value As Integer)
            ' The key is written directly without touching HasChanged, so assigning an id alone
            ' does not mark the object as changed.
            mColProperties("Id") = Value
        End Set
    End Property

    Public Property PaymentId() As Integer
        Get
            Return mColProperties("PaymentId")
        End Get
        Set(ByVal Value As Integer)
            mColProperties("PaymentId") = Value
        End Set
    End Property

    Public Property TaxYear() As Integer
        Get
            Return mColProperties("TaxYear")
        End Get
        Set(ByVal Value As Integer)
            ' The setter writes only when the value differs. With 5 stored, assigning 5 leaves
            ' HasChanged as it was, and assigning 6 sets HasChanged to True and stores 6. Nothing
            ' here ever resets HasChanged to False.
            If mColProperties("TaxYear") <> Value Then
                HasChanged = True
                mColProperties("TaxYear") = Value
            End If
        End Set
    End Property

    Public Property PropertyId() As Integer
        Get
            Return mColProperties("PropertyId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties("PropertyId") <> Value Then
                HasChanged = True
                mColProperties("PropertyId") = Value
            End If
        End Set
    End Property

    Public Property RemittanceId() As Integer
        Get
            Return mColProperties("remittanceid")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties("remittanceid") <> Value Then
                HasChanged = True
                mColProperties("remittanceid") = Value
            End If
        End Set
    End Property

    Public Property Amount() As Decimal
        Get
            Return mColProperties("amount")
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal values are compared exactly, so 10.50 and 10.5 count as equal and do not
            ' mark a change.
            If mColProperties("amount") <> Value Then
                HasChanged = True
                mColProperties("amount") = Value
            End If
        End Set
    End Property

    Public Property PropertyNumber() As String
        Get
            Return mColProperties("propertynumber").ToString()
        End Get
        Set(ByVal Value As String)
            ' The stored value is converted with ToString before comparing, so the comparison is a
            ' string comparison whatever type the collection held.
            If mColProperties("propertynumber").ToString() <> Value Then
                HasChanged = True
                mColProperties("propertynumber") = Value
            End If
        End Set
    End Property

    Public Property OverPaymentSource() As String
        Get
            Return mColProperties("opsource").ToString()
        End Get
        Set(ByVal Value As String)
            If mColProperties("opsource").ToString() <> Value Then
                HasChanged = True
                mColProperties("opsource") = Value
            End If
        End Set
    End Property

    Public Property OverPaymentStatus() As String
        Get
            Return mColProperties("opstatus").ToString()
        End Get
        Set(ByVal Value As String)
            If mColProperties("opstatus").ToString() <> Value Then
                HasChanged = True
                mColProperties("opstatus") = Value
            End If
        End Set
    End Property

    Public Property OverPaymentStatusDetail() As Integer
        Get
            Return mColProperties("opstatusdetail")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties("opstatusdetail") <> Value Then
                HasChanged = True
                mColProperties("opstatusdetail") = Value
            End If
        End Set
    End Property

    Public Property OverPaymentRef() As Integer
        Get
            Return mColProperties("overpaymentref")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties("overpaymentref") <> Value Then
                HasChanged = True
                mColProperties("overpaymentref") = Value
            End If
        End Set
    End Property


    Public Property StateAmount() As Decimal
        Get
            Return mColProperties("stateamount")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties("stateamount") <> Value Then
                HasChanged = True
                mColProperties("stateamount") = Value
            End If
        End Set
    End Property

    Public Property Reason() As String
        Get
            Return mColProperties("reason").ToString()
        End Get
        Set(ByVal Value As String)
            If mColProperties("reason").ToString() <> Value Then
                HasChanged = True
                mColProperties("reason") = Value
            End If
        End Set
    End Property

    Public Property InterestDate() As Date
        Get
            Return mColProperties("interestDate")
        End Get
        Set(ByVal Value As Date)
            ' Dates are compared down to the time of day, so the same day with a different time
            ' counts as a change.
            If mColProperties("interestDate") <> Value Then
                HasChanged = True
                mColProperties("interestDate") = Value
            End If
        End Set
    End Property

    Public Property RefundInterest() As String
        Get
            Return mColProperties("refundInterest").ToString()
        End Get
        Set(ByVal Value As String)
            If mColProperties("refundInterest").ToString() <> Value Then
                HasChanged = True
                mColProperties("refundInterest") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The result is True only when the context is set, the tran lookup succeeds, at least one row
    ''' comes back and that first row unpacks. With zero rows the function returns False, even
    ''' though dtTable holds the empty result.
    ''' </summary>
    Public Function getAllOverPaymentByPropId(ByVal PropertyId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrHandler

        Dim ords(,) As String
        getAllOverPaymentByPropId = False

        ' setContext(False, ...) must succeed before the tran object is used. On failure the
        ' function exits with False and leaves its error details in lErrNo and sErrDescr.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' This lookup receives ords by reference, so it can fill the array that Unpack reads next.
        If Not goTranConnect.tran.getOverPaymentsByPropertyId(PropertyId, ords, dtTable, dtEffDate, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If dtTable.Rows.Count > 0 Then
            ' Only row 0 is copied into this object's properties; the caller reads any further
            ' rows from dtTable.
            If Unpack(Me, ords, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
                getAllOverPaymentByPropId = True
            End If
        End If

        ' The explicit exit keeps a successful run from falling into the error handler below.
        Exit Function
ErrHandler:
        ' When validateError returns True, Resume re-runs the statement that raised the error.
        ' Otherwise the function ends with False, or True if it was already set.
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getAllOverPaymentByPropId", msOBJECTNAME) Then Resume

    End Function

    ''' <summary>
    ''' This works like getAllOverPaymentByPropId but also sends itaxyr to the tran lookup. It
    ''' returns True only if rows come back and the first row unpacks.
    ''' </summary>
    Public Function getOverPaymentsFutureByPropertyId(ByVal PropertyId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, ByVal itaxyr As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrHandler

        Dim ords(,) As String
        getOverPaymentsFutureByPropertyId = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' ords is not passed to this lookup, so Unpack below receives the array as declared here.
        If Not goTranConnect.tran.getOverPaymentsFutureByPropertyId(PropertyId, dtTable, dtEffDate, itaxyr, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If dtTable.Rows.Count > 0 Then
            If Unpack(Me, ords, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
                getOverPaymentsFutureByPropertyId = True
            End If
        End If

        Exit Function
ErrHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getOverPaymentsFutureByPropertyId", msOBJECTNAME) Then Resume

    End Function

    ''' <summary>
    ''' This filters by property and the mTaxYear argument. mTaxYear is a parameter and does not
    ''' come from this object's TaxYear property.
    ''' </summary>
    Public Function getOverPaymentsByPropertyIdTaxYear(ByVal PropertyId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, ByVal mTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrHandler

        Dim ords(,) As String
        getOverPaymentsByPropertyIdTaxYear = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not goTranConnect.tran.getOverPaymentsByPropertyIdTaxYear(PropertyId, dtTable, dtEffDate, mTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' An empty result leaves the object unchanged and the return value False.
        If dtTable.Rows.Count > 0 Then
            If Unpack(Me, ords, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
                getOverPaymentsByPropertyIdTaxYear = True
            End If
        End If

        Exit Function
ErrHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getOverPaymentsByPropertyIdTaxYear", msOBJECTNAME) Then Resume

    End Function

    ''' <summary>
    ''' This keys the lookup on a payment id instead of a property id. The rest of the flow matches
    ''' getAllOverPaymentByPropId, including filling ords for Unpack.
    ''' </summary>
    Public Function getAllOverPaymentByPaymentId(ByVal PaymentId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrHandler

        Dim ords(,) As String
        getAllOverPaymentByPaymentId = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not goTranConnect.tran.getOverPaymentsByPaymentId(PaymentId, ords, dtTable, dtEffDate, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If dtTable.Rows.Count > 0 Then
            If Unpack(Me, ords, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
                getAllOverPaymentByPaymentId = True
            End If
        End If

        Exit Function
ErrHandler:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getAllOverPaymentByPaymentId", msOBJECTNAME) Then Resume

    End Function

    ''' <summary>
    ''' Unlike the other lookups, nothing is unpacked into this object; only dtTable is filled for
    ''' the caller.
    ''' </summary>
    Public Function getOverPaymentforBill(ByVal iPropertyID As Integer, ByVal iBillType As Integer, ByVal iTaxYear As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrHandler

        getOverPaymentforBill = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' The arguments go to the tran call in a different order from this method's own signature,
        ' with dtEffDate before dtTable.
        If Not goTranConnect.tran.getOverPaymentsForBill(iPropertyID, iBillType, iTaxYear, dtEffDate, dtTable, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' True means the lookup ran without failing; it can still be True when dtTable holds no
        ' rows. Returning here also keeps the run from reaching the handler.
        Return True

ErrHandler:
        ' On an unresumed error the function ends with its default False.
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getOverPaymentforBill", msOBJECTNAME) Then Resume

    End Function

End Class

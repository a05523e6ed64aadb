' Refunds holds one refund record whose fields sit in the inherited mColProperties collection
' rather than in fields of its own. The constructor seeds that collection through
' InitializeProperty, and each typed property reads its entry back through a conversion. Every
' setter except RefundId's writes only when the new value differs and then raises HasChanged, so
' the base can tell the record was edited. getRefundsByPropId sets context on the shared
' goTranConnect before asking its tran object to fill a caller-supplied DataTable with the refunds
' for one property as of an effective date.
Imports Norrenia.MVPTax.MD.BR.BasBr
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR.BasTr
Imports System.Math

#Region "Refunds "

Public Class Refunds
    Inherits Base
#Region " Properties    "
    ''' <summary>
    ''' The defaults chosen here are what an unloaded instance reports: numbers start at 0, text
    ''' fields at a single space rather than an empty string, and both dates at the clock time when
    ''' the object was built. The properties below look entries up by the first argument given to
    ''' each InitializeProperty call.
    ''' </summary>
    Public Sub New()
        msOBJECTNAME = "Refunds"
        msEffectiveDating = "Date"
        InitializeProperty("id", 0, "mRefundId")
        InitializeProperty("taxyear", 0, "mtaxyear")
        InitializeProperty("propertyid", 0, "mpropertyid")
        InitializeProperty("overpaymentid", 0, "moverpaymentid")
        InitializeProperty("remittanceid", 0, "mremittanceid")
        InitializeProperty("reference_number", 0, "mreference_number")
        InitializeProperty("amount", 0, "mamount")
        InitializeProperty("amountrequested", 0, "mamountrequested")
        InitializeProperty("interestamount", 0, "minterestamount")
        ' A single space, not "", is the starting text, so assigning "" to a fresh instance counts
        ' as a change and raises HasChanged.
        InitializeProperty("vouchernumber", CStr(" "), "mvouchernumber")
        InitializeProperty("refundchecknumber", CStr(" "), "mrefundchecknumber")
        InitializeProperty("propertynumber", CStr(" "), "mpropertynumber")
        InitializeProperty("refsource", CStr(" "), "mrefsource")
        InitializeProperty("refstatus", CStr(" "), "mrefstatus")
        ' Both dates take DateTime.Now at construction, so two instances built a moment apart
        ' start with different dates.
        InitializeProperty("systemrefunddate", System.DateTime.Now, "msystemrefunddate")
        InitializeProperty("checkissuancedate", System.DateTime.Now, "mcheckissuancedate")
        ' The key here is "TypeOfRefund" while the second name differs; the TypeOfRefund property
        ' reads and writes by this first key.
        InitializeProperty("TypeOfRefund", CStr(" "), "MREFUNDTYPE")
        InitializeProperty("StateInterestAmt", 0, "MSTATEINTERESTAMT")
        InitializeProperty("CheckAmount", 0, "MCHECKAMOUNT")
	End Sub

    ''' <summary>
    ''' Unlike the other properties, the setter below writes without comparing and never sets
    ''' HasChanged, so changing only the id leaves the record's changed state as it was.
    ''' </summary>
    Public Property RefundId() As Integer
        Get
            RefundId = CInt(mColProperties.Item("Id"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Id") = Value
        End Set
    End Property
    Public Property TaxYear() As Integer
        Get
            TaxYear = CInt(mColProperties.Item("TaxYear"))
        End Get
        Set(ByVal Value As Integer)
            ' Compare-then-write keeps HasChanged honest: if TaxYear is already 2020, assigning
            ' 2020 again leaves HasChanged untouched, and only a different year such as 2021 sets
            ' it and stores the value.
            If CInt(mColProperties.Item("TaxYear")) <> Value Then
                HasChanged = True
                mColProperties.Item("TaxYear") = Value
            End If
        End Set
    End Property
    Public Property PropertyId() As Integer
        Get
            PropertyId = CInt(mColProperties.Item("PropertyId"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("PropertyId")) <> Value Then
                HasChanged = True
                mColProperties.Item("PropertyId") = Value
            End If
        End Set
    End Property
    Public Property OverPaymentId() As Integer
        Get
            OverPaymentId = CInt(mColProperties.Item("overpaymentid"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("overpaymentid")) <> Value Then
                HasChanged = True
                mColProperties.Item("overpaymentid") = Value
            End If
        End Set
    End Property
    Public Property RemittanceId() As Integer
        Get
            RemittanceId = CInt(mColProperties.Item("remittanceid"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("remittanceid")) <> Value Then
                HasChanged = True
                mColProperties.Item("remittanceid") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The reference number is kept as an Integer with a default of 0, not as text like the voucher
    ''' and check numbers.
    ''' </summary>
    Public Property ReferenceNumber() As Integer
        Get
            ReferenceNumber = CInt(mColProperties.Item("reference_number"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("reference_number")) <> Value Then
                HasChanged = True
                mColProperties.Item("reference_number") = Value
            End If
        End Set
    End Property
    Public Property Amount() As Decimal
        Get
            ' The getter copies through a local before returning; the result is the same as
            ' converting the entry directly with CDec.
            Dim Amount_Renamed As Decimal
            Amount_Renamed = CDec(mColProperties.Item("amount"))
            Amount = Amount_Renamed
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal comparison is numeric, so with 10.5 stored, assigning 10.50 is seen as equal
            ' and neither HasChanged nor the stored value changes.
            If CDec(mColProperties.Item("amount")) <> Value Then
                HasChanged = True
                mColProperties.Item("amount") = Value
            End If
        End Set
    End Property
    Public Property AmountRequested() As Decimal
        Get
            AmountRequested = CDec(mColProperties.Item("amountrequested"))
        End Get
        Set(ByVal Value As Decimal)
            If CDec(mColProperties.Item("amountrequested")) <> Value Then
                HasChanged = True
                mColProperties.Item("amountrequested") = Value
            End If
        End Set
    End Property
    Public Property InterestAmount() As Decimal
        Get
            Dim interestamount_Renamed As Decimal
            interestamount_Renamed = CDec(mColProperties.Item("interestamount"))
            InterestAmount = interestamount_Renamed
        End Get
        Set(ByVal Value As Decimal)
            If CDec(mColProperties.Item("interestamount")) <> Value Then
                HasChanged = True
                mColProperties.Item("interestamount") = Value
            End If
        End Set
    End Property
    Public Property VoucherNumber() As String
        Get
            VoucherNumber = mColProperties.Item("vouchernumber").ToString
        End Get
        Set(ByVal Value As String)
            ' The stored value goes through ToString before the comparison, so whatever type the
            ' entry holds, the test is a string comparison against the new value.
            If mColProperties.Item("vouchernumber").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("vouchernumber") = Value
            End If
        End Set
    End Property
    Public Property RefundCheckNumber() As String
        Get
            RefundCheckNumber = mColProperties.Item("refundchecknumber").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("refundchecknumber").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("refundchecknumber") = Value
            End If
        End Set
    End Property
    Public Property PropertyNumber() As String
        Get
            PropertyNumber = mColProperties.Item("propertynumber").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("propertynumber").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("propertynumber") = Value
            End If
        End Set
    End Property
    Public Property RefSource() As String
        Get
            RefSource = mColProperties.Item("refsource").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("refsource").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("refsource") = Value
            End If
        End Set
    End Property
    Public Property RefStatus() As String
        Get
            RefStatus = mColProperties.Item("refstatus").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("refstatus").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("refstatus") = Value
            End If
        End Set
    End Property
    Public Property SystemRefundDate() As Date
        Get
            SystemRefundDate = CDate(mColProperties.Item("systemrefunddate"))
        End Get
        Set(ByVal Value As Date)
            ' Date comparison includes the time of day; since the default carries the construction
            ' time, assigning the same calendar date at midnight still counts as a change.
            If CDate(mColProperties.Item("systemrefunddate")) <> Value Then
                HasChanged = True
                mColProperties.Item("systemrefunddate") = Value
            End If
        End Set
    End Property
    Public Property CheckIssuanceDate() As Date
        Get
            CheckIssuanceDate = CDate(mColProperties.Item("checkissuancedate"))
        End Get
        Set(ByVal Value As Date)
            If CDate(mColProperties.Item("checkissuancedate")) <> Value Then
                HasChanged = True
                mColProperties.Item("checkissuancedate") = Value
            End If
        End Set
    End Property
    Public Property TypeOfRefund() As String
        Get
            TypeOfRefund = mColProperties.Item("TypeOfRefund").ToString
        End Get
        Set(ByVal value As String)
            ' The same compare-then-write rule as the other text properties applies, against the
            ' single-space default set in the constructor.
            If mColProperties.Item("TypeOfRefund").ToString <> value Then
                HasChanged = True
                mColProperties.Item("TypeOfRefund") = value
            End If
        End Set

    End Property
    Public Property StateInterestAmt() As Decimal
        Get
            StateInterestAmt = CDec(mColProperties.Item("StateInterestAmt"))
        End Get
        Set(ByVal value As Decimal)
            If CDec(mColProperties.Item("StateInterestAmt")) <> value Then
                HasChanged = True
                mColProperties.Item("StateInterestAmt") = value
            End If
        End Set
    End Property
    Public Property CheckAmount() As Decimal
        Get
            CheckAmount = CDec(mColProperties.Item("CheckAmount"))
        End Get
        Set(ByVal value As Decimal)
            ' CheckAmount is stored separately from Amount and InterestAmount; this class never
            ' derives it from them, so each must be set on its own.
            If CDec(mColProperties.Item("CheckAmount")) <> value Then
                HasChanged = True
                mColProperties.Item("CheckAmount") = value
            End If
        End Set
    End Property
#End Region

#Region " Methods       "

    ''' <summary>
    ''' The effective date is passed straight to the query, so which refunds come back depends on it
    ''' as well as on the property id. Results land in the caller's dtTable, and error details come
    ''' back through lErrNo and sErrDescr as filled by the called methods.
    ''' </summary>
    Public Function getRefundsByPropId(ByVal PropertyId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' arrValues is passed uninitialized to the query and is not read afterwards in this
        ' method.
        Dim arrValues(,) As String
        ' Context must be set on the shared connection before the query runs; if setContext
        ' returns False, control skips to the final Return False without querying.
        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            If goTranConnect.tran.getRefundsByPropertyId(PropertyId, arrValues, dtTable, dtEffDate, lErrNo, sErrDescr) Then
                ' True means at least one row came back; an empty result returns False just like a
                ' failed call, so the Boolean alone does not separate no refunds from an error.
                If dtTable.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If
        ' Reached only when setContext fails, because every path inside the outer If returns.
        Return False
    End Function
#End Region


End Class
#End Region

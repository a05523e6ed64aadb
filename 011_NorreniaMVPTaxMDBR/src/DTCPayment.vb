' Keeps one payment record in the inherited keyed store mColProperties, and reads payment rows or
' the next receipt number through the shared goTranConnect connection. The constructor seeds every
' key with a default. Each property reads its key back and, on write, replaces the entry, raising
' the inherited HasChanged flag when the value really differs. Option Strict Off lets the Object
' values from the store be returned as Integer, Decimal, Date or String and compared through late
' binding. Both lookup functions call setContext first and only reach the tran layer when it
' succeeds.
Option Strict Off

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Public Class DTCPayment
    Inherits Base


    ''' <summary>
    ''' Separate from the keyed property store. It starts as an empty Collection and is only handed
    ''' out or replaced through colDTCPayment, so this class never fills it or raises HasChanged for
    ''' it.
    ''' </summary>
    Private mcolDTCPayment As New Collection

    Public Sub New()

        MyBase.New()

        msOBJECTNAME = "DTCPayment"
        msEffectiveDating = "Date"

        ' Every key must be seeded here. Each getter reads its key with Item, and each setter
        ' reads the old value and removes it, so a missing key would make those calls throw.
        InitializeProperty("id", 0, "mdtcPaymentId")
        InitializeProperty("ReceiptNumber", 0, "mreceiptNumber")
        InitializeProperty("TellerId", 0, "mtellerId")
        ' The default is the date part of dtNow, with the time of day at zero, so a later value on
        ' the same day but with a time attached compares unequal and flags a change.
        InitializeProperty("PaymentDate", dtNow.Date, "mpaymentDate")
        InitializeProperty("PaymentMode", 0, "mpaymentMode")
        InitializeProperty("TotalPaymentAmount", 0, "mtotalPaymentAmount")
        InitializeProperty("CashPayment", 0, "mcashPayment")
        InitializeProperty("CreditCardPayment", 0, "mcreditCardPayment")
        InitializeProperty("CheckPayment", 0, "mcheckPayment")
        InitializeProperty("DTCTransactionId", 0, "mdtcTransactionId")
        InitializeProperty("PayorName", "", "mpayorName")

    End Sub

    Public Property colDTCPayment() As Collection
        Get
            colDTCPayment = mcolDTCPayment
        End Get
        Set(ByVal Value As Collection)
            mcolDTCPayment = Value
        End Set
    End Property

    Public Property DTCPaymentId() As Integer
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            Call mColProperties.Remove("id")
            Call InitializeProperty("id", Value)
        End Set
    End Property

    Public Property ReceiptNumber() As Integer
        Get
            Return mColProperties.Item("ReceiptNumber")
        End Get
        Set(ByVal Value As Integer)
            ' A VB Collection cannot overwrite an item in place, so the entry is removed and
            ' re-added. The comparison must run first, because the old value is gone after Remove.
            ' Storing 12 over 12 leaves HasChanged as it was; storing 13 over 12 sets it.
            If Value <> mColProperties.Item("ReceiptNumber") Then
                HasChanged = True
            End If
            Call mColProperties.Remove("ReceiptNumber")
            Call InitializeProperty("ReceiptNumber", Value)
        End Set
    End Property

    Public Property TellerId() As Integer
        Get
            TellerId = mColProperties.Item("TellerId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TellerId") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("TellerId")
            Call InitializeProperty("TellerId", Value)
        End Set
    End Property

    Public Property PaymentDate() As Date
        Get
            PaymentDate = mColProperties.Item("PaymentDate")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("PaymentDate") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("PaymentDate")
            Call InitializeProperty("PaymentDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' Exposed as PaymentType but stored under the "PaymentMode" key seeded in the constructor, so
    ''' both accessors must keep using that key.
    ''' </summary>
    Public Property PaymentType() As Integer
        Get
            PaymentType = mColProperties.Item("PaymentMode")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PaymentMode") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("PaymentMode")
            Call InitializeProperty("PaymentMode", Value)
        End Set
    End Property

    Public Property TotalPaymentAmount() As Decimal
        Get
            TotalPaymentAmount = mColProperties.Item("TotalPaymentAmount")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("TotalPaymentAmount") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("TotalPaymentAmount")
            Call InitializeProperty("TotalPaymentAmount", Value)
        End Set
    End Property

    Public Property CashPayment() As Decimal
        Get
            CashPayment = mColProperties.Item("CashPayment")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("CashPayment") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("CashPayment")
            Call InitializeProperty("CashPayment", Value)
        End Set
    End Property
    Public Property CreditCardPayment() As Decimal
        Get
            CreditCardPayment = mColProperties.Item("CreditCardPayment")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("CreditCardPayment") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("CreditCardPayment")
            Call InitializeProperty("CreditCardPayment", Value)
        End Set
    End Property
    Public Property CheckPayment() As Decimal
        Get
            CheckPayment = mColProperties.Item("CheckPayment")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("CheckPayment") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("CheckPayment")
            Call InitializeProperty("CheckPayment", Value)
        End Set
    End Property
    Public Property DTCTransactionId() As Integer
        Get
            DTCTransactionId = mColProperties.Item("DTCTransactionId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("DTCTransactionId") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCTransactionId")
            Call InitializeProperty("DTCTransactionId", Value)
        End Set
    End Property

    Public Property PayorName() As String
        Get
            PayorName = mColProperties.Item("PayorName")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("PayorName") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("PayorName")
            Call InitializeProperty("PayorName", Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when setContext succeeds, the tran query reports success and the
    ''' sTableName table in mDataSet has at least one row; lErrNo and sErrDescr pass ByRef straight
    ''' into that query. A failed context and a successful query that fills an empty table both give
    ''' False, so False alone does not tell the cases apart.
    ''' </summary>
    Public Function getInfoByPropertyNumber(ByVal sPropertyNumber As String, _
                                              ByRef mDataSet As DataSet, _
                                              ByVal sTableName As String, _
                                              Optional ByRef lErrNo As Integer = 0, _
                                              Optional ByRef sErrDescr As String = "") As Boolean

        Dim dtEffectiveDate As Date
        getInfoByPropertyNumber = False

        Try
            With goTranConnect
                If .setContext() Then
                    ' The query's effective date is the current timestamp from goOSInfo, not this
                    ' object's PaymentDate.
                    dtEffectiveDate = goOSInfo.getCurrentTimeStamp()
                    If goTranConnect.tran.getDTCPaymentInfoByPropertyNumber(sPropertyNumber, dtEffectiveDate, sTableName, mDataSet, lErrNo, sErrDescr) Then
                        ' DataTableCollection.Item returns Nothing for an unknown name, so if no
                        ' table is named sTableName, this line throws. The Catch hands that to
                        ' ErrHandle, and the result stays False because True is only assigned
                        ' after the count check.
                        If mDataSet.Tables.Item(sTableName).Rows.Count > 0 Then
                            getInfoByPropertyNumber = True
                        End If
                    End If
                End If
            End With
        Catch exc As Exception
            Call ErrHandle(exc)
        End Try
    End Function

    ''' <summary>
    ''' Reserves the next receipt number by reading the last stored number, adding one and writing
    ''' it back, and returns it only when both tran calls succeed. For a stored 1041, the result is
    ''' 1042 and 1042 is stored. A failed step, or an exception handed to ErrHandle, gives 0, so
    ''' callers must treat 0 as no number.
    ''' </summary>
    Public Function getReceiptNumber() As Integer

        Dim mReceiptNumber As Integer
        getReceiptNumber = 0
        Try

            With goTranConnect
                If .setContext() Then
                    If .tran.getDTCPaymentReceiptNumber(mReceiptNumber) Then
                        'Give receipt # to the next payment.
                        mReceiptNumber = mReceiptNumber + 1
                        'Store the last receipt #.

                        If .tran.IncrementDTCPaymentReceiptNumber(mReceiptNumber) Then
                            getReceiptNumber = mReceiptNumber
                        End If
                    End If
                End If
            End With
        Catch exc As Exception
            Call ErrHandle(exc)
        End Try
    End Function

End Class

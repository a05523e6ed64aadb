' Holds one payment-detail record as named entries in the inherited mColProperties collection. The
' constructor pairs each entry with a database-side name, and lookups go through the transaction
' layer reached via goTranConnect. Every lookup first calls setContext and stops with False if
' that fails; otherwise it fills the caller's DataTable by reference. The typed properties read
' and write the shared collection, and each setter except the id one raises HasChanged only when
' the new value differs. UnpackMe copies one DataRow into the collection through mColDBNames and
' then marks the object loaded and unchanged, so later setter calls track edits against that row.
Imports Norrenia.MVPTax.MD.TR.BasTR
Public Class PaymentDetail
    Inherits Norrenia.MVPTax.MD.BR.Base
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "PaymentDetail"
        msEffectiveDating = "Date"

        ' Each call registers a property key with its starting value and a database-side name;
        ' UnpackMe later reads, for each key, the row column named by mColDBNames.
        InitializeProperty("id", 0, "mPaymentDetailId")
        InitializeProperty("amount", 0, "mamount")
        InitializeProperty("taxintandpenalty", 0, "mtaxintandpenalty")
        InitializeProperty("paymentid", 0, "mpaymentid")
        InitializeProperty("taxdetaillineid", 0, "mtaxdetaillineid")
        InitializeProperty("paymentappliedfor", " ", "mpaymentappliedfor")
        InitializeProperty("ERNDISCOUNT", 0, "MERNDISCOUNT")
    End Sub
    ''' <summary>
    ''' Unlike the other setters, this one stores the value without comparing it or raising
    ''' HasChanged, so assigning an id alone does not mark the record as edited.
    ''' </summary>
    Public Property PaymentDetailId() As Int32
        Get
            PaymentDetailId = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Int32)
            mColProperties.Item("Id") = Value
        End Set
    End Property
    Public Property Amount() As Decimal
        Get
            Amount = mColProperties.Item("amount")
        End Get
        Set(ByVal Value As Decimal)
            ' The comparison runs against the value already held, so assigning the same amount
            ' twice raises HasChanged at most once and leaves a freshly loaded object unchanged.
            If mColProperties.Item("amount") <> Value Then
                HasChanged = True
                mColProperties.Item("amount") = Value
            End If
        End Set
    End Property
    Public Property TaxInterestAndPenalty() As Decimal
        Get
            TaxInterestAndPenalty = mColProperties.Item("taxintandpenalty")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("taxintandpenalty") <> Value Then
                HasChanged = True
                mColProperties.Item("taxintandpenalty") = Value
            End If
        End Set
    End Property
    Public Property ErnDiscount() As Decimal
        Get
            ErnDiscount = mColProperties.Item("ERNDISCOUNT")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("ERNDISCOUNT") <> Value Then
                HasChanged = True
                mColProperties.Item("ERNDISCOUNT") = Value
            End If
        End Set
    End Property
    Public Property PaymentId() As Int32
        Get
            PaymentId = mColProperties.Item("paymentid")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("paymentid") <> Value Then
                HasChanged = True
                mColProperties.Item("paymentid") = Value
            End If
        End Set
    End Property
    Public Property TaxDetailLineId() As Int32
        Get
            TaxDetailLineId = mColProperties.Item("taxdetaillineid")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("taxdetaillineid") <> Value Then
                HasChanged = True
                mColProperties.Item("taxdetaillineid") = Value
            End If
        End Set
    End Property
    Public Property PaymentAppliedFor() As String
        Get
            PaymentAppliedFor = mColProperties.Item("paymentappliedfor").ToString
        End Get
        Set(ByVal Value As String)
            ' Both sides are compared as strings, and the starting value is a single space, so
            ' assigning " " to a new object does not raise HasChanged.
            If mColProperties.Item("paymentappliedfor").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("paymentappliedfor") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads every payment detail for the property as of dtEffDate into dtTable, then unpacks only
    ''' the first row into this object through the inherited Unpack. It returns True only when the
    ''' transaction call succeeds, at least one row comes back and Unpack succeeds. Every other path
    ''' falls off the end and returns the Boolean default False, with lErrNo and sErrDescr as the
    ''' called methods left them.
    ''' </summary>
    Public Function GetAllPaymentDetailByPropId(ByVal PropertyId As Integer, _
        ByRef dtTable As DataTable, ByVal dtEffDate As Date, _
        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData(,) As String
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If goTranConnect.tran.getPaymentDetailsByPropertyId(PropertyId, sData, dtTable, _
            dtEffDate, lErrNo, sErrDescr) Then
            If dtTable.Rows.Count > 0 Then
                If Unpack(Me, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) <> True Then
                    Exit Function
                Else
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the PaymentId already set on this object, so assign it before calling. dtTable is
    ''' filled, but no row is unpacked into this object. True means the call succeeded and returned
    ''' at least one row; an empty table or a failed call returns False.
    ''' </summary>
    Public Function GetPaymentDetailByPaymentId(ByRef dtTable As DataTable, ByVal dtEffDate As Date, _
        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        '**********
        'this function gets the payment details info by passing the payment number
        '**********
        On Error GoTo ErrorHandler

        GetPaymentDetailByPaymentId = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If goTranConnect.tran.getPaymentDetailsByPaymentId(Me.PaymentId, dtTable, dtEffDate, _
        lErrNo, sErrDescr) = False Then
            Exit Function
        Else
            If dtTable.Rows.Count > 0 Then
                Return True
            End If
        End If
        Exit Function

' A runtime error anywhere above lands here; validateError receives the method and object names,
' and the result stays False.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getPaymentDetailByPaymentId", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Copies one DataRow into obj's property collection, walking the properties in index order and
    ''' skipping any key that has no entry in mColDBNames, so unmapped properties keep their current
    ''' values.
    ''' </summary>
    Overridable Function UnpackMe(ByVal obj As PaymentDetail, ByRef sData(,) As String, ByRef dtRow As DataRow, _
            ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        UnpackMe = False
        With obj
            Try
                Dim iCount As Integer
                Dim sKey As String
                Dim sDataType As String
                For iCount = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys.Get(iCount)
                    If .mColDBNames.Contains(sKey) Then
                        ' A null column is replaced by a default chosen from the runtime type of
                        ' the value currently held. An Int32 gets 0, a DateTime gets 1/1/1910, and
                        ' any other type gets a single space.
                        If dtRow.Item(.mColDBNames.Item(sKey).ToString) Is DBNull.Value Then
                            sDataType = .mColProperties.Item(iCount).GetType.ToString
                            If sDataType = "System.Int32" Then
                                .mColProperties.Item(iCount) = 0
                            ElseIf sDataType = "System.DateTime" Then
                                .mColProperties.Item(iCount) = CDate("1/1/1910")
                            Else
                                .mColProperties.Item(iCount) = " "
                            End If
                        Else
                            .mColProperties.Item(iCount) = dtRow.Item(.mColDBNames.Item(sKey).ToString)
                        End If
                    End If
                Next
                ' Clearing HasChanged after the copy makes the unpacked row the baseline, so only
                ' setter calls made afterwards count as edits.
                IsNew = False
                HasChanged = False
                IsLoaded = True

                UnpackMe = True
            Catch ex As Exception
                ErrHandle(ex)
            End Try
        End With
    End Function

    ''' <summary>
    ''' Unlike the other lookups, this returns True whenever the transaction call succeeds, even
    ''' when dtTable comes back empty. It never unpacks a row into this object, so callers check the
    ''' row count themselves.
    ''' </summary>
    Public Function GetPaymentDetailsForBill(ByVal iPropertyID As Integer, ByVal iBillType As Integer, ByVal iTaxYear As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, _
                                             Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        GetPaymentDetailsForBill = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If goTranConnect.tran.getPaymentDetailsForBill(iPropertyID, iBillType, iTaxYear, dtEffDate, dtTable, lErrNo, sErrDescr) = False Then Exit Function
        GetPaymentDetailsForBill = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getPaymentDetailsForBill", msOBJECTNAME)
        Exit Function
    End Function

End Class

' Represents one miscellaneous payment record, dated by tax year, with its fields kept as keyed
' entries in the inherited property collection and typed properties over them. The setters, except
' the id's, raise HasChanged only when the value actually changes. Each of the three lookup
' functions sets the read context and fills the caller's DataTable from a goTranConnect.tran
' query. None of them copies a row into this object, so the properties keep their defaults unless
' a caller sets them.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Norrenia.MVPTax.MD.CS

Public Class DTCMiscPayments
	Inherits Base
	
	' local variable(s) to hold property value(s)
	Public Sub New()
		MyBase.New()
		
		msOBJECTNAME = "DTCMiscPayments"
		msEffectiveDating = "TaxYear"
		
		InitializeProperty("begTaxYear", 0, "mbegTaxYear")
		InitializeProperty("endTaxYear", 0, "mendTaxYear")
		
		InitializeProperty("id", 0, "mdtcPaymentId")
        InitializeProperty("ReceiptNumber", 0, "mReceiptNumber")
		InitializeProperty("TellerID", 0, "mtellerId")
		InitializeProperty("PaymentDate", dtNow.Date, "mpaymentDate")
		InitializeProperty("PaymentType", 0, "mpaymentType")
        ' The amount entries start as the Integer 0 but are read through Decimal properties; with
        ' Option Strict Off the getters convert the stored value on each read.
        InitializeProperty("TotalPaymentAmt", 0, "mtotalPaymentAmount")
        InitializeProperty("CashPayment", 0, "mcashPayment")
		InitializeProperty("CreditPayment", 0, "mcreditCardPayment")
		InitializeProperty("CheckPayment", 0, "mcheckPayment")
        ' Here the key and its second argument differ (ConfirmationNo and mdtcTransactionId), so
        ' code that looks the entry up by one of these names will not match the other.
        InitializeProperty("ConfirmationNo", 0, "mdtcTransactionId")
		' PayeeName and Notes start as a single space, so a new object reports a space for both,
		' and setting either to a space does not mark the record changed.
		InitializeProperty("PayeeName", " ", "mPayeeName")
		InitializeProperty("Notes", " ", "mNotes")

	End Sub
	
	Public Overloads Property DTCPaymentID() As Integer
		Get
			DTCPaymentID = mColProperties.Item("id")
		End Get
		Set(ByVal value As Integer)
			' The id setter never sets HasChanged, unlike the other setters.
			mColProperties.Item("id") = value
		End Set
	End Property
    Public Property ReceiptNumber() As Integer
        Get
            ReceiptNumber = mColProperties.Item("ReceiptNumber")
        End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("ReceiptNumber") <> value Then
                HasChanged = True
                mColProperties.Item("ReceiptNumber") = value
            End If
        End Set
	End Property

    Public Property TellerID() As Integer
        Get
            TellerID = mColProperties.Item("TellerID")
        End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("TellerID") <> value Then
                HasChanged = True
                mColProperties.Item("TellerID") = value
            End If
        End Set
	End Property

    Public Property PaymentDate() As Date
        Get
            PaymentDate = mColProperties.Item("PaymentDate")
        End Get
        Set(ByVal value As Date)
            If mColProperties.Item("PaymentDate") <> value Then
                HasChanged = True
                mColProperties.Item("PaymentDate") = value
            End If
        End Set
	End Property

    Public Property PaymentType() As Integer
        Get
            PaymentType = mColProperties.Item("PaymentType")
        End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("PaymentType") <> value Then
                HasChanged = True
                mColProperties.Item("PaymentType") = value
            End If
        End Set
	End Property
	
	Public Property TotalPaymentAmt() As Decimal
		Get
			TotalPaymentAmt = mColProperties.Item("TotalPaymentAmt")
		End Get
		Set(ByVal value As Decimal)
			' The late-bound comparison treats the stored Integer 0 and a Decimal 0 as equal, so
			' setting 0 on a fresh object leaves HasChanged False.
			If mColProperties.Item("TotalPaymentAmt") <> value Then
				HasChanged = True
				mColProperties.Item("TotalPaymentAmt") = value
			End If
		End Set
	End Property
	
	Public Property CashPayment() As Decimal
		Get
			CashPayment = mColProperties.Item("CashPayment")
		End Get
		Set(ByVal value As Decimal)
			If mColProperties.Item("CashPayment") <> value Then
				HasChanged = True
				mColProperties.Item("CashPayment") = value
			End If
		End Set
	End Property
	
	Public Property CreditPayment() As Decimal
		Get
			CreditPayment = mColProperties.Item("CreditPayment")
		End Get
		Set(ByVal value As Decimal)
			If mColProperties.Item("CreditPayment") <> value Then
				HasChanged = True
				mColProperties.Item("CreditPayment") = value
			End If
		End Set
	End Property
	
	Public Property CheckPayment() As Decimal
		Get
			CheckPayment = mColProperties.Item("CheckPayment")
		End Get
		Set(ByVal value As Decimal)
			If mColProperties.Item("CheckPayment") <> value Then
				HasChanged = True
				mColProperties.Item("CheckPayment") = value
			End If
		End Set
	End Property
	
    Public Property ConfirmationNo() As Integer
		Get
            ConfirmationNo = mColProperties.Item("ConfirmationNo")
		End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("ConfirmationNo") <> value Then
				HasChanged = True
                mColProperties.Item("ConfirmationNo") = value
			End If
		End Set
	End Property
	
	Public Property PayeeName() As String
		Get
			PayeeName = mColProperties.Item("PayeeName")
		End Get
		Set(ByVal value As String)
			If mColProperties.Item("PayeeName") <> value Then
				HasChanged = True
				mColProperties.Item("PayeeName") = value
			End If
		End Set
	End Property
	
	Public Property Notes() As String
		Get
			Notes = mColProperties.Item("Notes")
		End Get
		Set(ByVal value As String)
			If mColProperties.Item("Notes") <> value Then
				HasChanged = True
				mColProperties.Item("Notes") = value
			End If
		End Set
    End Property
    
	''' <summary>
	''' Returns True whenever the query succeeds, whether dtTable has rows or not, so callers must
	''' check dtTable.Rows.Count themselves. The query takes no key, only the column-name array and
	''' the table.
	''' </summary>
	Public Function getInfoConfirmation(ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		Dim strColNames(,) As String
		
		On Error GoTo errorHandler
		
		getInfoConfirmation = False

        If Not goTranConnect.SetContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getMiscProductConfirmationNo(strColNames, dtTable, lErrNo, sErrDescr) Then Exit Function

		If dtTable.Rows.Count > 0 Then
		End If
		
		getInfoConfirmation = True
		
		Exit Function
		
errorHandler: 
		
		
		' Any runtime error jumps here. The result was set False at the start, so it returns
		' False, with lErrNo and sErrDescr as validateError leaves them.
		basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoConfirmation", msOBJECTNAME)
	End Function
	''' <summary>
	''' strQuery and the tax year are passed to getDTCMiscSearch as they are. True means the search
	''' ran, not that it found anything.
	''' </summary>
	Public Function getInfoSearch(ByVal strQuery As String, ByVal lEffTaxYear As Long, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		Dim strColNames(,) As String
		
		On Error GoTo errorHandler
		
		getInfoSearch = False
		
		If Not goTranConnect.SetContext(False, lErrNo, sErrDescr) Then Exit Function
		
        If Not goTranConnect.tran.getDTCMiscSearch(strQuery, lEffTaxYear, strColNames, dtTable, lErrNo, sErrDescr) Then Exit Function

		If dtTable.Rows.Count > 0 Then
		End If
		
		getInfoSearch = True
		
		Exit Function
		
errorHandler: 
		
		
		basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoSearch", msOBJECTNAME)
	End Function
    ''' <summary>
    ''' Looks up by confirmation number and tax year. As in the other two lookups, an empty dtTable
    ''' still returns True, and errors return False through the handler.
    ''' </summary>
    Public Function getInfoByConfNo(ByVal iConfNo As Integer, ByVal lEffTaxYear As Long, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim strColNames(,) As String

		On Error GoTo errorHandler
		
		getInfoByConfNo = False
		
		If Not goTranConnect.SetContext(False, lErrNo, sErrDescr) Then Exit Function
		
        If Not goTranConnect.tran.getDTCMiscMasterConfNo(iConfNo, lEffTaxYear, strColNames, dtTable, lErrNo, sErrDescr) Then Exit Function

		If dtTable.Rows.Count > 0 Then
		End If
		
		getInfoByConfNo = True
		
		Exit Function
		
errorHandler: 
		
		
		basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByConfNo", msOBJECTNAME)

    End Function
	

End Class

' Maps a tax bill print setup record onto a keyed property store inherited from Base, and loads
' such records through the shared transaction connection. The constructor registers each logical
' property with a default and a column name. The typed properties read and write that store by the
' same logical names. The loaders first establish context with setContext, then fetch a DataTable
' plus a string array from the transaction layer. They unpack each row into a fresh BillSetup and
' add it to the caller's collection, keyed by Id.
Option Strict Off
Option Explicit On

Imports System.Data
Imports Norrenia.MVPTax.MD.CS
Public Class BillSetup
    Inherits Base
	Private mcolBillSetUpInfo As Collection
	
	Public Sub New()
		MyBase.New()
		Dim tmpTaxBill As New Collection
		msOBJECTNAME = "BillSetup"
		msEffectiveDating = "Date"
		
		
		' Each call pairs a logical key with a default and a column name, and the property
		' accessors below look values up by these exact keys, so renaming one here requires
		' renaming it in its accessor too.
		Call InitializeProperty("id", 0, "MTAXBILLPRINTSETUPID")
		Call InitializeProperty("begTaxYear", 0, "MBEGTAXYEAR")
		Call InitializeProperty("endTaxYear", 0, "MENDTAXYEAR")
		Call InitializeProperty("effstatus", " ", "meffstatus")
		Call InitializeProperty("BillType", 0, "MBILLTYPE")
		Call InitializeProperty("NotificationType", 0, "MNOTIFICAIONTYPE")
		Call InitializeProperty("Boxnumber", "", "MBOXNUMBER")
		Call InitializeProperty("BoxText", "", "MBOXTEXT")
		Call InitializeProperty("LabelText", "", "MLABELTEXT")
	End Sub
	Public Property mcolBillSetup() As Collection
		Get
			Return mcolBillSetUpInfo
		End Get
		Set(ByVal Value As Collection)
			mcolBillSetUpInfo = Value
		End Set
	End Property
	Public Property SETUPID() As Integer
		Get
			SETUPID = mColProperties.Item("id")
		End Get
		Set(ByVal Value As Integer)
			' HasChanged is only raised when the stored value actually differs, so assigning the
			' current value again leaves the record unmodified. The other setters follow the same
			' pattern.
			If mColProperties.Item("id") <> Value Then
				HasChanged = True
				mColProperties.Item("id") = Value
			End If
		End Set
	End Property
	Public Property BillType() As Integer
		Get
			BillType = mColProperties.Item("BillType")
		End Get
		Set(ByVal value As Integer)
			If mColProperties.Item("BillType") <> value Then
				HasChanged = True
				mColProperties.Item("BillType") = value
			End If
		End Set
	End Property
	Public Property NotificationType() As Integer
		Get
			NotificationType = mColProperties.Item("NotificationType")
		End Get
		Set(ByVal value As Integer)
			If mColProperties.Item("NotificationType") <> value Then
				HasChanged = True
				mColProperties.Item("NotificationType") = value
			End If
		End Set
	End Property
	Public Property LabelText() As String
		Get
			LabelText = mColProperties.Item("LabelText")
		End Get
		Set(ByVal value As String)
			If mColProperties.Item("LabelText") <> value Then
				HasChanged = True
				mColProperties.Item("LabelText") = value
			End If
		End Set
	End Property
	Public Property Boxnumber() As String
		Get
			Boxnumber = mColProperties.Item("Boxnumber")
		End Get
		Set(ByVal value As String)
			If mColProperties.Item("Boxnumber") <> value Then
				HasChanged = True
				mColProperties.Item("Boxnumber") = value
			End If
		End Set
	End Property
	Public Property BoxText() As String
		Get
			BoxText = mColProperties.Item("Boxtext")
		End Get
		Set(ByVal value As String)
			If mColProperties.Item("BoxText") <> value Then
				HasChanged = True
				mColProperties.Item("BoxText") = value
			End If
		End Set
	End Property
	''' <summary>
	''' Returns True once at least one row unpacks successfully, so a date with no rows, or rows
	''' that all fail Unpack, yields False with an empty collection.
	''' </summary>
	Public Function getAllBillSetupInfoByVal(ByVal dtEffDate As Date, ByRef colBillSetup As Collection, ByRef dtTaxBill As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'** clears and builds the collection before returning
		On Error GoTo ErrorHandler
		Dim i As Integer
		Dim oTaxbill As BillSetup
		Dim arrAllBillSetupInfo(,) As String
		
		getAllBillSetupInfoByVal = False
		' The caller's collection is replaced before setContext runs, so the caller gets an empty
		' collection even when the context or query fails.
		colBillSetup = New Collection
		
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
			Exit Function
		End If
		If goTranConnect.tran.getAllBillSetupInfo(dtEffDate, arrAllBillSetupInfo, dtTaxBill, lErrNo, sErrDescr) Then
			If dtTaxBill.Rows.Count > 0 Then
				For i = 0 To dtTaxBill.Rows.Count - 1
					oTaxbill = New BillSetup
					If Unpack(oTaxbill, arrAllBillSetupInfo, dtTaxBill.Rows(i), 0, lErrNo, sErrDescr) Then
						' Rows are keyed by Id, so two rows with the same Id make Add raise and
						' jump to ErrorHandler. The return value then stays True if an earlier row
						' was already added.
						colBillSetup.Add(oTaxbill, CStr(oTaxbill.Id))
						getAllBillSetupInfoByVal = True
					End If
					
				Next
			End If
		End If
		
		
		Exit Function
ErrorHandler: 
		' Errors are routed through validateError with the method and object names, and the
		' function result keeps whatever value it held when the error occurred.
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "getAllBillSetupInfoByVal", msOBJECTNAME)
		
		Exit Function
	End Function
	
	Public Function getBillSetUPInfoId(ByVal SetupID As Integer, ByVal dtEffDate As Date, ByRef colBillSetup As Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'** clears and builds the collection before returning
		On Error GoTo ErrorHandler
		
		
		Dim dtTaxBill As DataTable
		Dim i As Integer
		Dim oTaxbill As New BillSetup
		Dim arrAllBillSetupInfo(,) As String
		
		getBillSetUPInfoId = False
		
		
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
			Exit Function
		End If
		
		' Unlike getAllBillSetupInfoByVal, the collection is replaced only after setContext
		' succeeds, so a context failure leaves the caller's collection untouched.
		colBillSetup = New Collection
		
		If Not goTranConnect.tran.getAllBillSetupInfoByID(CInt(SetupID), dtEffDate, arrAllBillSetupInfo, dtTaxBill, lErrNo, sErrDescr) Then
			Exit Function
		End If
		
		If dtTaxBill.Rows.Count > 0 Then
			For i = 0 To dtTaxBill.Rows.Count - 1
				oTaxbill = New BillSetup
				If Unpack(oTaxbill, arrAllBillSetupInfo, dtTaxBill.Rows(i), 0, lErrNo, sErrDescr) Then
					colBillSetup.Add(oTaxbill, CStr(oTaxbill.Id))
					getBillSetUPInfoId = True
				End If
				
			Next
		End If
		
		Exit Function
ErrorHandler: 
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "getBillSetUPInfoId", msOBJECTNAME)
		
		Exit Function
		
	End Function
	
	
	''' <summary>
	''' Acts purely as an existence check: it reports whether any setup row matches the sequence
	''' number for the date, and it does not populate this object's properties.
	''' </summary>
	Public Function getBillSetupSeqNo(ByVal iSeqNo As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim dtBillSetup As DataTable
		On Error GoTo ErrorHandler
		
		getBillSetupSeqNo = False
		
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
			Exit Function
		End If
		
		If Not goTranConnect.tran.getBillSetupSeqNo(iSeqNo, dtBillSetup, dtEffDate, lErrNo, sErrDescr) Then
			Exit Function
		End If
		
		If dtBillSetup.Rows.Count > 0 Then
			getBillSetupSeqNo = True
		End If
		
		Exit Function
ErrorHandler: 
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "getBillSetupSeqNo", msOBJECTNAME)
		
		Exit Function
		
	End Function
End Class

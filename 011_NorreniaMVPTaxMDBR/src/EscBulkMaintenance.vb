' Holds an escrow code paired with a property id over a begin and end tax year, and loads escrow
' bulk data through the shared goTranConnect. Each loader first calls setContext and then one tran
' query that fills the caller's DataTable. A loader reports failure by returning False, with
' lErrNo and sErrDescr passed ByRef so the callee's or moErrorHandler's error details reach the
' caller. getInfoProp alone copies the first returned row into this object through Unpack. getInfo
' and getInfoSp only hand the table back.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient

Public Class EscBulkMaintenance
	Inherits Base
	
	Public Sub New()
		
		msOBJECTNAME = "EscBulkMaintenance"
		msEffectiveDating = "TaxYear"
		
		InitializeProperty("begTaxYear", 0, "mbegTaxYear")
		InitializeProperty("endTaxYear", 0, "mendTaxYear")
		InitializeProperty("id", 0, "mEscrowBulkPropertyId")
		InitializeProperty("EscrowCode", " ", "mEscrowCode")
		InitializeProperty("PropID", 0, "mpropertyId")
	End Sub
	
	Public Property EscBulkMaint() As Integer
		Get 
			EscBulkMaint = mColProperties.Item("id")
		End Get
		
		Set(ByVal Value As Integer)
			mColProperties.Item("id") = Value
		End Set
	End Property
	
	Public Property EscrowCode() As String
		Get 
			EscrowCode = mColProperties.Item("EscrowCode")
		End Get
		
		Set(ByVal Value As String)
			
			' Codes longer than five characters keep only their first five, so "ABCDEFG" is stored
			' as "ABCDE". The value is then written even when unchanged, but HasChanged is set
			' only on a real difference.
			If Len(Value) > 5 Then
				Value = Mid(Value, 1, 5)
			End If
			
			If Value <> mColProperties.Item("EscrowCode") Then
				HasChanged = True
			End If
			
			mColProperties.Item("EscrowCode") = Value
		End Set
	End Property
	
	Public Property PropID() As Integer
		Get 
			PropID = mColProperties.Item("PropID")
		End Get
		
		Set(ByVal Value As Integer)
			' Unlike EscrowCode, the value is written only when it differs from the stored one.
			If Value <> mColProperties.Item("PropID") Then
				
				HasChanged = True
				
				mColProperties.Item("PropID") = Value
			End If
		End Set
	End Property
	
	Public Function getInfo(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrSection
		
		getInfo = False
		
		' setContext must succeed before any tran query runs. If it fails, the function exits with
		' getInfo still False.
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
		
		If Not goTranConnect.tran.getEscbulkCodes(lEffTaxYear, dtTable, lErrNo, sErrDescr) Then Exit Function
		
		If dtTable.Rows.Count > 0 Then
			
		End If
		
		getInfo = True
		
		Exit Function
		
		
' Any runtime error jumps here while the function value is still False. validateError receives the
' method and object names, and its result is not used.
ErrSection: 
		If moErrorHandler.validateError(lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
		End If
	End Function
	
	Public Function getInfoProp(ByVal intPropNo As Integer, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim strQry(,) As String
		
		On Error GoTo ErrSection
		
		getInfoProp = False
		
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
		
		If Not goTranConnect.tran.getEscbulkProperty(intPropNo, lEffTaxYear, dtTable, lErrNo, sErrDescr) Then Exit Function
		
		' An empty result is not an error: the properties keep their current values and the
		' function still returns True.
		If dtTable.Rows.Count > 0 Then
			
			If Not Unpack(Me, strQry, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
			
		End If
		
		getInfoProp = True
		
		Exit Function
		
		
ErrSection: 
		If moErrorHandler.validateError(lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
		End If
	End Function
	
	Public Function getInfoSp(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		
		On Error GoTo ErrSection
		
		getInfoSp = False
		
		If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
		
		If Not goTranConnect.tran.getEscbulkCodesSpYr(lEffTaxYear, dtTable, lErrNo, sErrDescr) Then Exit Function
		
		If dtTable.Rows.Count > 0 Then
			
		End If
		
		getInfoSp = True
		
		Exit Function
		
		
ErrSection: 
		If moErrorHandler.validateError(lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
		End If
	End Function
End Class

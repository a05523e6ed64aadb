' Holds one tax charge record as keyed entries in the mColProperties collection inherited from
' Base, with typed properties that read and write those entries by key. The constructor registers
' every key with a default. The setters, except the id's, raise hasChanged only when the new value
' differs from the stored one. getInfo fills the caller's DataTable through goTranConnect.tran and
' copies its first row into this object with Unpack, so the properties hold database values only
' after a successful getInfo.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Public Class DTCCTaxCharge
	Inherits Base
	
	'local variable(s) to hold property value(s)
	Private mcolDTCCTaxCharge As New Collection 'local copy
	
	Public Sub New()
		MyBase.New()
		
		msOBJECTNAME = "DTCCTaxCharge"
		msEffectiveDating = "TaxYear"
		
		InitializeProperty("begTaxYear", 0, "mbegTaxYear")
		InitializeProperty("endTaxYear", 0, "mendTaxYear")
		
		InitializeProperty("id", 0, "mDTCCTaxChargeId")
		InitializeProperty("TaxTypeValue", 0, "mTaxTypeValue")
		' The Char-typed entries start as a one-space string, so a fresh object's Char getters
		' return a space character.
		InitializeProperty("TaxType", " ", "mTaxType")
		InitializeProperty("RelatedFundID", 0, "mRelatedFundID")
		InitializeProperty("ApplyPenalty", " ", "mApplyPenalty")
		InitializeProperty("AccrueInt", " ", "mAccrueInt")
		InitializeProperty("InterestRate", 0, "mInterestRate")
		InitializeProperty("ChargeAmt", 0, "mChargeAmt")
		InitializeProperty("PayPriority", " ", "mPayPriority")
		
	End Sub
	Public Overloads Property DTCCTaxChargeId() As Integer
		Get
			DTCCTaxChargeId = mColProperties.Item("id")
		End Get
		Set(ByVal value As Integer)
			' Unlike the other setters, this one never sets hasChanged, so assigning an id alone
			' leaves the record unmarked.
			mColProperties.Item("id") = value
		End Set
	End Property
	Public Property colDTCCTaxCharge() As Collection
		Get
			' The getter hands out the same Collection instance, so a caller that adds to it
			' changes this object's collection; the setter replaces it outright.
			colDTCCTaxCharge = mcolDTCCTaxCharge
		End Get
		Set(ByVal Value As Collection)
			mcolDTCCTaxCharge = Value
		End Set
	End Property
	Public Overloads Property TaxTypeValue() As Integer
		Get 
			TaxTypeValue = mColProperties.Item("TaxTypeValue")
		End Get
		Set(ByVal value As Integer)
			' With Option Strict Off, the stored Object is compared late-bound with value. An
			' equal value skips both the write and the flag, so writing back a loaded value leaves
			' the record clean.
			If mColProperties.Item("TaxTypeValue") <> value Then
				hasChanged = True
				mColProperties.Item("TaxTypeValue") = value
			End If
		End Set
	End Property
	Public Overloads Property TaxType() As Char
		Get
			TaxType = mColProperties.Item("TaxType")
		End Get
		Set(ByVal value As Char)
			If mColProperties.Item("TaxType") <> value Then
				hasChanged = True
				mColProperties.Item("TaxType") = value
			End If
		End Set
	End Property
	Public Property RelatedFundID() As Integer
		Get
			RelatedFundID = mColProperties.Item("RelatedFundID")
		End Get
		Set(ByVal value As Integer)
			If mColProperties.Item("RelatedFundID") <> value Then
				hasChanged = True
				mColProperties.Item("RelatedFundID") = value
			End If
		End Set
	End Property
	Public Property ApplyPenalty() As Char
		Get
			ApplyPenalty =mColProperties.Item("ApplyPenalty")
		End Get
		Set(ByVal value As Char)
			If mColProperties.Item("ApplyPenalty") <> value Then
				hasChanged = True
				mColProperties.Item("ApplyPenalty") = value
			End If
		End Set
	End Property
	Public Property AccrueInt() As Char
		Get
			AccrueInt =mColProperties.Item("AccrueInt")
		End Get
		Set(ByVal value As Char)
			If mColProperties.Item("AccrueInt") <> value Then
				hasChanged = True
				mColProperties.Item("AccrueInt") = value
			End If
		End Set
	End Property
	Public Property InterestRate() As Integer
		Get 
			InterestRate = mColProperties.Item("InterestRate")
		End Get
		Set(ByVal value As Integer)
			If mColProperties.Item("InterestRate") <> value Then
				hasChanged = True
				mColProperties.Item("InterestRate") = value
			End If
		End Set
	End Property
	Public Property ChargeAmt() As Integer
		Get 
			ChargeAmt = mColProperties.Item("ChargeAmt")
		End Get
		Set(ByVal value As Integer)
			If mColProperties.Item("ChargeAmt") <> value Then
				hasChanged = True
				mColProperties.Item("ChargeAmt") = value
			End If
		End Set
	End Property
	Public Property PayPriority() As Char
		Get 
			PayPriority =mColProperties.Item("PayPriority")
		End Get
		Set(ByVal value As Char)
			If mColProperties.Item("PayPriority") <> value Then
				hasChanged = True
				mColProperties.Item("PayPriority") = value
			End If
		End Set
	End Property
	''' <summary>
	''' Returns True once the lookup succeeds, even when dtTable comes back empty, and then the
	''' properties keep what they held before. getDTCCTaxCharge also supplies the column names that
	''' Unpack uses to map the row.
	''' </summary>
	Public Function getInfo(ByVal iTaxTypeVal As Integer, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim strColNames(,) As String
		On Error GoTo ErrHandler
     
		getInfo = False
		
		If Not goTranConnect.SetContext(False, lErrNo, sErrDescr) Then Exit Function
		
        If Not goTranConnect.tran.getDTCCTaxCharge(iTaxTypeVal, lEffTaxYear, strColNames, dtTable, lErrNo, sErrDescr) _
        Then Exit Function
		
		If dtTable.Rows.Count > 0 Then
		    ' Only row 0 is copied into this object; the other rows stay in dtTable for the
		    ' caller.
		    If Not Unpack(Me, strColNames, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
		End If

		getInfo = True
		Exit Function
		
ErrHandler: 
		
		
		' Any runtime error jumps here. getInfo was set False at the start, so the result is
		' False, with lErrNo and sErrDescr as validateError leaves them.
		basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
	End Function
End Class

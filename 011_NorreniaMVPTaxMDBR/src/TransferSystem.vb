' Holds a single TransferHistory reference behind a read/write property and exposes
' ownership-change, split, combine and description operations through a COM ProgId. Every method
' with an On Error handler reports any runtime error the same way: it passes code 9999 and a
' "TransferSystem:<method> Method" tag to basErrorHandling.RaiseError1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

<System.Runtime.InteropServices.ProgId("TransferSystem_NET.TransferSystem")> Public Class TransferSystem
	
	''' <summary>
	''' Backing field for theTransferHistory; it stays Nothing until the setter assigns it.
	''' </summary>
	Private mtheTransferHistory As TransferHistory
	
	Public Sub changeOwnership()
		On Error GoTo HandleError
		
		' Exit Sub keeps normal flow from falling through into the handler label below.
		Exit Sub
HandleError: 
		' The fixed 9999 and the method-specific tag identify where the error arose.
		basErrorHandling.RaiseError1(9999, "TransferSystem:changeOwnership Method")
	End Sub
	
	Public Sub splitProperty()
		On Error GoTo HandleError
		
		Exit Sub
HandleError: 
		basErrorHandling.RaiseError1(9999, "TransferSystem:splitProperty Method")
	End Sub
	
	Public Sub combineProperty()
		
	End Sub
	
	Private Sub combineDescriptionInfo()
		On Error GoTo HandleError
		
		
		
		
		
		Exit Sub
HandleError: 
		basErrorHandling.RaiseError1(9999, "TransferSystem:combineDescriptionInfo Method")
	End Sub
	
	Private Sub combineSpecialAssessments()
		On Error GoTo HandleError
		
		Exit Sub
HandleError: 
		basErrorHandling.RaiseError1(9999, "TransferSystem:combineSpecialAssessments Method")
	End Sub
	
	Private Sub combineAssmnt()
		On Error GoTo HandleError
		
		Exit Sub
HandleError: 
		basErrorHandling.RaiseError1(9999, "TransferSystem:combineAssmnt Method")
	End Sub
	
	Private Sub combineDeductions()
		On Error GoTo HandleError
		
		
		Exit Sub
HandleError: 
		basErrorHandling.RaiseError1(9999, "TransferSystem:combineDeductions Method")
	End Sub
	
	Public Sub changeDescription()
		On Error GoTo HandleError
		
		
		Exit Sub
HandleError: 
		basErrorHandling.RaiseError1(9999, "TransferSystem:changeDescription Method")
	End Sub
	
	Public Property theTransferHistory() As TransferHistory
		Get
			theTransferHistory = mtheTransferHistory
		End Get
		Set(ByVal Value As Norrenia.MVPTax.MD.BR.TransferHistory)
			mtheTransferHistory = Value
		End Set
	End Property
End Class

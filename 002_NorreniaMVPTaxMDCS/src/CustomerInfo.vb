''' <summary>
''' Holds one customer info record that covers a range of tax years and effective dates. Public
''' methods report failure by returning False, with the error number and text passed back through
''' lErrNo and sErrDescr.
''' </summary>
Public Class CustomerInfo

	Private mcustomerInfoId As Integer
	Private mbegTaxYear As Integer
	Private mendTaxYear As Integer
	Private mbegEffDate As DateTime
	Private mendEffDate As DateTime
	Private mcustomerNumber As Integer
	Private mcustomerDescr As String
	Private muserId As String
	Private meffStatus As String
	Private mchangeTimeStamp As DateTime
	Private mbHasChanged As Boolean
	Private mbIsNew As Boolean
	Private mbIsDeleted As Boolean
	Private mbIsLoaded As Boolean
	Private mbSaveIsNew As Boolean
	Private mbSaveIsDeleted As Boolean
	Private mbSaveHasChanged As Boolean
	Private mbSaveIsLoaded As Boolean
	Private mdtSaveChangeTimeStamp As DateTime
	Private mdtSaveBegEffDate As DateTime
	Private mlSaveBegTaxYear As Integer
	
	Private Const msOBJECTNAME As String = "CustomerInfo"
	Private moErrorHandler As ErrorHandler
	
	
	Public Function persist(ByVal lEffTaxYear As Integer, ByRef oTranConnect As TranConnect, Optional ByRef sErrDescr As String = "", Optional ByRef lErrNo As Integer = 0) As Boolean
	End Function
	Private Function retire(ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
	End Function
	''' <summary>
	''' Loads the record for the effective tax year that covers iTaxYear, not for iTaxYear itself,
	''' so several tax years can load the same record. Returns True only when the record was
	''' unpacked.
	''' </summary>
	Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'------------------------------------------------------------------------------------------------------
		'   Object  : CustomerInfo
		'   Event   : getInfo
		'Called Func: CustomerInfo.unpack
		'   Purpose : gets the Current customer info record, populates this object and returns a boolean
		'             value as a function of the success/failure of the unpack function
		'Parameters : iTaxYear - tax year being searched from for matching records
		'   inputs  : goTranconnect.tran
		'   returns : None
		'     Notes : gets info as of the effective tax year of iTaxYear
		'------------------------------------------------------------------------------------------------------
		Dim iEffTaxYear As Integer
		Dim sCustomerInfoData(,) As String 'data returned by tranconnect
		
		On Error GoTo ErrorHandler
		
		' Each step exits on failure, and the function then returns False. The call that failed
		' has already filled in the error number and text.
		If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function
		If Not goTranconnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
		
		If Not goTranconnect.tran.getCustomerInfo(iEffTaxYear, sCustomerInfoData, lErrNo, sErrDescr) Then Exit Function
		
		' Only the first record (index 0) is unpacked, and any further rows are ignored. An empty
		' result raises an index error, which the handler turns into a False return.
		getInfo = unPack(Me, sCustomerInfoData, 0, lErrNo, sErrDescr)
		Exit Function
		
ErrorHandler: 
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
	End Function
	
	''' <summary>
	''' sData is indexed (field, record), and iIndex picks the record. Field order: 0 id, 1
	''' beginning tax year, 2 ending tax year, 3 beginning effective date, 4 ending effective date,
	''' 5 customer number, 6 description, 7 user id, 8 status, 9 change timestamp.
	''' </summary>
	Private Function unPack(ByRef oCustomerInfo As CustomerInfo, ByRef sData(,) As String, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		'--------------------------------------------------------------------------------------------------------
		'   Object  : CustomerInfo
		'   Method  : unpack
		' Called By : getInfo
		'Called Func: None
		'   Purpose : Populates the properties of this object using the data passed in sData.
		'Parameters : sData - array to be filled by caller
		'             iIndex - index of the Current Element within the sData Array
		'   inputs  : None
		'   returns : None
		'--------------------------------------------------------------------------------------------------------
		On Error GoTo ErrorHandler
		
		
		With oCustomerInfo
			' Dates and years are assigned from strings by implicit conversion. A value that does
			' not convert raises an error, and the object is left partly filled.
			.begEffDate = sData(3, iIndex)
			.begTaxYear = sData(1, iIndex)
			.changeTimeStamp = sData(9, iIndex)
			
			.customerDescr = sData(6, iIndex)
			.customerInfoId = sData(0, iIndex)
			' CInt converts the customer number to the Integer range of the property. A value
			' outside that range overflows, and unPack returns False.
			.customerNumber = CInt(sData(5, iIndex))
			.effStatus = sData(8, iIndex)
			.endEffDate = sData(4, iIndex)
			.endTaxYear = sData(2, iIndex)
			.userId = sData(7, iIndex)
		End With
		unPack = True
		
		Exit Function
ErrorHandler: 
		Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)
	End Function
	
	Private Function update(ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
	End Function
	Private Function create(ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
	End Function
	
	Public Function clone(ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As CustomerInfo
		
	End Function
	Public Property IsLoaded() As Boolean
		Get
			IsLoaded = mbIsLoaded
		End Get
		Set(ByVal Value As Boolean)
			mbIsLoaded = Value
		End Set
	End Property
	
	Public Property IsDeleted() As Boolean
		Get
			IsDeleted = mbIsDeleted
		End Get
		
		Set(ByVal Value As Boolean)
			mbIsDeleted = Value
		End Set
	End Property
	
	Public Property IsNew() As Boolean
		Get
			IsNew = mbIsNew
		End Get
		
		Set(ByVal Value As Boolean)
			mbIsNew = Value
		End Set
	End Property
	
	Public Property HasChanged() As Boolean
		Get
			HasChanged = mbHasChanged
		End Get
		
		Set(ByVal Value As Boolean)
			mbHasChanged = Value
		End Set
	End Property
	
	Public Property changeTimeStamp() As DateTime
		Get
			changeTimeStamp = mchangeTimeStamp
		End Get
		Set(ByVal Value As DateTime)
			mchangeTimeStamp = Value
		End Set
	End Property
	
	Public Property effStatus() As String
		Get
			effStatus = meffStatus
		End Get
		Set(ByVal Value As String)
			meffStatus = Value
		End Set
	End Property
	
	Public Property userId() As String
		Get
			userId = muserId
		End Get
		Set(ByVal Value As String)
			muserId = Value
		End Set
	End Property
	
	Public Property customerDescr() As String
		
		Get
			customerDescr = mcustomerDescr
		End Get
		Set(ByVal Value As String)
			mcustomerDescr = Value
		End Set
	End Property
	
	Public Property customerNumber() As Integer
		Get
			customerNumber = mcustomerNumber
		End Get
		Set(ByVal Value As Integer)
			mcustomerNumber = Value
		End Set
	End Property
	
	Public Property endEffDate() As DateTime
		Get
			endEffDate = mendEffDate
		End Get
		Set(ByVal Value As DateTime)
			mendEffDate = Value
		End Set
	End Property
	
	Public Property begEffDate() As DateTime
		Get
			begEffDate = mbegEffDate
		End Get
		Set(ByVal Value As DateTime)
			mbegEffDate = Value
		End Set
	End Property
	
	Public Property endTaxYear() As Integer
		Get
			endTaxYear = mendTaxYear
		End Get
		
		Set(ByVal Value As Integer)
			mendTaxYear = Value
		End Set
	End Property
	
	Public Property begTaxYear() As Integer
		Get
			begTaxYear = mbegTaxYear
		End Get
		Set(ByVal Value As Integer)
			mbegTaxYear = Value
		End Set
	End Property
	
	Public Property customerInfoId() As Integer
		Get
			customerInfoId = mcustomerInfoId
		End Get
		Set(ByVal Value As Integer)
			mcustomerInfoId = Value
		End Set
	End Property
	
End Class

' Remittance is a business object whose fields live in the keyed property collection
' mColProperties inherited from Base, and not in ordinary member fields. Each property reads its
' own key, and its setter raises HasChanged only when the new value differs. The query methods all
' follow one sequence. They first call goTranConnect.setContext, then hand the search to a method
' on goTranConnect.tran that fills the caller's DataTable, and they report failure as a False
' return plus the ByRef lErrNo and sErrDescr. getAllRemittanceInfoByPropId and
' GetRemittanceByINTERAFCECONTROLID then copy the first returned row into this same instance
' through Unpack.
#Region " Remittance Business Rule "
''' <summary>
''' The class stores no data of its own, so any new field needs both an InitializeProperty call in
''' New and a property that reads and writes the same key.
''' </summary>
Public Class Remittance
    Inherits Base

#Region "Member Variables"

    'property Id Mapped to colProperties Item Id
    Public Property RemittanceID() As Int32
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Int32)
            ' The setter compares before writing, so assigning the value already held leaves
            ' HasChanged as it was; the same guard is repeated in every property below. Callers of
            ' getInfo must set this value first, because it is the lookup key there.
            If (mColProperties.Item("id") <> Value) Then
                HasChanged() = True
                mColProperties.Item("id") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The query methods below take their interface control key from a parameter and do not read
    ''' this property.
    ''' </summary>
    Public Property InterfaceControlID() As Int32
        Get
            Return mColProperties.Item("interfacecontrolid")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("interfacecontrolid") <> Value) Then
                HasChanged() = True
                mColProperties.Item("interfacecontrolid") = Value
            End If
        End Set
    End Property

    Public Property RowNumber() As Int32
        Get
            Return mColProperties.Item("rownumber")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("rownumber") <> Value) Then
                HasChanged() = True
                mColProperties.Item("rownumber") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' getAllRemittanceInfoByPropId reads this value as its search key, so it must be set before
    ''' that call.
    ''' </summary>
    Public Property PropertyId() As Int32
        Get
            Return mColProperties.Item("propertyid")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("propertyid") <> Value) Then
                HasChanged() = True
                mColProperties.Item("propertyid") = Value
            End If
        End Set
    End Property

    Public Property ApplicationCode() As Int32
        Get
            Return mColProperties.Item("applicationcode")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("applicationcode") <> Value) Then
                HasChanged() = True
                mColProperties.Item("applicationcode") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' GetRemittanceByBatchNo and GetEffDatesByBatchNo both search on this value, so it has to be
    ''' set before either is called.
    ''' </summary>
    Public Property BatchNumber() As Int32
        Get
            Return mColProperties.Item("batchnumber")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("batchnumber") <> Value) Then
                HasChanged() = True
                mColProperties.Item("batchnumber") = Value
            End If
        End Set
    End Property

    Public Property SequenceNumber() As Int32
        Get
            Return mColProperties.Item("sequencenumber")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("sequencenumber") <> Value) Then
                HasChanged() = True
                mColProperties.Item("sequencenumber") = Value
            End If
        End Set
    End Property

    Public Property CheckDigit() As Int32
        Get
            Return mColProperties.Item("checkdigit")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("checkdigit") <> Value) Then
                HasChanged() = True
                mColProperties.Item("checkdigit") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The constructor registers this key with the integer 0, so until a row is loaded or a value
    ''' is assigned, the getter converts that stored integer to Decimal on the way out.
    ''' </summary>
    Public Property AmountPaid() As Decimal
        Get
            Return mColProperties.Item("amountpaid")
        End Get
        Set(ByVal Value As Decimal)
            If (mColProperties.Item("amountpaid") <> Value) Then
                HasChanged() = True
                mColProperties.Item("amountpaid") = Value
            End If
        End Set
    End Property

    Public Property MiscellaneousField() As Int32
        Get
            Return mColProperties.Item("miscellaneousfield")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("miscellaneousfield") <> Value) Then
                HasChanged() = True
                mColProperties.Item("miscellaneousfield") = Value
            End If
        End Set
    End Property

    Public Property CashierNumber() As Int32
        Get
            Return mColProperties.Item("cashiernumber")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("cashiernumber") <> Value) Then
                HasChanged() = True
                mColProperties.Item("cashiernumber") = Value
            End If
        End Set
    End Property

    Public Property StubNumber() As Int32
        Get
            Return mColProperties.Item("stubnumber")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("stubnumber") <> Value) Then
                HasChanged() = True
                mColProperties.Item("stubnumber") = Value
            End If
        End Set
    End Property

    Public Property CheckNumber1() As Int32
        Get
            Return mColProperties.Item("checknumber1")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("checknumber1") <> Value) Then
                HasChanged() = True
                mColProperties.Item("checknumber1") = Value
            End If
        End Set
    End Property
    Public Property TaxYear() As Int32
        Get
            Return mColProperties.Item("taxyear")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("taxyear") <> Value) Then
                HasChanged() = True
                mColProperties.Item("taxyear") = Value
            End If
        End Set
    End Property
    Public Property CheckNumber2() As Int32
        Get
            Return mColProperties.Item("checknumber2")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("checknumber2") <> Value) Then
                HasChanged() = True
                mColProperties.Item("checknumber2") = Value
            End If
        End Set
    End Property

    Public Property RecStatus() As Int32
        Get
            Return mColProperties.Item("recstatus")
        End Get
        Set(ByVal Value As Int32)
            If (mColProperties.Item("recstatus") <> Value) Then
                HasChanged() = True
                mColProperties.Item("recstatus") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' String properties are registered with an empty string, so a new object compares and returns
    ''' "" rather than Nothing until it is loaded.
    ''' </summary>
    Public Property PropertyNumber() As String
        Get
            Return (mColProperties.Item("propertynumber"))
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("propertynumber") <> Value) Then
                HasChanged() = True
                mColProperties.Item("propertynumber") = Value
            End If
        End Set
    End Property
    Public Property RecordKey() As String
        Get
            Return (mColProperties.Item("recordkey"))
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("recordkey") <> Value) Then
                HasChanged() = True
                mColProperties.Item("recordkey") = Value
            End If
        End Set
    End Property

    Public Property LenderCode() As String
        Get
            Return (mColProperties.Item("lendercode"))
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("lendercode") <> Value) Then
                HasChanged() = True
                mColProperties.Item("lendercode") = Value
            End If
        End Set
    End Property
    Public Property BankCode() As String
        Get
            Return (mColProperties.Item("bankcode"))
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("bankcode") <> Value) Then
                HasChanged() = True
                mColProperties.Item("bankcode") = Value
            End If
        End Set
    End Property
    Public Property MVPProcessStatus() As String
        Get
            Return (mColProperties.Item("mvpprocessstatus"))
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("mvpprocessstatus") <> Value) Then
                HasChanged() = True
                mColProperties.Item("mvpprocessstatus") = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' This key is spelled in capitals here and in the constructor, and the two spellings must
    ''' match for the lookup to find the registered entry.
    ''' </summary>
    Public Property SuspenseAcctStatus() As String
        Get
            Return (mColProperties.Item("SUSPENSEACCTSTATUS"))
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("SUSPENSEACCTSTATUS") <> Value) Then
                HasChanged() = True
                mColProperties.Item("SUSPENSEACCTSTATUS") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Date properties start at the moment of construction because New registers them with Now(),
    ''' so an unsaved object carries that time.
    ''' </summary>
    Public Property ProcessingDate() As Date
        Get
            Return mColProperties.Item("processingdate")
        End Get
        Set(ByVal Value As Date)
            If (mColProperties.Item("processingdate") <> Value) Then
                HasChanged() = True
                mColProperties.Item("processingdate") = Value
            End If
        End Set
    End Property

    Public Property CashProcessDate() As Date
        Get
            Return mColProperties.Item("cashprocessdate")
        End Get
        Set(ByVal Value As Date)
            If (mColProperties.Item("cashprocessdate") <> Value) Then
                HasChanged() = True
                mColProperties.Item("cashprocessdate") = Value
            End If
        End Set
    End Property

    Public Property CashEffectiveDate() As Date
        Get
            Return mColProperties.Item("casheffectivedate")
        End Get
        Set(ByVal Value As Date)
            If (mColProperties.Item("casheffectivedate") <> Value) Then
                HasChanged() = True
                mColProperties.Item("casheffectivedate") = Value
            End If
        End Set
    End Property

    Public Property MVPProcessDate() As Date
        Get
            Return mColProperties.Item("mvpprocessdate")
        End Get
        Set(ByVal Value As Date)
            If (mColProperties.Item("mvpprocessdate") <> Value) Then
                HasChanged() = True
                mColProperties.Item("mvpprocessdate") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both the getter and the comparison call ToString, so a stored value that is not a String,
    ''' such as one copied from a DataRow, is read and compared as text.
    ''' </summary>
    Public Property InvalidReceiptGL() As String
        Get
            Return mColProperties.Item("INVALIDRECEIPTGL").ToString
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("INVALIDRECEIPTGL").ToString <> Value) Then
                HasChanged() = True
                mColProperties.Item("INVALIDRECEIPTGL") = Value
            End If
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Every key that a property reads must be registered here with a default value whose type
    ''' fixes how UnpackMe treats a DBNull for it. Integer keys start at 0, text keys at "", and
    ''' dates at the current time.
    ''' </summary>
    Public Sub New()
        msOBJECTNAME = "Remittance"
        msEffectiveDating = "Date"
        InitializeProperty("id", 0, "mRemittanceid")
        InitializeProperty("interfacecontrolid", 0, "minterfacecontrolid")
        InitializeProperty("rownumber", 0, "mrownumber")
        InitializeProperty("propertyid", 0, "mpropertyid")
        InitializeProperty("taxyear", 0, "mtaxyear")
        InitializeProperty("recstatus", 0, "mrecstatus")
        InitializeProperty("applicationcode", 0, "mapplicationcode")
        InitializeProperty("batchnumber", 0, "mbatchnumber")
        InitializeProperty("sequencenumber", 0, "msequencenumber")
        ' The default here is the integer 0, not a Decimal, which lands in the same DBNull branch
        ' of UnpackMe as the Decimal values.
        InitializeProperty("amountpaid", 0, "mamountpaid")
        InitializeProperty("checkdigit", 0, "mcheckdigit")
        InitializeProperty("miscellaneousfield", 0, "mmiscellaneousfield")
        InitializeProperty("cashiernumber", 0, "mcashiernumber")
        InitializeProperty("stubnumber", 0, "mstubnumber")
        InitializeProperty("checknumber1", 0, "mchecknumber1")
        InitializeProperty("checknumber2", 0, "mchecknumber2")
        InitializeProperty("propertynumber", "", "mpropertynumber")
        InitializeProperty("mvpprocessstatus", "", "mvpprocessstatus")
        InitializeProperty("recordkey", "", "mrecordkey")
		' Each Now() call is made separately, so these four defaults can differ by the small time
		' that passes between the calls.
		InitializeProperty("mvpprocessdate", Now(), "mvpprocessdate")
		InitializeProperty("processingdate", Now(), "mprocessingdate")
        InitializeProperty("cashprocessdate", Now(), "mcashprocessdate")
        InitializeProperty("casheffectivedate", Now(), "mcasheffectivedate")
        ' This call and the three that follow use mixed-case or capitalised key and member names,
        ' unlike the lowercase ones above.
        InitializeProperty("LenderCode", "", "MLENDERCODE")
        InitializeProperty("BankCode", "", "MBANKCODE")
        InitializeProperty("SUSPENSEACCTSTATUS", "", "MSUSPENSEACCTSTATUS")
        InitializeProperty("INVALIDRECEIPTGL", "", "MINVALIDRECEIPTGL")
    End Sub

	''' <summary>
	''' This Shared overload accepts a Remittance reference, widens it to Base and forwards every
	''' argument unchanged, so the Base implementation does the actual copying from sData and dtRow.
	''' </summary>
	Public Overloads Shared Function Unpack(ByRef obj As Remittance, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim oBase As Base = obj
		Return oBase.Unpack(oBase, sData, dtRow, iIndex, lErrNo, sErrDescr)
	End Function

	''' <summary>
	''' Returns True only when the lookup succeeds and yields at least one row. It fills dtTable but
	''' does not copy any row into this object's properties.
	''' </summary>
	Public Function getInfo(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sValues(,) As String
		' Any runtime error from here on jumps to ErrorRoutine, where validateError fills lErrNo
		' and sErrDescr and the function returns False.
		On Error GoTo ErrorRoutine
		Dim bCheckCOntext As Boolean
		' The transaction context must be set before goTranConnect.tran is used; if it fails, the
		' method returns False with the error values that setContext supplied.
		bCheckCOntext = goTranConnect.setContext(False, lErrNo, sErrDescr)
		If Not bCheckCOntext Then
			Return False
		End If

		If Not goTranConnect.tran.getRemittanceInfo(Me.RemittanceID, sValues, dtTable, dtEffDate, lErrNo, sErrDescr) Then
			Return False
		Else
			If dtTable.Rows.Count > 0 Then
				Return True
			Else
				' An empty result is reported as False, just like a failed query, although lErrNo
				' and sErrDescr are left as the query set them; callers can tell the two apart
				' only through those values.
				Return False
			End If
		End If
		Exit Function
ErrorRoutine:
		validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
		Return False
	End Function
	''' <summary>
	''' This method differs from getInfo because it returns True whenever the query succeeds, even
	''' when dtTable ends up with no rows, so callers must check Rows.Count themselves.
	''' </summary>
	Public Function getSuspenseRecords(ByRef dtTable As DataTable, ByVal dtEffDate As Date, ByVal dtFromDate As Date, ByVal dtToDate As Date, ByVal sStatus As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sValues(,) As String
		On Error GoTo ErrorRoutine
		Dim bCheckCOntext As Boolean
		bCheckCOntext = goTranConnect.setContext(False, lErrNo, sErrDescr)
		If Not bCheckCOntext Then
			Return False
		End If

		' The date range, status and effective date go through to getSuspenseInfo unchanged, and
		' this method applies no filtering of its own.
		If Not goTranConnect.tran.getSuspenseInfo(dtFromDate, dtToDate, sStatus, sValues, dtTable, dtEffDate, lErrNo, sErrDescr) Then
			Return False
		End If
		Return True
		Exit Function
ErrorRoutine:
		validateError(moErrorHandler, lErrNo, sErrDescr, "getSuspenseRecords", msOBJECTNAME)
		Return False
	End Function

	''' <summary>
	''' Searches on the current PropertyId and then loads only the first returned row into this
	''' object. For example, with three matching rows the properties take row 0's values, and rows 1
	''' and 2 remain only in dtTable.
	''' </summary>
	Public Function getAllRemittanceInfoByPropId(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sValues(,) As String
		On Error GoTo ErrorRoutine
		Dim bCheckCOntext As Boolean
		bCheckCOntext = goTranConnect.setContext(False, lErrNo, sErrDescr)
		If Not bCheckCOntext Then
			Return False
		End If
		If Not goTranConnect.tran.getRemittanceByPropertyId(Me.PropertyId, sValues, dtTable, dtEffDate, lErrNo, sErrDescr) Then
			Return False
		End If
		'Set Property Values
		If dtTable.Rows.Count > 0 Then
			' The True result requires both at least one row and a successful unpack; any other
			' outcome falls through to Return False.
			If Unpack(Me, sValues, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
				Return True
			End If
		End If
		Return False

		Exit Function
ErrorRoutine:
		validateError(moErrorHandler, lErrNo, sErrDescr, "getAllRemittanceInfoByPropId", msOBJECTNAME)
		Return False
	End Function
	''' <summary>
	''' The interface control key comes from the lREMITTANCEID argument, not from this object's
	''' InterfaceControlID or RemittanceID. As in the method above, the first row is copied into
	''' this instance.
	''' </summary>
	Public Function GetRemittanceByINTERAFCECONTROLID(ByVal lREMITTANCEID As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sValues(,) As String
		On Error GoTo ErrorRoutine
		Dim bCheckCOntext As Boolean
		bCheckCOntext = goTranConnect.setContext(False, lErrNo, sErrDescr)
		If Not bCheckCOntext Then
			Return False
		End If

		If Not goTranConnect.tran.getRemittanceByInterfaceId(lREMITTANCEID, sValues, dtTable, dtEffDate, lErrNo, sErrDescr) Then
			Return False
		End If
		'Set Property Values
		If dtTable.Rows.Count > 0 Then
			If Unpack(Me, sValues, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
				Return True
			End If
		End If
		Return False
		Exit Function
ErrorRoutine:
		validateError(moErrorHandler, lErrNo, sErrDescr, "getRemittanceByINTERAFCEID", msOBJECTNAME)
		Return False
	End Function
	''' <summary>
	''' For each registered key that has an entry in mColDBNames, this copies that column from dtRow
	''' into the property collection by index. The writes skip the property setters, so HasChanged
	''' is not raised field by field. Keys with no database name keep their current values.
	''' </summary>
	Public Overridable Function UnpackMe(ByRef oRemittance As Remittance, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Try
			With oRemittance
				Dim i As Integer
				Dim sKey As String
				For i = 0 To .Properties.Count - 1
					sKey = .Properties.Keys.Get(i)
					If .mColDBNames.Contains(sKey) Then
						' A DBNull is replaced according to the runtime type of the value
						' currently held, not the property's declared type. For example,
						' amountpaid holding 12.5 becomes 0, a date becomes the literal below, and
						' a string becomes a single space.
						If dtRow(.mColDBNames(sKey)) Is System.DBNull.Value Then
							Select Case .Properties.Item(i).GetType.ToString
								Case "System.Int32", "System.Decimal"
									.Properties.Item(i) = 0
								Case "System.DateTime"
									.Properties.Item(i) = #1/1/1910#
								Case Else
									.Properties.Item(i) = " "
							End Select
						Else
							.Properties.Item(i) = dtRow(.mColDBNames(sKey))
						End If
					End If
				Next

				' Once every field is copied, the object is marked as loaded and unchanged, so
				' later setter calls compare against the database values.
				.IsNew = False
				.HasChanged = False
				.IsLoaded = True
				Return True
			End With

		Catch ex As Exception
			' If an exception occurs partway through the loop, the fields already copied keep
			' their new values while IsNew, HasChanged and IsLoaded stay as they were.
			ErrHandle(ex)
			Return False
		End Try

	End Function
	''' <summary>
	''' Searches on the current BatchNumber and returns True only if rows come back; the rows stay
	''' in dtTable and are not unpacked.
	''' </summary>
	Public Function GetRemittanceByBatchNo(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sValues(,) As String
		On Error GoTo ErrorRoutine
		Dim bCheckCOntext As Boolean
		bCheckCOntext = goTranConnect.setContext(False, lErrNo, sErrDescr)
		If Not bCheckCOntext Then
			Return False
		End If

		If Not goTranConnect.tran.getRemittancebyBatch(Me.BatchNumber, sValues, dtTable, dtEffDate, lErrNo, sErrDescr) Then
			Return False
		Else
			If dtTable.Rows.Count > 0 Then
				Return True
			Else
				Return False
			End If
		End If
		Exit Function
ErrorRoutine:
		validateError(moErrorHandler, lErrNo, sErrDescr, "getRemittanceByBatchNo", msOBJECTNAME)
		Return False
	End Function
	''' <summary>
	''' No On Error handler is installed here, so a runtime exception reaches the caller instead of
	''' passing through validateError. As in the other methods, a successful query with no rows
	''' returns False.
	''' </summary>
	Public Function GetEffDatesByBatchNo(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sValues(,) As String
		Dim bCheckCOntext As Boolean
		bCheckCOntext = goTranConnect.setContext(False, lErrNo, sErrDescr)
		If Not bCheckCOntext Then
			Return False
		End If

		If goTranConnect.tran.getEffDtForBatch(Me.BatchNumber, sValues, dtTable, dtEffDate, lErrNo, sErrDescr) Then
			If dtTable.Rows.Count > 0 Then
				Return True
			End If
		End If
		Return False
	End Function
	''' <summary>
	''' No effective date is passed here, and dtTable comes first in the argument list of
	''' getRemittanceForMonth. The status and date range go through unchanged, and the method
	''' returns True only when at least one row is found.
	''' </summary>
	Public Function GetRemittanceForMonth(ByRef dtTable As DataTable, ByVal sStatus As String, ByVal dtFromDate As Date, ByVal dtToDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim sValues(,) As String
		On Error GoTo ErrorRoutine
		Dim bCheckCOntext As Boolean
		bCheckCOntext = goTranConnect.setContext(False, lErrNo, sErrDescr)
		If Not bCheckCOntext Then
			Return False
		End If

		If Not goTranConnect.tran.getRemittanceForMonth(dtTable, sStatus, dtFromDate, dtToDate, sValues, lErrNo, sErrDescr) Then
			Return False
		Else
			If dtTable.Rows.Count > 0 Then
				Return True
			Else
				Return False
			End If
		End If

		Exit Function
ErrorRoutine:
		validateError(moErrorHandler, lErrNo, sErrDescr, "getRemittanceForMonth", msOBJECTNAME)
		Return False
	End Function

End Class
#End Region

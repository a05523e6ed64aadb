' Represents a date-dated main record whose fields live in the Base property collection, and adds
' lookups plus one combined save. The DataSet lookups set the read context, ask goTranConnect.tran
' for rows and return True only when rows come back. getInfoById also copies the first row into
' this object. saveDTCrows loads this object, a DTCTran and a DTCTranDetail for each detail row
' from the caller's tables. It links the tran to the main row, and each detail to the tran, by Id.
' It persists them in that order under one write context, then completes or aborts it.
Option Strict Off
Option Explicit On

' create a DTCMain record, a DTCTran record and a DTCTranDetail record

Imports Microsoft.VisualBasic
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Public Class DTCMain
	Inherits Base

	Private mcolDTCMain As New Collection
	
	Public Sub new()
		MyBase.New()
		msOBJECTNAME = "DTCMain"
		msEffectiveDating = "Date"
		'***************************************
		'Tables.colDTCMain property assignments
		'***************************************
		InitializeProperty("id", 0, "mdtcMainId")
		' TransDate and DTCYear default to the date and year of dtNow at construction, so an
		' unloaded object still carries those values.
		InitializeProperty("TransDate", dtNow.Date, "mtransDate")
		InitializeProperty("Status", 0, "mstatus")
		InitializeProperty("DTCYear", dtNow.Year, "mdtcYear")
		InitializeProperty("PropertyId", 0, "mpropertyId")
		InitializeProperty("PropertyNumber", "", "mpropertyNumber")
		
	End Sub
	
    Public Property colDTCMain() As Collection
				Get
					colDTCMain = mcolDTCMain
				End Get
				Set(ByVal Value As Collection)
					mcolDTCMain = Value
				End Set
			End Property
    Public Overloads Property DTCMainId() As Integer
				Get
					DTCMainId = mColProperties.Item("id")
				End Get
				Set(ByVal Value As Integer)
					' The id setter never sets HasChanged, unlike the other setters.
					mColProperties.Item("id") = Value
				End Set
	End Property

	Public Property TransDate() As Date
				Get
					TransDate = mColProperties.Item("TransDate")
				End Get
				Set(ByVal value As Date)
					If value <> mColProperties.Item("TransDate") Then
						HasChanged = True
						mColProperties.Item("TransDate") = value
					End If
				End Set
	End Property
	
	Public Property Status() As Integer
				Get
					Status = mColProperties.Item("Status")
				End Get
				Set(ByVal value As Integer)
					If mColProperties.Item("Status") <> value Then
						HasChanged = True
						mColProperties.Item("Status") = value
					End If
				End Set
	End Property

	Public Property DTCYear() As Integer
				Get
					DTCYear = mColProperties.Item("DTCYear")
				End Get
				Set(ByVal value As Integer)
					If mColProperties.Item("DTCYear") <> value Then
						HasChanged = True
						mColProperties.Item("DTCYear") = value
					End If
				End Set
	End Property

	Public Property PropertyId() As Integer
				Get
					PropertyId = mColProperties.Item("PropertyId")
				End Get
				Set(ByVal value As Integer)
					If mColProperties.Item("PropertyId") <> value Then
						HasChanged = True
						mColProperties.Item("PropertyId") = value
					End If
				End Set
	End Property

	Public Property PropertyNumber() As String
				Get
					PropertyNumber = mColProperties.Item("PropertyNumber")
				End Get
				Set(ByVal value As String)
					If mColProperties.Item("PropertyNumber") <> value Then
						HasChanged = True
						mColProperties.Item("PropertyNumber") = value
					End If
				End Set
	End Property

    ''' <summary>
    ''' The as-of time given to the lookup is a fresh goOSInfo timestamp on each call. A failed
    ''' context, a failed lookup or an exception all return False, because Finally always returns
    ''' retval; exceptions also go to ErrHandle. Nothing is copied into this object.
    ''' </summary>
    Function getInfoByPropertyNumber(ByVal sPropertyNumber As String, ByRef mDataset As DataSet, ByVal sTableName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim dtTaxBal As Date
        Dim retval As Boolean
        retval = False
        Try
            If goTranConnect.setContext(False) Then
                dtTaxBal = goOSInfo.getCurrentTimeStamp()

                If goTranConnect.tran.getDTCMainInfoByPropertyNumber(sPropertyNumber, dtTaxBal, sTableName, mDataset, lErrNo, sErrDescr) Then

                    ' If the lookup succeeds but mDataset has no table named sTableName, Tables
                    ' returns Nothing and the Rows access throws, so the Catch turns the result
                    ' into False.
                    If mDataset.Tables(sTableName).Rows.Count > 0 Then
                        retval = True
                    End If
                End If
            End If
        Catch ex As Exception
            ErrHandle(ex)
        Finally
            getInfoByPropertyNumber = retval
        End Try
    End Function
    ''' <summary>
    ''' Follows the same True-only-with-rows rule as getInfoByPropertyNumber, but the lookup gets
    ''' only the table name and the dataset, with no time argument.
    ''' </summary>
    Function getAllDTCFundsxRef(ByRef mDataset As DataSet, ByVal sTableName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtTaxBal As Date
        Dim retval As Boolean
        retval = False
        Try
            If goTranConnect.setContext(False) Then
                dtTaxBal = goOSInfo.getCurrentTimeStamp()
                If goTranConnect.tran.getAllDTCFundsxRef(sTableName, mDataset, lErrNo, sErrDescr) Then
                    If mDataset.Tables(sTableName).Rows.Count > 0 Then
                        retval = True
                    End If
                End If
            End If

        Catch ex As Exception
            ErrHandle(ex)
        Finally
            getAllDTCFundsxRef = retval
        End Try
    End Function
    ''' <summary>
    ''' Uses the same pattern and result rule as getAllDTCFundsxRef, for the workflow
    ''' cross-reference lookup.
    ''' </summary>
    Function getAllDTCWorkFlowxRef(ByRef mDataset As DataSet, ByVal sTableName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtTaxBal As Date
        Dim retval As Boolean
        retval = False
        Try
            If goTranConnect.setContext(False) Then
                dtTaxBal = goOSInfo.getCurrentTimeStamp()
                If goTranConnect.tran.getAllDTCWorkFlowxRef(sTableName, mDataset, lErrNo, sErrDescr) Then
                    If mDataset.Tables(sTableName).Rows.Count > 0 Then
                        retval = True
                    End If
                End If
            End If

        Catch ex As Exception
            ErrHandle(ex)
        Finally
            getAllDTCWorkFlowxRef = retval
        End Try
    End Function

    ''' <summary>
    ''' Returns Unpack's result for the first row, so an empty lookup returns False and leaves the
    ''' properties untouched.
    ''' </summary>
    Function getInfoById(ByVal mainId As Integer) As Boolean

        Dim dtable As DataTable
        Dim dtTaxBal As Date
        Dim retval As Boolean
        dtable = New DataTable("DTCMain")
        retval = False

        Try
            If goTranConnect.setContext(False) Then
                dtTaxBal = goOSInfo.getCurrentTimeStamp()
                If goTranConnect.tran.getDTCMainInfoById(mainId, dtTaxBal, "DTCMain", dtable) Then
                    If dtable.Rows.Count > 0 Then
                        retval = Unpack(Me, Nothing, dtable.Rows(0), 0)
                    End If
                End If
            End If

        Catch ex As Exception
            ErrHandle(ex)
        Finally
            getInfoById = retval
        End Try
    End Function

    ''' <summary>
    ''' mdatatableDTCMain and mdatatableDTCTran must each hold a row, because Rows(0) is read and
    ''' this method has no handler. Only their first rows are used. The detail table may be empty,
    ''' and then no details are written. One timestamp is taken and passed to every Persist call.
    ''' The rows are saved in one transaction, together or not at all; True when all are saved.
    ''' </summary>
    Public Function saveDTCrows(ByRef oTranConnect As TranConnect, ByRef mdatatableDTCMain As DataTable, ByRef mdatatableDTCTran As DataTable, ByRef mdatatableDTCTranDetail As DataTable, ByVal sUserId As String, Optional ByVal bNewDelinquency As Boolean = False) As Boolean
        Dim dtTransTimeStamp As Date
        Dim oDTCTran As New DTCTran
        Dim datarowTranDetail As DataRow
        Dim oDTCTranDetail As DTCTranDetail
        Dim bSaved As Boolean = True

        saveDTCrows = False
        ' If the write context cannot be set, the function returns False before anything is
        ' unpacked, and neither setComplete nor setAbort runs.
        If Not oTranConnect.setContext(True) Then Exit Function


        ' Time stamp all db changes using the timestamp generated from the server via goOSInfo
        dtTransTimeStamp = goOSInfo.getCurrentTimeStamp()


        ' The main row's values overwrite this object's properties before either Persist branch;
        ' the end-effective date is then set from the string "9999-12-31".
        Me.Unpack(Me, Nothing, mdatatableDTCMain.Rows(0), 0)
        Me.EndEffDate = "9999-12-31"
        ''Set the Transfer Status is avail to make sale
        If bNewDelinquency Then
            Me.IsNew = True
            bSaved = Me.Persist(oTranConnect, 0, dtTransTimeStamp, sUserId)
        ElseIf Me.Status = 900 Then
            Me.IsNew = False
            Me.HasChanged = True
            bSaved = Me.Persist(oTranConnect, 0, dtTransTimeStamp, sUserId)
        End If

        oDTCTran.Unpack(oDTCTran, Nothing, mdatatableDTCTran.Rows(0), 0)
        ' Me.Id is read after the main Persist, so the tran row links to whatever Id that call
        ' leaves on this object.
        oDTCTran.DTCMainId = Me.Id
        ' The begin date and change stamp come from the local clock, while every Persist receives
        ' the server timestamp dtTransTimeStamp.
        oDTCTran.BegEffDate = DateTime.Now
        oDTCTran.ChangeTimeStamp = DateTime.Now
        ' Whatever transaction id the caller's row held is replaced with 0 before the insert.
        oDTCTran.DTCTransactionId = 0
        ' For example, a main row loaded with Status 900 gives the tran activity 9000 and step
        ' 100; any other status keeps the values from the caller's tran row.
        If Me.Status = 900 Then
            oDTCTran.DTCWorkflowActivity = 9000
            oDTCTran.DTCWorkflowStep = 100
        End If
        oDTCTran.IsNew = True

        ' AndAlso short-circuits, so once any save returns False every later Persist is skipped,
        ' and the loop still runs without saving.
        bSaved = bSaved AndAlso oDTCTran.Persist(oTranConnect, 0, dtTransTimeStamp, sUserId)

        'save DTCTranDetail
        For Each datarowTranDetail In mdatatableDTCTranDetail.Rows
            oDTCTranDetail = New DTCTranDetail
            oDTCTranDetail.Unpack(oDTCTranDetail, Nothing, datarowTranDetail, 0)
            oDTCTranDetail.BegEffDate = DateTime.Now
            oDTCTranDetail.ChangeTimeStamp = DateTime.Now
            oDTCTranDetail.IsNew = True
            oDTCTranDetail.DTCTranId = oDTCTran.Id
            bSaved = bSaved AndAlso oDTCTranDetail.Persist(oTranConnect, 0, dtTransTimeStamp, sUserId)
            oDTCTranDetail = Nothing
        Next

        ' The return value is setComplete's result, so a failed commit still returns False; a
        ' failed save aborts instead.
        If bSaved Then
            saveDTCrows = oTranConnect.setComplete(True)
        Else
            oTranConnect.setAbort()
        End If

    End Function


End Class

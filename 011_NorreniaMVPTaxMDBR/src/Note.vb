' Holds one note's fields in the inherited property collection, keyed by property name, and can
' load every note attached to a given object into a child collection. Each setter except noteId
' compares before writing, so HasChanged is raised only by a real change, and each keyword setter
' also derives its matching soundex code. getInfo needs objectId and objectType set first; it then
' queries through goTranConnect and unpacks one new Note per returned row into mcolNote. clone
' copies a note and, recursively, its child notes.
Option Strict Off
Option Explicit On
Public Class Note
Inherits Base
	
	''' <summary>
	''' Child notes filled by getInfo and keyed by id string; the colNote setter swaps in a whole
	''' new collection, and getInfo then adds to whichever collection is current.
	''' </summary>
	Private mcolNote As New Collection
	
	Public Sub New()
		
		MyBase.New()
		
		msOBJECTNAME = "Note"
		msEffectiveDating = "Date"
		
		' Each property is registered with its name and default; the taxYear property reads and
		' writes "begTaxYear", while "endTaxYear" has no accessor in this class.
		MyBase.InitializeProperty("begTaxYear", 0, "mtaxYear")
		MyBase.InitializeProperty("endTaxYear", 0, "")
		MyBase.InitializeProperty("id", 0, "mnoteId")
		MyBase.InitializeProperty("objectType", "", "mobjectType")
        MyBase.InitializeProperty("objectId", 0, "mobjectId")
		MyBase.InitializeProperty("noteText", "", "mnoteText")
        MyBase.InitializeProperty("keyword1", "", "mkeyword1")
        MyBase.InitializeProperty("soundex1", "", "msoundex1")
        MyBase.InitializeProperty("keyword2", "", "mkeyword2")
        MyBase.InitializeProperty("soundex2", "", "msoundex2")
        MyBase.InitializeProperty("keyword3", "", "mkeyword3")
        MyBase.InitializeProperty("soundex3", "", "msoundex3")
        MyBase.InitializeProperty("privacy", 0, "mprivacy")
        MyBase.InitializeProperty("createTimeStamp", dtNow, "mcreateTimeStamp")
		
	End Sub
	
	Public Property noteId() As Integer
		Get
            noteId = mColProperties.Item("id")
		End Get
		Set(ByVal Value As Integer)
            ' Unlike the other setters, this writes without comparing and never sets HasChanged.
            mColProperties.Item("id") = Value
		End Set
	End Property
	
    Public Property createTimeStamp() As Date
		Get
            createTimeStamp = mColProperties.Item("createTimeStamp")
		End Get
		Set(ByVal Value As Date)
            ' Comparing first means reassigning the stored value leaves HasChanged as it was; with
            ' Option Strict Off the comparison is late-bound against the Object held in the
            ' collection.
            If (mColProperties.Item("createTimeStamp") <> Value) Then
                HasChanged = True
                mColProperties.Item("createTimeStamp") = Value
            End If
		End Set
	End Property
	
    Public Property colNote() As Collection
		Get
			colNote = mcolNote
		End Get
		Set(ByVal Value As Collection)
			mcolNote = Value
		End Set
	End Property
	
	Public Property privacy() As Integer
		Get
            privacy = mColProperties.Item("privacy")
		End Get
		Set(ByVal Value As Integer)
            If (mColProperties.Item("privacy") <> Value) Then
                HasChanged = True
                mColProperties.Item("privacy") = Value
            End If
		End Set
	End Property
	
	Public Property soundex3() As String
		Get
            soundex3 = mColProperties.Item("soundex3")
		End Get
		Set(ByVal Value As String)
            If (mColProperties.Item("soundex3") <> Value) Then
                HasChanged = True
                mColProperties.Item("soundex3") = Value
            End If
		End Set
	End Property
	
	Public Property keyword3() As String
		Get
            keyword3 = mColProperties.Item("keyword3")
		End Get
		Set(ByVal Value As String)
            If (mColProperties.Item("keyword3") <> Value) Then
                ' Writes soundex3 straight into the collection rather than through its setter;
                ' HasChanged is still raised on the next line.
                mColProperties.Item("soundex3") = CS.Soundex.getSoundexId(Value)
                HasChanged = True
            End If
            ' The keyword is stored even when unchanged, but its soundex is recomputed only when
            ' the keyword differs.
            mColProperties.Item("keyword3") = Value
		End Set
	End Property
	
	Public Property soundex2() As String
		Get
            soundex2 = mColProperties.Item("soundex2")
		End Get
		Set(ByVal Value As String)
            If (mColProperties.Item("soundex2") <> Value) Then
                HasChanged = True
                mColProperties.Item("soundex2") = Value
            End If
		End Set
	End Property
	
    Public Property keyword2() As String
        Get
            keyword2 = mColProperties.Item("keyword2")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("keyword2") <> Value) Then
                ' Goes through the soundex2 setter, so the code is stored only if it differs from
                ' the current one.
                soundex2 = CS.Soundex.getSoundexId(Value)
                HasChanged = True
            End If
            mColProperties.Item("keyword2") = Value
        End Set
    End Property
	
	Public Property soundex1() As String
		Get
            soundex1 = mColProperties.Item("soundex1")
		End Get
		Set(ByVal Value As String)
            If (mColProperties.Item("soundex1") <> Value) Then
                HasChanged = True
                mColProperties.Item("soundex1") = Value
            End If
		End Set
	End Property
	
    Public Property keyword1() As String
        Get
            keyword1 = mColProperties.Item("keyword1")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("keyword1") <> Value) Then
                ' Same path as keyword2: the derived code passes through the soundex1 setter.
                soundex1 = CS.Soundex.getSoundexId(Value)
                HasChanged = True
            End If
            mColProperties.Item("keyword1") = Value

        End Set
    End Property
	
	Public Property noteText() As String
		Get
            noteText = mColProperties.Item("noteText")
		End Get
		Set(ByVal Value As String)
            If (mColProperties.Item("noteText") <> Value) Then
                HasChanged = True
                mColProperties.Item("noteText") = Value
            End If
		End Set
	End Property

	Public Property taxYear() As Integer
		Get
            ' taxYear is an alias for the "begTaxYear" entry.
            taxYear = mColProperties.Item("begTaxYear")
		End Get
		Set(ByVal Value As Integer)
            If (mColProperties.Item("begTaxYear") <> Value) Then
                HasChanged = True
                mColProperties.Item("begTaxYear") = Value
            End If
		End Set
	End Property
	
	Public Property objectId() As Integer
		Get
            objectId = mColProperties.Item("objectId")
		End Get
		Set(ByVal Value As Integer)
            If (mColProperties.Item("objectId") <> Value) Then
                HasChanged = True
                mColProperties.Item("objectId") = Value
            End If
		End Set
	End Property
	
	Public Property objectType() As String
		Get
            objectType = mColProperties.Item("objectType")
		End Get
		Set(ByVal Value As String)
            If (mColProperties.Item("objectType") <> Value) Then
                HasChanged = True
                mColProperties.Item("objectType") = Value
            End If
		End Set
	End Property
	
	''' <summary>
	''' Returns True only after the query succeeds and every row has been visited; lErrNo and
	''' sErrDescr are passed ByRef into the context and query calls.
	''' </summary>
	Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim oTable As System.Data.DataTable
        Dim lRow As Integer
        Dim aSQL(,) As String

        Try

            getInfo = False

            Dim dtNow As Date
            ' If the context cannot be set, the function returns False without querying.
            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                dtNow = goOSInfo.getCurrentTimeStamp()
                If goTranConnect.tran.getNoteByObjectId(objectId, objectType, dtNow, aSQL, oTable, lErrNo, sErrDescr) Then
                    Dim oNote As Note
                    For lRow = 0 To oTable.Rows.Count - 1
                        oNote = New Note
                        ' Rows that Unpack rejects are skipped and the loop continues with the
                        ' next row.
                        If Unpack(oNote, aSQL, oTable.Rows(lRow), lRow, lErrNo, sErrDescr) Then
                            ' Keys are note ids, and existing entries are never cleared here, so a
                            ' row whose id is already present makes Collection.Add throw; control
                            ' goes to the Catch and getInfo returns False.
                            mcolNote.Add(oNote, CStr(oNote.Id))
                        End If
                    Next lRow
                    getInfo = True
                End If
            End If
        Catch ex As Exception
            ' getInfo keeps the False assigned at the start of the Try.
            ErrHandle(ex)
            Exit Function
        Finally

        End Try

	End Function
	
	Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Note

		' ** -----------------------------------------------
		' ** Function : Clone
		' **
		' ** Abstract : Clones the objects
		' + -----------------------------------------------

		On Error GoTo PROC_ERR

		Dim oNote As Note
        Dim NewNote As New Note

        ' Setters on the new Note raise HasChanged whenever a value differs from its default, so
        ' HasChanged is copied only after all of them, keeping the source's flag.
        With NewNote
			.noteId = noteId
			.BegEffDate = BegEffDate
			.EndEffDate = EndEffDate
            .objectType = objectType
            .objectId = objectId
            .taxYear = taxYear
			.noteText = noteText
			.keyword1 = keyword1
			' The keyword1 setter just derived soundex1 from the keyword; this line overwrites it
			' with the source's stored code, so a source whose soundex1 was set on its own keeps
			' that value in the clone.
			.soundex1 = soundex1
			.keyword2 = keyword2
			.soundex2 = soundex2
			.keyword3 = keyword3
			.soundex3 = soundex3
			.privacy = privacy
			.UserId = UserId
			.createTimeStamp = createTimeStamp
			.EffStatus = EffStatus
			.ChangeTimeStamp = ChangeTimeStamp
			.HasChanged = HasChanged
			.IsDeleted = IsDeleted
			.IsNew = IsNew
            For Each oNote In mcolNote
                ' Each child is deep-copied by a recursive clone and keyed by its noteId.
                .colNote.Add(oNote.clone(), CStr(oNote.noteId))
            Next oNote
		End With

		clone = NewNote

PROC_EXIT:
		oNote = Nothing
        ' Clearing the local does not affect the reference already assigned to clone.
        NewNote = Nothing
		Exit Function

PROC_ERR:
        ' On any error clone is never assigned, so the function returns Nothing after the error is
        ' reported.
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
		GoTo PROC_EXIT

	End Function
	
End Class

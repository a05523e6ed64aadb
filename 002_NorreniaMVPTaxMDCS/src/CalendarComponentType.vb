' Holds one calendar component type record and can also load every type in effect into a keyed
' collection of separate instances. getInfo fetches one row for the id already set on the instance
' and a given date, and unPack copies that row's eight columns into the fields. getAllInfo uses
' the date from goOSInfo, and unPackAllTypes builds one new instance per row. Both loaders first
' set the shared transaction connection's context, report errors through lErrno and sErrDescr, and
' pass caught exceptions to validateError. Only the descr and dateRangeType setters raise
' HasChanged, and only when the value differs.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

Public Class CalendarComponentType

    Private mcalendarComponentTypeId As Integer
    Private mbegEffDate As Date
    Private mendEffDate As Date
    Private mdescr As String
    Private mdateRangeType As Integer

    Private muserId As String
    Private meffStatus As String
    Private mchangeTimeStamp As Date
    ''' <summary>
    ''' Filled only by unPackAllTypes, which clears it first and keys each entry by its id as a
    ''' string.
    ''' </summary>
    Private mcolCalendarComponentType As New Collection
    Private mbHasChanged As Boolean
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean

    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    'Error Handler
    Private Const msOBJECTNAME As String = "CalendarComponentType"
    Private moErrorHandler As ErrorHandler

    Public Property IsDeleted() As Boolean
        Get
            IsDeleted = mbIsDeleted
        End Get

        Set(ByVal value As Boolean)
            mbIsDeleted = value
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
            ' Marking the record changed also clears IsDeleted. Setting False leaves IsDeleted as
            ' it was.
            If Value = True Then
                IsDeleted = False
            End If
            mbHasChanged = Value
        End Set
    End Property

    Public Property colCalendarComponentType() As Collection
        Get
            colCalendarComponentType = mcolCalendarComponentType
        End Get

        Set(ByVal Value As Collection)
            mcolCalendarComponentType = Value
        End Set
    End Property

    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)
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
    Public Property dateRangeType() As Integer
        Get
            dateRangeType = mdateRangeType
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the current value does nothing. If the type is 2, setting 2 again leaves
            ' HasChanged unchanged.
            If Value <> mdateRangeType Then
                HasChanged = True
                mdateRangeType = Value
            End If
        End Set
    End Property

    Public Property descr() As String
        Get
            descr = mdescr
        End Get
        Set(ByVal Value As String)
            ' Truncation happens before the comparison. If a 300-character value has the same
            ' first 255 characters as the current description, the record is not marked changed.
            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            If Value <> mdescr Then
                HasChanged = True
                mdescr = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike descr and dateRangeType, the date, id, user and status setters never raise
    ''' HasChanged.
    ''' </summary>
    Public Property endEffDate() As Date
        Get
            endEffDate = mendEffDate
        End Get
        Set(ByVal Value As Date)
            mendEffDate = Value
        End Set
    End Property
    Public Property begEffDate() As Date
        Get
            begEffDate = mbegEffDate
        End Get
        Set(ByVal Value As Date)
            mbegEffDate = Value
        End Set
    End Property

    Public Property calendarComponentTypeId() As Integer
        Get
            calendarComponentTypeId = mcalendarComponentTypeId
        End Get
        Set(ByVal Value As Integer)
            mcalendarComponentTypeId = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up the id held in mcalendarComponentTypeId, so the caller must set
    ''' calendarComponentTypeId first. Any failed step, including a failed unPack, falls through to
    ''' return False.
    ''' </summary>
    Public Function getInfo(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim tmpdata(,) As String

        Try
            If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
                getInfo = False
                Exit Function
            End If

            If goTranconnect.tran.getCalendarComponentTypeByTypeId(mcalendarComponentTypeId, dtEffDate, tmpdata, lErrno, sErrDescr) Then
                If unPack(tmpdata, lErrno, sErrDescr) Then
                    getInfo = True
                    Exit Function
                End If
            End If

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)
        End Try

        getInfo = False
    End Function
    Public Function getAllInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim tmpdata(,) As String
        Dim dtEffDate As Date

        Try
            ' Unlike getInfo, a non-zero error code on entry stops the load at once, so callers
            ' must pass a cleared code.
            If lErrno <> 0 Then
                getAllInfo = False
                Exit Function
            End If

            Dim oOSInfo As OSInfo = goOSInfo
            ' The lookup date comes from the OS info object, not from the caller.
            dtEffDate = oOSInfo.getCurrentTimeStamp(0, "")

            If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
                getAllInfo = False
                Exit Function
            End If

            If goTranconnect.tran.getAllCalendarComponentTypes(dtEffDate, tmpdata, lErrno, sErrDescr) Then
                If unPackAllTypes(tmpdata, lErrno, sErrDescr) Then
                    getAllInfo = True
                    Exit Function
                End If
            End If

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)
        End Try

        getAllInfo = False
    End Function

    ''' <summary>
    ''' sData is laid out as (column, row). Columns 0 to 7 hold the fields in the order assigned
    ''' below.
    ''' </summary>
    Private Function unPack(ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim index As Integer

        Try
            For index = LBound(sData, 2) To UBound(sData, 2)

                ' Only one row is allowed. With rows 0 and 1, row 0 is copied into the fields
                ' first, then the function returns False at row 1, leaving those values in place.
                If index > 0 Then
                    unPack = False
                    Exit Function
                End If
                mcalendarComponentTypeId = CInt(sData(0, index))
                mbegEffDate = CDate(sData(1, index))
                mendEffDate = CDate(sData(2, index))
                mdescr = sData(3, index)
                ' CShort throws on a value outside the Short range. The exception is caught below
                ' and the function returns False.
                mdateRangeType = CShort(sData(4, index))
                muserId = sData(5, index)
                meffStatus = sData(6, index)
                mchangeTimeStamp = CDate(sData(7, index))
                ' The flags are written to the fields directly, so the HasChanged setter's side
                ' effect on IsDeleted does not run.
                mbIsNew = False
                mbIsDeleted = False
                mbHasChanged = False

            Next index
            unPack = True
        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "unPack", msOBJECTNAME)
            Return False
        End Try
    End Function
    Private Function unPackAllTypes(ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim index As Integer
        Dim coll As CalendarComponentType

        Try
            ' The collection is emptied before any row is read. A failure partway through leaves
            ' only the rows added so far.
            mcolCalendarComponentType.Clear()
            For index = LBound(sData, 2) To UBound(sData, 2)
                ' Each row becomes its own instance. The caller's fields are not touched.
                coll = New CalendarComponentType
                With coll
                    .calendarComponentTypeId = CInt(sData(0, index))
                    .begEffDate = CDate(sData(1, index))
                    .endEffDate = CDate(sData(2, index))
                    ' Because these go through the property setters, descr is cut to 255
                    ' characters, and descr and dateRangeType can set HasChanged to True.
                    .descr = sData(3, index)
                    .dateRangeType = CShort(sData(4, index))
                    .userId = sData(5, index)
                    .effStatus = sData(6, index)
                    .changeTimeStamp = CDate(sData(7, index))
                    .IsNew = False
                    .IsDeleted = False
                    ' This must stay after the setters above. Otherwise a loaded row could remain
                    ' marked changed.
                    .HasChanged = False

                End With
                ' The id becomes the string key. A repeated id within one load throws. That error
                ' is caught, but rows added before it remain in the collection.
                mcolCalendarComponentType.Add(coll, coll.calendarComponentTypeId)
            Next index
            ' An empty result still needs a second dimension for LBound and UBound. Without one,
            ' they throw and the function returns False.
            unPackAllTypes = True
        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "unPackAllTypes", msOBJECTNAME)
            Return False
        End Try
    End Function
End Class

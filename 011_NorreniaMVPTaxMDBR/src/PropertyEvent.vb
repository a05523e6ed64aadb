Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' Holds one property event. Every public method reports success through its Boolean result and
''' failure through lErrNo and sErrDescr.
''' </summary>
<ProgId("PropertyEvent_NET.PropertyEvent")> Public Class PropertyEvent

    'local variable(s) to hold property value(s)
    Private meventID As Integer 'local copy
    Private meventType As Integer 'local copy
    Private mpropertyId As Integer 'local copy
    Private muserId As String 'local copy
    Private meffDate As Date 'local copy
    Private mtaxYear As Integer 'local copy
    Private meventDate As Date
    Private mprocessDate As Date
    Private mbIsUpdated As Boolean

    'local copy
    Private moErrorHandler As CS.ErrorHandler
    Private moConcurrent As CS.Concurrent

    'Constants used in error messages

    Private Const msOBJECTNAME As String = "PropertyEvent"

    Public Property processDate() As Date
        Get
            'used when retrieving value of a property, on the client
            processDate = mprocessDate

        End Get
        Set(ByVal vData As Date)
            'used when assigning a value to the property, on the client
            mprocessDate = vData

        End Set
    End Property


    ''' <summary>
    ''' Decides the persist path: True updates the stored event and False inserts a new one.
    ''' </summary>
    Public Property isUpdated() As Boolean
        Get
            'used when retrieving value of a property, on the client
            isUpdated = mbIsUpdated
        End Get
        Set(ByVal vData As Boolean)
            'used when assigning a value to the property, on the client
            mbIsUpdated = vData
        End Set
    End Property


    Public Property eventDate() As Date
        Get
            'used when retrieving value of a property, on the client
            eventDate = meventDate
        End Get
        Set(ByVal vData As Date)
            'used when assigning a value to the property, on the client
            meventDate = vData
        End Set
    End Property


    Public Property taxYear() As Integer
        Get
            'used when retrieving value of a property, on the client
            taxYear = mtaxYear
        End Get
        Set(ByVal vData As Integer)
            'used when assigning a value to the property, on the client
            mtaxYear = vData
        End Set
    End Property


    Public Property EffDate() As Date
        Get
            'used when retrieving value of a property, on the client
            EffDate = meffDate
        End Get
        Set(ByVal vData As Date)
            'used when assigning a value to the property, on the client
            meffDate = vData
        End Set
    End Property

    Public Property UserId() As String
        Get
            'used when retrieving value of a property, on the client
            UserId = muserId
        End Get
        Set(ByVal vData As String)
            'used when assigning a value to the property, on the client
            muserId = vData
        End Set
    End Property

    Public Property propertyId() As Integer
        Get
            'used when retrieving value of a property, on the client
            propertyId = mpropertyId
        End Get
        Set(ByVal vData As Integer)
            'used when assigning a value to the property, on the client
            mpropertyId = vData
        End Set
    End Property

    Public Property eventType() As Integer
        Get
            'used when retrieving value of a property, on the client
            eventType = meventType
        End Get
        Set(ByVal vData As Integer)
            'used when assigning a value to the property, on the client
            meventType = vData
        End Set
    End Property


    Public Property eventID() As Integer
        Get
            'used when retrieving value of a property, on the client
            eventID = meventID
        End Get
        Set(ByVal vData As Integer)
            'used when assigning a value to the property, on the client
            meventID = vData
        End Set
    End Property


    Public Function persist( _
                         Optional ByRef lErrNo As Integer = 0, _
                         Optional ByRef sErrDescr As String = "") As Boolean
        Dim oRandom As Random = New Random()

        On Error GoTo ErrHnd
        ' If no transaction context can be set, persist exits and returns False.
        If goTranConnect.setContext(, lErrNo, sErrDescr) = False Then GoTo GoExit

        If isUpdated Then

            ' The update writes only event id, property id, tax year and effective date. Event
            ' type, event date and user id are not written on this path.
            If Not goTranConnect.tran.updatePropertyEvent(meventID, _
                                                          mpropertyId, _
                                                          mtaxYear, _
                                                          EffDate, _
                                                          lErrNo, _
                                                          sErrDescr) Then

                GoTo GoExit
            End If

        Else
            'Add new record for distinct calendar
            If Not goTranConnect.tran.insertPropertyEvent(meventID, _
                                                         mpropertyId, _
                                                         EffDate, _
                                                         meventDate, _
                                                         mtaxYear, _
                                                         meventType, _
                                                         muserId, _
                                                         lErrNo, _
                                                         sErrDescr) Then
                GoTo GoExit
            End If
        End If

        persist = True
        GoTo GoExit

' When validateError returns True, the function falls through to GoExit and returns False.
' Otherwise it resumes at the statement after the one that raised the error.
ErrHnd:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME) Then

        Else
            Resume Next
        End If

GoExit:
        oRandom = Nothing

    End Function

    Public Function isRandomIdAvailable( _
                         Optional ByRef lErrNo As Integer = 0, _
                         Optional ByRef sErrDescr As String = "") As Boolean

        Dim lStatCount As Integer
        Dim asStatInfo(,) As String

        On Error GoTo ErrHnd
        ' Starts as True, so early exits after a failed call also return True. Callers should
        ' check lErrNo as well as the result.
        isRandomIdAvailable = True

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.countPropertyEventRandomId(meventID, asStatInfo, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' The first cell holds the count of events that already use this id. Any count above zero
        ' means the id is taken; for example "3" returns False.
        lStatCount = asStatInfo(0, 0)
        If lStatCount > 0 Then
            isRandomIdAvailable = False
        End If

        Exit Function
ErrHnd:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "isRandomIdAvailable", msOBJECTNAME) Then
        Else
            Return isRandomIdAvailable
        End If

    End Function

    Public Function addEvent(ByVal lPropertyId As Integer, _
                             ByVal dtEffDate As Date, _
                             ByVal lEventType As Integer, _
                             ByVal lTaxYear As Integer, _
                             ByRef sUserId As String, _
                             Optional ByRef lErrNo As Integer = 0, _
                             Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrHnd
        ' A new event of the property under the next free event id, written through persist.
        If getNextAvailableEventID(meventID, lErrNo, sErrDescr) = False Then Exit Function
        propertyId = lPropertyId
        EffDate = dtEffDate
        eventDate = dtEffDate
        eventType = lEventType
        taxYear = lTaxYear
        UserId = sUserId
        isUpdated = False
        Return persist(lErrNo, sErrDescr)

ErrHnd:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "addEvent", msOBJECTNAME) Then
        Else
            Return addEvent
        End If

    End Function

    Public Function getNextAvailableEventID( _
                       ByRef lEventId As Integer, _
                       Optional ByRef lErrNo As Integer = 0, _
                       Optional ByRef sErrDescr As String = "") As Boolean

        Dim oRandom As Random
        Dim asStatInfo(,) As String

        On Error GoTo ErrHnd

        If goTranConnect.setContext(, lErrNo, sErrDescr) = False Then Exit Function
        If goTranConnect.tran.getMaxEventID(asStatInfo, lErrNo, sErrDescr) = False Then Exit Function

        ' An empty maximum means no events exist yet, so numbering starts at 1. Otherwise the next
        ' id is the maximum plus one; for example "41" gives 42.
        If asStatInfo(0, 0) = "" Then
            lEventId = 1
        Else

            lEventId = CInt(asStatInfo(0, 0)) + 1

        End If
        getNextAvailableEventID = True

        GoTo GoExit

ErrHnd:
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getNextAvailableEventID", msOBJECTNAME) Then
        Else
            Resume Next
        End If
GoExit:
        oRandom = Nothing

    End Function

    ''' <summary>
    ''' Each entry along the second dimension is one event. Index 0 of the first dimension holds the
    ''' property number and index 1 holds the event type.
    ''' </summary>
    Public Function processEventArray(ByRef sEventArray(,) As String, _
                                      ByRef iTaxYear As Integer, _
                                      ByRef dtEffDate As Date, _
                                      ByRef sUserId As String, _
                                      Optional ByRef lErrNo As Integer = 0, _
                                      Optional ByRef sErrDescr As String = "") As Boolean
        Dim lEffTaxYear As Integer
        Dim lIndex As Integer
        Dim oTranConnect As CS.TranConnect
        Dim oConcurrent As CS.Concurrent

        oTranConnect = New CS.TranConnect
        oConcurrent = New CS.Concurrent


        On Error GoTo ErrHnd
        ' Property numbers are looked up by effective tax year, so the given tax year is
        ' translated first. If that fails, the function returns False.
        If goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) = False Then GoTo GoExit
        oTranConnect.setContext(, lErrNo, sErrDescr)

        Dim asStatInfo(,) As String

        ' The loop is skipped when myStringUBound reports -1 for the event dimension.
        If myStringUBound(sEventArray, 2) <> -1 Then
            For lIndex = LBound(sEventArray, 2) To UBound(sEventArray, 2)

                If oTranConnect.tran.getPropertyIdByPropertyNumber(sEventArray(0, lIndex), _
                                                                   lEffTaxYear, _
                                                                   asStatInfo, _
                                                                   lErrNo, _
                                                                   sErrDescr) = False Then GoTo GoExit
                If addEvent(CInt(asStatInfo(0, 0)), dtEffDate, CInt(sEventArray(1, lIndex)), iTaxYear, sUserId, lErrNo, sErrDescr) = False Then GoTo GoExit

                ' Option Strict is Off, so the string is compared as a number. A non-numeric entry
                ' raises an error that is handled at ErrHnd.
                If sEventArray(1, lIndex) = 1313 Then
                    'Close Record Added but hasn not been persisted
                    Call unlockMe()
                End If
            Next lIndex

        End If

        ' After the For loop, lIndex is one past the upper bound, so lIndex - 1 is the last event.
        ' For bounds 0 to 4, lIndex is 5 and entry 4 is checked.
        If myStringUBound(sEventArray, 2) <> -1 AndAlso sEventArray(1, lIndex - 1) <> 1313 Then
            'Close Record Added but hasn not been persisted
            Call unlockMe()
        End If

        processEventArray = True

        GoTo GoExit

ErrHnd:

        If validateError(moErrorHandler, lErrNo, sErrDescr, "processEventArray", msOBJECTNAME) Then
        Else
            ' The lock is released before resuming, so an error does not leave it held.
            Call unlockMe()
            Resume Next
        End If

GoExit:

        oTranConnect = Nothing
        oConcurrent = Nothing

    End Function

    Public Function getInfo( _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        Dim oNetPropertyEvent As Note
        Dim asStatInfo(,) As String

        On Error GoTo ErrHnd
        getInfo = False

        If goTranConnect.setContext(, lErrNo, sErrDescr) = False Then GoTo GoExit

        ' eventID, propertyId and taxYear must be set before the call, because they form the
        ' lookup key.
        If goTranConnect.tran.getPropertyEventByEventIdPropertyIdAndTaxYear(meventID, mpropertyId, mtaxYear, asStatInfo, lErrNo, sErrDescr) Then
            If unPack(Me, asStatInfo, 0, lErrNo, sErrDescr) = False Then GoTo GoExit
        Else
            ' A lookup that fails with lErrNo at 0 is treated as no record found. The fields keep
            ' their values and the function still returns True.
            If lErrNo <> 0 Then GoTo GoExit
        End If

        getInfo = True

        GoTo GoExit

ErrHnd:

        If validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
        Else
            Resume Next
        End If

GoExit:
        oNetPropertyEvent = Nothing

    End Function

    ''' <summary>
    ''' Reads one row of getPropertyEventByEventIdPropertyIdAndTaxYear: event id, property id, user
    ''' id, event type, event date, tax year and effective date. processDate and isUpdated are not set here.
    ''' </summary>
    Private Function unPack(ByRef oPropertyEvent As PropertyEvent, _
                  ByRef sData(,) As String, _
                  ByRef iIndex As Integer, _
                  Optional ByRef lErrNo As Integer = 0, _
                  Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrHnd
        unPack = False

        With oPropertyEvent

            .eventID = sData(0, iIndex)
            .propertyId = sData(1, iIndex)
            .EffDate = sData(7, iIndex)
            .eventDate = sData(4, iIndex)
            .taxYear = sData(5, iIndex)
            .eventType = sData(3, iIndex)
            .UserId = sData(2, iIndex)

        End With


        unPack = True

        GoTo GoExit

ErrHnd:

        If validateError(moErrorHandler, lErrNo, sErrDescr, "unpack", msOBJECTNAME) Then
        Else
            Resume Next
        End If

GoExit:

    End Function

    Public Sub lockMe()
        Dim bNotAvailable As Boolean
        Dim iCtrErrNo As Integer
        Dim sCtrErrDescr As String
        Dim iCalendarId As Integer

        ' A failed read exits without changing eventID, and the error details stay in local
        ' variables.
        If getNextAvailableEventID(iCalendarId, iCtrErrNo, sCtrErrDescr) = False Then
            Exit Sub
        End If

        Dim iLastId As Integer = iCalendarId
SignOn:

        Do Until bNotAvailable = True
            If getNextAvailableEventID(iCalendarId, iCtrErrNo, sCtrErrDescr) = False Then
                Exit Sub
            Else
LogIn:
                If iCalendarId = iLastId Then
                    bNotAvailable = True
                    GoTo SignOn
                Else
                    iLastId = iCalendarId
                    GoTo LogIn
                End If
            End If
        Loop

        eventID = iCalendarId

    End Sub

    ''' <summary>
    ''' Errors from releasing the lock are discarded and the caller is not told.
    ''' </summary>
    Public Sub unlockMe()
        Dim iErrNo As Integer
        Dim sErrDescr As String = ""

        If moConcurrent.releaseLock(iErrNo, sErrDescr) = False Then
            Exit Sub
        End If

    End Sub

    Public Sub New()
        moErrorHandler = New CS.ErrorHandler()
        ' unlockMe depends on moConcurrent, so it is created with the object.
        moConcurrent = New CS.Concurrent()
    End Sub
End Class

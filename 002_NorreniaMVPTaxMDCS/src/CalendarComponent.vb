Imports Norrenia.MVPTax.MD.PS

''' <summary>
''' One period of a tax calendar, and also the holder of a collection of periods loaded for a
''' calendar. Saves are written as dated history rows: create adds an open-ended active row, while
''' update and retire end the current row and insert a new one.
''' </summary>
Public Class CalendarComponent
    Private mcalendarComponentId As Integer                     ' calendarComponentId
    Private mbegEffDate As Date                                 ' begEffDate
    Private mendEffDate As Date                                 ' endEffDate
    Private mdescr As String                                    ' descr
    Private MyTable As DataTable
    Private mbegDate As Date                                    ' begDate
    Private mendDate As Date                                    ' endDate
    Private muserId As String                                   ' userId
    Private meffStatus As String                                ' effStatus
    Private mchangeTimeStamp As Date                            ' changeTimeStamp

    Private mcolCalendarComponent As Collection = New Collection
    Private mbHasChanged As Boolean
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date

    Private Const msOBJECTNAME As String = "CalendarComponent"
    Private moErrorHandler As ErrorHandler
    Private moTranConnect As TranConnect

    Public mtheCalendar As MVPCalendar
    Public mtheCalendarComponentType As New CalendarComponentType

    ''' <summary>
    ''' A freshly built object counts as new until unPack or persist clears the flag.
    ''' </summary>
    Public Sub New()
        IsNew = True
    End Sub

    Property CalendarCompTable() As DataTable
        Get
            Return MyTable
        End Get
        Set(ByVal value As DataTable)
            MyTable = value
        End Set
    End Property

    ''' <summary>
    ''' The Save* values are filled at the start of persist, and they are put back by
    ''' resetSavedValues.
    ''' </summary>
    Public Property SaveBegEffDate() As Date
        Get
            Return mdtSaveBegEffDate
        End Get
        Set(ByVal value As Date)
            mdtSaveBegEffDate = value
        End Set
    End Property

    Public Property SaveChangeTimeStamp() As Date
        Get
            Return mdtSaveChangeTimeStamp
        End Get
        Set(ByVal value As Date)
            mdtSaveChangeTimeStamp = value
        End Set
    End Property

    Public Property SaveHasChanged() As Boolean
        Get
            Return mbSaveHasChanged
        End Get
        Set(ByVal value As Boolean)
            mbSaveHasChanged = value
        End Set
    End Property

    ' Name:             SaveIsDeleted - Property
    '
    ' Returns:          TRUE if this Calendar Component is marked for deletion
    ' Parameters:       TRUE/FALSE
    '
    Public Property SaveIsDeleted() As Boolean
        Get
            SaveIsDeleted = mbSaveIsDeleted
        End Get
        Set(ByVal bNewValue As Boolean)
            mbSaveIsDeleted = bNewValue
        End Set
    End Property
    ' Name:             SaveIsNew
    '
    ' Returns:          TRUE if this Calendar has never been stored prior to the current session
    ' Parameters:       TRUE/FALSE
    '
    Public Property SaveIsNew() As Boolean
        Get
            SaveIsNew = mbSaveIsNew
        End Get
        Set(ByVal bNewValue As Boolean)
            mbSaveIsNew = bNewValue
        End Set
    End Property

    ' Name:             isDeleted - Property
    '
    ' Returns:          TRUE if this Calendar Component is marked for deletion
    ' Parameters:       TRUE/FALSE
    '
    Public Property isDeleted() As Boolean
        Get
            isDeleted = mbIsDeleted
        End Get
        Set(ByVal bNewValue As Boolean)
            mbIsDeleted = bNewValue
        End Set
    End Property
    ' Name:             IsNew
    '
    ' Returns:          TRUE if this Calendar has never been stored prior to the current session
    ' Parameters:       TRUE/FALSE
    '
    Public Property IsNew() As Boolean
        Get
            IsNew = mbIsNew
        End Get
        Set(ByVal bNewValue As Boolean)
            mbIsNew = bNewValue
        End Set
    End Property

    ' Name:             HasChanged
    '
    ' Returns:          TRUE if this Calendar has changed
    ' Parameters:       TRUE/FALSE
    '
    Public Property HasChanged() As Boolean
        Get
            HasChanged = mbHasChanged
        End Get
        Set(ByVal bNewValue As Boolean)
            ' If we are now a Changed value we are automatically considered to be
            ' Undeleted as we don't wish to persist any
            ' suggestions that we are currently flagged for deletion...
            '
            If bNewValue = True Then
                isDeleted = False
            End If

            mbHasChanged = bNewValue
        End Set
    End Property
    ' Name:             colCalendarComponent
    '
    ' Returns:          mcolCalendarComponent
    ' Parameters:       collection of Calendar
    '
    Public Property colCalendarComponent() As Collection
        Get
            colCalendarComponent = mcolCalendarComponent
        End Get
        Set(ByVal newValue As Collection)
            mcolCalendarComponent = newValue
        End Set
    End Property
    ' Name:		    changeTimeStamp [property]
    ' 
    ' Returns:	    mchangeTimeStamp
    ' Parameters:	Date
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal value As Date)
            mchangeTimeStamp = value
        End Set
    End Property

    ' Name:		    effStatus [property]
    ' 
    ' Returns:	    meffStatus
    ' Parameters:	String
    Public Property effStatus() As String
        Get
            effStatus = meffStatus
        End Get
        Set(ByVal Value As String)
            meffStatus = Value
        End Set
    End Property

    ' Name:		    userId [property]
    ' 
    ' Returns:	    muserId
    ' Parameters:	String
    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal Value As String)
            muserId = Value
        End Set
    End Property

    ' Name:		    endDate [property]
    ' 
    ' Returns:	    mendDate
    ' Parameters:	Date
    Public Property endDate() As Date
        Get
            endDate = mendDate
        End Get
        Set(ByVal Value As Date)
            ' A change is flagged only when the value really differs. Reassigning the same date
            ' leaves HasChanged alone.
            If Value <> mendDate Then
                HasChanged = True
                mendDate = Value
            End If
        End Set
    End Property

    ' Name:		    begDate [property]
    ' 
    ' Returns:	    mbegDate
    ' Parameters:	Date
    Public Property begDate() As Date
        Get
            begDate = mbegDate
        End Get
        Set(ByVal Value As Date)
            If Value <> mbegDate Then
                HasChanged = True
                mbegDate = Value
            End If
        End Set
    End Property

    ' Name:		    descr [property]
    ' 
    ' Returns:	    mdescr
    ' Parameters:	String
    Public Property descr() As String
        Get
            descr = mdescr
        End Get
        Set(ByVal Value As String)
            ' The value is cut to 255 characters before the comparison. So a longer value whose
            ' first 255 characters match the current text does not mark a change.
            If Len(Value) > 255 Then
                Value = Microsoft.VisualBasic.Mid(Value, 1, 255)
            End If
            If Value <> mdescr Then
                HasChanged = True
                mdescr = Value
            End If
        End Set
    End Property

    ' Name:		    endEffDate [property]
    ' 
    ' Returns:	    mendEffDate
    ' Parameters:	Date
    Public Property endEffDate() As Date
        Get
            endEffDate = mendEffDate
        End Get
        Set(ByVal Value As Date)
            mendEffDate = Value
        End Set
    End Property

    ' Name:		    begEffDate [property]
    ' 
    ' Returns:	    mbegEffDate
    ' Parameters:	Date
    Public Property begEffDate() As Date
        Get
            begEffDate = mbegEffDate
        End Get
        Set(ByVal Value As Date)
            mbegEffDate = Value
        End Set
    End Property

    ' Name:		    calendarComponentId [property]
    ' 
    ' Returns:	    mcalendarComponentId
    ' Parameters:	Integer
    Public Property calendarComponentId() As Integer
        Get
            calendarComponentId = mcalendarComponentId
        End Get
        Set(ByVal Value As Integer)
            mcalendarComponentId = Value
        End Set
    End Property

    ' Name:		    theCalendar
    '
    '   Description:
    '   Get/Set ASSOC Calendar object for this Calendar
    '
    Public Property theCalendar() As MVPCalendar
        Get
            theCalendar = mtheCalendar
        End Get
        Set(ByVal oNewValue As MVPCalendar)
            mtheCalendar = oNewValue
        End Set
    End Property

    ' Name:		    theCalendarComponentType
    '
    '   Description:
    '   Get/Set ASSOC CalendarComponentType object for this Calendar
    '
    Public Property theCalendarComponentType() As CalendarComponentType
        Get
            theCalendarComponentType = mtheCalendarComponentType
        End Get
        Set(ByVal oNewValue As CalendarComponentType)
            ' This compares object references, not type ids. Assigning another object with the
            ' same id still marks a change.
            If Not oNewValue Is mtheCalendarComponentType Then
                HasChanged = True
            End If
            mtheCalendarComponentType = oNewValue
        End Set
    End Property

    ''' <summary>
    ''' Returns False, with lErrno and sErrDescr set, when the context, the query or the unpacking
    ''' fails. The loaded components are added to colCalendarComponent.
    ''' </summary>
    Public Function getAllInfo(ByVal lCalendarId As Integer, ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim datDataTable As DataTable
        Dim saCalendarComponent(,) As String

        Try

            If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
                Exit Function
            End If

            If Not goTranconnect.tran.getALLCalendarComponents(lCalendarId, dtEffDate, saCalendarComponent, datDataTable, lErrno, sErrDescr) Then
                Exit Function
            End If

            If Not unPack(saCalendarComponent, dtEffDate, lErrno, sErrDescr) Then
                Exit Function
            End If

            getAllInfo = True

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME)
        End Try
    End Function

    ''' <summary>
    ''' Column order per row: 0 id, 1 begEffDate, 2 endEffDate, 3 descr, 4 begDate, 5 endDate, 6
    ''' userId, 7 effStatus, 8 changeTimeStamp, 9 calendar id, 10 component type id. A null array
    ''' makes LBound raise, so the function returns False.
    ''' </summary>
    Private Function unPack(ByRef sData(,) As String, ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim myCalendarComponent As CalendarComponent
        Dim lCount As Integer

        Try
            For lCount = LBound(sData, 2) To UBound(sData, 2)
                myCalendarComponent = New CalendarComponent
                With myCalendarComponent
                    .calendarComponentId = CInt(sData(0, lCount))                   ' calendarComponentId
                    .begEffDate = CDate(sData(1, lCount))                           ' begEffDate
                    .endEffDate = CDate(sData(2, lCount))                           ' endEffDate
                    .descr = sData(3, lCount)                                       ' descr
                    .begDate = CDate(sData(4, lCount))                              ' begDate
                    .endDate = CDate(sData(5, lCount))                              ' endDate
                    .userId = sData(6, lCount)                                      ' userId
                    .effStatus = sData(7, lCount)                                   ' effStatus
                    .changeTimeStamp = CDate(sData(8, lCount))                      ' changeTimeStamp

                    If .theCalendar Is Nothing Then
                        .theCalendar = New MVPCalendar
                        .theCalendar.calendarId = CInt(sData(9, lCount))
                    End If
                    .theCalendarComponentType.calendarComponentTypeId = CInt(sData(10, lCount))
                    ' A failed type lookup returns False, but components added before it stay in
                    ' the collection.
                    If Not .theCalendarComponentType.getInfo(dtEffDate, lErrno, sErrDescr) Then Exit Function
                    ' The flags are cleared last, because setting descr, begDate and endDate above
                    ' marked the fresh object as changed.
                    .IsNew = False
                    .HasChanged = False
                    .isDeleted = False
                    ' The collection key is the id as text. A duplicate id makes Add raise, and
                    ' unPack returns False with the earlier rows already added.
                    mcolCalendarComponent.Add(myCalendarComponent, CStr(.calendarComponentId))
                End With
            Next
            unPack = True

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "unPack", msOBJECTNAME)
        End Try
    End Function

    ''' <summary>
    ''' Only row 0 is accepted. A second row makes this return False, and the values from row 0 are
    ''' already in the ByRef outputs.
    ''' </summary>
    Private Function unPackDates(ByRef sData(,) As String, ByRef dtBegEffDate As Date, ByRef sUserId As String, _
                                    ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim lCount As Integer
        Try
            For lCount = LBound(sData, 2) To UBound(sData, 2)

                '  This is the only record to process...
                '  Therefore, subsequent records will be ignored
                '      
                If lCount > 0 Then
                    unPackDates = False
                    Exit Function
                End If

                dtBegEffDate = CDate(sData(1, lCount))                          ' begEffDate                       

                sUserId = sData(6, lCount)                                      ' userId
                sEffStatus = sData(7, lCount)                                   ' effStatus
                dtChangeTimeStamp = CDate(sData(8, lCount))                     ' changeTimeStamp

            Next

            unPackDates = True
        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "unPackDates", msOBJECTNAME)
        End Try
    End Function

    Public Function getComponentInfoByComponentType(ByVal lPropertyType As Long, ByVal lComponentType As Integer, _
                    ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim saCalendarComponent(,) As String
        Dim dtCurrentTimeStamp As Date

        Try


            dtCurrentTimeStamp = goOSInfo.getCurrentTimeStamp

            If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
                Exit Function
            End If

            ' The query uses only the date part of dtEffDate. The component types are then read as
            ' of the current timestamp.
            If goTranconnect.tran.getCalendarComponentByComponentType(lPropertyType, lComponentType, dtEffDate.Date, dtCurrentTimeStamp, saCalendarComponent, lErrno, sErrDescr) Then
                If Not unPack(saCalendarComponent, dtCurrentTimeStamp, lErrno, sErrDescr) Then
                    Exit Function
                End If
            Else
                ' A False result with no error number is taken to mean no matching row, and the
                ' user gets a message.
                If lErrno = 0 Then
                    sErrDescr = "No Tax Year has been found for current date " & dtEffDate.Date & "." & vbCrLf & vbCrLf & "Please add a new Tax Year using Calendar Setup or Contact your System Administrator."
                End If
                Exit Function
            End If

            getComponentInfoByComponentType = True

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "getComponentInfoByComponentType", msOBJECTNAME)
        End Try
    End Function

    ''' <summary>
    ''' The flags and the two dates are copied before anything is changed. resetSavedValues can then
    ''' restore them if the save fails. checkForDirtyRead also compares against the timestamp as it
    ''' was loaded, not the one about to be written.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                                        ByVal sUserId As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Try
            mbSaveIsNew = IsNew
            mbSaveIsDeleted = isDeleted
            mbSaveHasChanged = HasChanged
            mdtSaveChangeTimeStamp = changeTimeStamp
            mdtSaveBegEffDate = begEffDate

            'First (And most important) is the test for data integrity..
            If Not IsDate(dtEffDate) Then dtEffDate = goOSInfo.getCurrentTimeStamp
            ' create, retire and update write through this connection. The id check in
            ' isIdAvailable uses goTranconnect instead.
            moTranConnect = oTranConnect
            ' The checks run in this order, so a component that is both new and flagged for
            ' deletion is created, not retired.
            If IsNew Then
                begEffDate = dtEffDate
                changeTimeStamp = dtEffDate
                userId = sUserId
                If Not create(dtEffDate, lErrno, sErrDescr) Then Exit Function

            ElseIf isDeleted Then
                begEffDate = dtEffDate
                changeTimeStamp = dtEffDate
                userId = sUserId
                If Not retire(dtEffDate, lErrno, sErrDescr) Then Exit Function

            ElseIf HasChanged Then
                begEffDate = dtEffDate
                changeTimeStamp = dtEffDate
                userId = sUserId
                If Not update(dtEffDate, lErrno, sErrDescr) Then Exit Function
            End If

            '   Due to the immediately past activity yielding many updates to this entity
            '   it is BEST TO ASSUME THAT WHAT WE HAVE JUST SAVED TO THE DATABASE IS EXACTLY 
            '   WHAT WE HAVE IN OUR COPY.  TO THIS END WE PERFORM THE FOLLOWING...

            IsNew = False
            isDeleted = False
            HasChanged = False

            persist = True

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "persist", msOBJECTNAME)
        End Try
    End Function

    Public Function resetSavedValues(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Try

            ' HasChanged is restored before isDeleted, as restoring HasChanged as True clears
            ' isDeleted.
            IsNew = mbSaveIsNew
            HasChanged = mbSaveHasChanged
            isDeleted = mbSaveIsDeleted
            changeTimeStamp = mdtSaveChangeTimeStamp
            begEffDate = mdtSaveBegEffDate

            resetSavedValues = True
        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "resetSavedValues", msOBJECTNAME)
        End Try
    End Function

    Private Function create(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim oRandom As System.Random

        Try
            ' First, ensure that the primary key Is in fact available, then...

            oRandom = New System.Random
            ' Random.Next never returns a negative number. A new id is drawn while the current one
            ' is already counted in the table.
            Do
                calendarComponentId = oRandom.Next()
            Loop Until isIdAvailable(lErrno, sErrDescr)

            ' ensure that initial States are properly set for initial creation...

            endEffDate = #12/31/9999#

            ' New rows start active and open-ended.
            effStatus = "A"

            ' Appending " 23:59:59" to the end day makes the period cover its whole last day.
            If moTranConnect.tran.insertCalendarComponent(mcalendarComponentId, mbegEffDate, mendEffDate _
                  , parseQuote(mdescr, 1), mbegDate, CDate(mendDate.Date & " 23:59:59"), muserId, meffStatus, mchangeTimeStamp _
                  , theCalendar.calendarId, theCalendarComponentType.calendarComponentTypeId _
                  , lErrno, sErrDescr) Then
                create = True
            End If
        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "create", msOBJECTNAME)
        End Try
    End Function


    Private Function isIdAvailable(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim saTemp(,) As String
        Dim lCount As Integer


        Try

            goTranconnect.setContext()

            If goTranconnect.tran.countCalendarComponentId(mcalendarComponentId, saTemp, lErrno, sErrDescr) Then
                lCount = CInt(saTemp(0, 0))
                If lCount > 0 Then
                    Exit Function
                End If
            End If

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "isIdAvailable", msOBJECTNAME)
        End Try
        isIdAvailable = True
    End Function


    Private Function retire(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtSaveBegEffDate As Date
        Dim dtBegEffDate As Date
        Dim sUserId As String
        Dim sEffStatus As String
        Dim dtChangeTimeStamp As Date

        '*****************************************************************************
        '*   Test for DIRTY READ						    											*
        '*****************************************************************************
        Try
            ' True here means another user changed the row after it was loaded (lErrno and
            ' sErrDescr then describe the conflict) or the row could not be read back. Either way
            ' nothing is written.
            If checkForDirtyRead(dtBegEffDate, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then
                Exit Function
            End If

            ' terminate the incumbent record...

            dtSaveBegEffDate = DateAdd(DateInterval.Second, -1, begEffDate)
            ' The incumbent row is found by mdtSaveBegEffDate, the start it had when loaded,
            ' because persist has already replaced begEffDate with the new effective date. The
            ' incumbent row is ended one second before the new row starts, so the two rows never
            ' overlap. For example, if the new row begins at 10:00:00, the old row ends at
            ' 09:59:59.
            If moTranConnect.tran.updtCalendarComponentEndDate(mcalendarComponentId, mdtSaveBegEffDate, dtSaveBegEffDate, lErrno, sErrDescr) Then

                effStatus = "I"

                ' this works because the maintenance of the effective date (begEffDate)
                ' is a subset of the maintenance of the preceding record's EndEffDate
                ' Therefore no problems should result...

                If moTranConnect.tran.insertCalendarComponent(mcalendarComponentId, mbegEffDate, mendEffDate _
                    , parseQuote(mdescr, 1), mbegDate, mendDate, muserId, meffStatus, mchangeTimeStamp, theCalendar.calendarId _
                    , theCalendarComponentType.calendarComponentTypeId, lErrno, sErrDescr) Then

                    retire = True
                End If
            End If

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "retire", msOBJECTNAME)
        End Try
    End Function


    Private Function update(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtSaveBegEffDate As Date
        Dim dtBegEffDate As Date
        Dim sUserId As String
        Dim sEffStatus As String
        Dim dtChangeTimeStamp As Date

        '*****************************************************************************
        '*   Test for DIRTY READ						    											*
        '*****************************************************************************
        Try

            ' True here means another user changed the row after it was loaded (lErrno is then
            ' -100000) or the row could not be read back. Either way nothing is written.
            If checkForDirtyRead(dtBegEffDate, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then
                Exit Function
            End If

            ' To facilitate the ongoing CENTRAL maintenance
            '   of the endEffDate we will maintain it here as
            '   the subset of the previous record...	
            '   The begDate is the subset as well, but it is
            '   a part of this record as opposed to the previous
            '   one and thus is maintained by the end user
            '   in the form that inherits this record.
            '   Therefore the end effective date relationship is
            '   maintained by deleting the previous (current)
            '   record by making it necessary to save it to effect
            '   the update...

            '   This is done with the intention of only maintaining the
            '   actual date that it was changed rewriting history, 
            '   That IS when it CHANGED and not when it was added...
            '   Or started...
            '   In other words your remote "history" to "when did this 
            '   get put in"  versus "when was this value entered for 
            '   this property value"...


            ' terminate the incumbent record...

            dtSaveBegEffDate = DateAdd(DateInterval.Second, -1, begEffDate)
            ' Same history rule as retire: the old row ends one second before the new begEffDate,
            ' and then a fresh active row is inserted.
            If moTranConnect.tran.updtCalendarComponentEndDate(mcalendarComponentId, mdtSaveBegEffDate, dtSaveBegEffDate, lErrno, sErrDescr) Then

                effStatus = "A"

                If moTranConnect.tran.insertCalendarComponent(mcalendarComponentId, mbegEffDate, mendEffDate _
                    , parseQuote(mdescr, 1), mbegDate, CDate(mendDate.Date & " 23:59:59"), muserId, meffStatus, mchangeTimeStamp, theCalendar.calendarId _
                    , theCalendarComponentType.calendarComponentTypeId, lErrno, sErrDescr) Then
                    update = True
                End If

            End If

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "update", msOBJECTNAME)
        End Try
    End Function

    '********************* checkForDirtyRead **************************
    '*   Do the 'dirty' read on the incumbent Calendar Component record
    '*****************************************************************************
    Private Function checkForDirtyRead(ByRef dtBegEffDate As Date, ByRef sUserId As String, _
            ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim saTemp(,) As String
        checkForDirtyRead = True

        Try

            If moTranConnect.tran.getCalendarComponent(mcalendarComponentId, mbegEffDate, saTemp, lErrno, sErrDescr) Then
                If unPackDates(saTemp, dtBegEffDate, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrDescr) Then

                    If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then
                        ' Callers can test this lErrno value to tell a concurrent change from
                        ' other failures.
                        lErrno = -100000
                        sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                        checkForDirtyRead = True
                        Exit Function
                    End If
                    checkForDirtyRead = False
                End If
            End If

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "checkForDirtyRead", msOBJECTNAME)
        End Try

    End Function


    Public Function getAllMyCalComponents(ByVal lCalendarId As Integer, ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim datDataTable As DataTable
        Dim saCalendarComponent(,) As String
        Dim count As Integer

        Try

            ' An error left from an earlier call stops this one before any read.
            If lErrno <> 0 Then Exit Function

            ' The caller's dtEffDate is replaced, so the list always reflects the current
            ' timestamp.
            dtEffDate = goOSInfo.getCurrentTimeStamp
            If Not goTranconnect.setContext(False, lErrno, sErrDescr) Then
                Exit Function
            End If


            goTranconnect.tran.getCalendarComponents(lCalendarId, dtEffDate, saCalendarComponent, datDataTable, lErrno, sErrDescr)

            ' Clone copies only the schema. ImportRow then copies each row, so MyTable is a
            ' separate table from the one returned by the query. If the query gave no table, Clone
            ' raises and the function returns False.
            MyTable = datDataTable.Clone()
            For count = 0 To datDataTable.Rows.Count - 1
                MyTable.ImportRow(datDataTable.Rows(count))
            Next

            getAllMyCalComponents = True
            Exit Function

        Catch ex As Exception
            validateError(moErrorHandler, lErrno, sErrDescr, "getAllMyCalComponents", msOBJECTNAME)
        End Try
    End Function


End Class

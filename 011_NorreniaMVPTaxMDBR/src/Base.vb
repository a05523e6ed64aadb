Option Strict Off
Option Explicit On

Public Class Base 
    Implements IDisposable

    ' inherited by all Business Rule classes

    ' variables
    Protected mbSaveHasChanged As Boolean
    Protected mbSaveIsDeleted As Boolean
    Protected mbSaveIsNew As Boolean
    Protected mdtSaveBegEffDate As Date
    Protected mdtSaveChangeTimeStamp As Date
    Protected moErrorHandler As CS.ErrorHandler
    Protected moTranConnect As CS.TranConnect
    Protected mColProperties As New TR.col
    Protected mColDBNames As New Hashtable
    Protected msOBJECTNAME As String = "Base"
    Protected msEffectiveDating As String
    Protected dtNow As Date = System.DateTime.Now

    ' token properties -- where all the base information is stored.
    ' default values ae initialized here, but will be overwritten by values from the database.

    Public Sub New()
        ' add base properties here, add additional properties in derived classes.
        ' Make sure to InitializeProperty -- even if sort by default value (e.g. none)
        InitializeProperty("begEffDate", dtNow, "mbegEffDate")
        InitializeProperty("endEffDate", dtNow, "mendEffDate")
        InitializeProperty("userId", 0, "muserId")
        InitializeProperty("effStatus", 0, "meffStatus")
        InitializeProperty("changeTimeStamp", dtNow, "mchangeTimeStamp")
        InitializeProperty("hasChanged", False)
        InitializeProperty("isDeleted", False)
        InitializeProperty("isLoaded", False)
        InitializeProperty("isNew", True)
        InitializeProperty("UseGivenEffDate", False)
    End Sub
    Public Property Properties() As TR.col
        Get
            Properties = mColProperties
        End Get
        Set(ByVal Value As TR.col)
            mColProperties = Value
        End Set
    End Property
    Public Property DBNames() As Hashtable
        Get
            DBNames = mColDBNames
        End Get
        Set(ByVal Value As Hashtable)
            mColDBNames = Value
        End Set
    End Property
    Public Property ObjectName() As String
        Get
            ObjectName = msOBJECTNAME
        End Get
        Set(ByVal Value As String)
            msOBJECTNAME = Value
        End Set
    End Property
    Public Property EffectiveDating() As String
        Get
            EffectiveDating = msEffectiveDating
        End Get
        Set(ByVal Value As String)
            msEffectiveDating = Value
        End Set
    End Property
    Public Property Id() As Integer
        Get
            ' Returns 0 when no "id" property has been set.
            Id = IIf(mColProperties.item("id") Is Nothing, 0, mColProperties.item("id"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.item("id") = Value
        End Set
    End Property
    Public Property BegEffDate() As Date
        Get
            Dim d As Date = CType(mColProperties.item("begEffDate"), Date)
            BegEffDate = d
        End Get
        Set(ByVal Value As Date)
            mColProperties.item("begEffDate") = Value
        End Set
    End Property
    Public Property BegTaxYear() As Integer
        Get
            Dim d As Integer = CType(mColProperties.item("begTaxYear"), Integer)
            BegTaxYear = d
        End Get
        Set(ByVal Value As Integer)
            mColProperties.item("begTaxYear") = Value
        End Set
    End Property
    Public Property ChangeTimeStamp() As Date
        Get
            ChangeTimeStamp = CType(mColProperties.item("changeTimeStamp"), Date)
        End Get
        Set(ByVal Value As Date)
            mColProperties.item("changeTimeStamp") = Value
        End Set
    End Property
    Public Property EffStatus() As String
        Get
            Dim d As String = CType(mColProperties.item("effStatus").ToString, String)
            EffStatus = d
        End Get
        Set(ByVal Value As String)
            mColProperties.item("effStatus") = Value
        End Set
    End Property
    Public Property EndEffDate() As Date
        Get
            Dim d As Date = CType(mColProperties.item("endEffDate"), Date)
            EndEffDate = d
        End Get
        Set(ByVal Value As Date)
            mColProperties.item("endEffDate") = Value
        End Set
    End Property
    Public Property EndTaxYear() As Integer
        Get
            Dim d As Integer = CType(mColProperties.item("endTaxYear"), Integer)
            EndTaxYear = d
        End Get
        Set(ByVal Value As Integer)
            mColProperties.item("endTaxYear") = Value
        End Set
    End Property

    Public Property HasChanged() As Boolean
        Get
            Dim d As Boolean = CType(mColProperties.item("hasChanged"), Boolean)
            HasChanged = d
        End Get
        Set(ByVal Value As Boolean)
            ' Any new edit cancels a pending delete. To delete, set IsDeleted after the last
            ' HasChanged = True.
            If Value Then ' reset isDeleted
                IsDeleted = False
            End If
            mColProperties.item("hasChanged") = Value

        End Set
    End Property
    Public Property IsDeleted() As Boolean
        Get
            Dim d As Boolean = CType(mColProperties.item("isDeleted"), Boolean)
            IsDeleted = d
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.item("isDeleted") = Value
        End Set
    End Property
    Public Property IsLoaded() As Boolean
        Get
            Dim d As Boolean = CType(mColProperties.item("isLoaded"), Boolean)
            IsLoaded = d
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.item("isLoaded") = Value
        End Set
    End Property
    Public Overridable Property IsNew() As Boolean
        Get
            Dim d As Boolean = CType(mColProperties.item("isNew"), Boolean)
            IsNew = d
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.item("isNew") = Value
        End Set
    End Property
    Public Property UseGivenEffDate() As Boolean
        Get
            Dim d As Boolean = CType(mColProperties.item("UseGivenEffDate"), Boolean)
            UseGivenEffDate = d
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.item("UseGivenEffDate") = Value
        End Set
    End Property
    Public Property UserId() As String
        Get
            Dim d As String = CType(mColProperties.item("userId").ToString, String)
            UserId = d
        End Get
        Set(ByVal Value As String)
            mColProperties.item("userId") = Value
        End Set
    End Property


    ''' <summary>
    ''' The order of calls sets the position order that Unpack relies on. Only properties given a
    ''' database field name are mapped to columns.
    ''' </summary>
    Public Sub InitializeProperty(ByVal sPropertyName As String, ByVal defaultValue As Object, Optional ByVal databaseFieldName As String = "")
        Properties.item(sPropertyName) = defaultValue
        If databaseFieldName <> "" Then ' put into mColDBNames col
            mColDBNames.Item(sPropertyName) = databaseFieldName
        End If
    End Sub


    Private Function GetAllItems(Optional ByRef skey As String = "") As String
        ' purpose: put out concatenated string of all values with field= prefix
        '          this string is then stored (indexed) into db as a key for the parent table
        '          key: need to pass address of variable, otherwise changed sKey is not passed b-a-c-k to calling routine
        Dim s As String = Nothing

        ' Values are converted to text with the current culture's formats, so dates in this string
        ' follow regional settings.
        s = s & "|begeffperiod=" & BegTaxYear
        s = s & "|endeffperiod=" & EndTaxYear
        s = s & "|begeffdate=" & BegEffDate
        s = s & "|endeffdate=" & EndEffDate
        s = s & "|userid=" & UserId
        s = s & "|deededownerid=" & Id
        s = s & "|effstatus=" & EffStatus
        s = s & "|changetimestamp=" & ChangeTimeStamp
        GetAllItems = s
    End Function
    Public Function ParseKey(ByRef skey As String, ByRef sfindTarget As String, ByRef sfrontKey As String, ByRef srearKey As String) _
                                                 As Boolean

        ' purpose: look for target in key string.
        '   if found, return sFrontKey up to target, return true AND
        '                   srearKey from target+len(target) to end of string.
        '   if not found, return false.

        Dim iPos As Integer
        Try
            ParseKey = False
            ' Search is case-insensitive and 1-based. Example: key "a|B=1|c" and target "|b=" give
            ' front "a", rear "1|c". When the target is not found, front is the whole key and rear
            ' is empty.
            iPos = InStr(1, skey, sfindTarget, vbTextCompare)
            If iPos = 0 Then ' target not found
                sfrontKey = skey
                srearKey = vbNullString
                Exit Try
            End If

            sfrontKey = Left(skey, iPos - 1)
            srearKey = Mid(skey, iPos + Len(sfindTarget))
            ParseKey = True


        Catch exc As Exception
            ErrHandle(exc)

        Finally

        End Try

    End Function
    Public Sub ErrHandle(ByVal ex As Exception)
        ' Shows the full exception text in a modal box; the caller carries on after it is closed.
        MsgBox(ex.ToString)
    End Sub
    Public Overridable Function Unpack(ByVal obj As Base, ByRef sData As String(,), ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                        As Boolean
        ' purpose: given passed properties,
        '      read through mcolProperties assigning sData values one at a time.
        '      incoming sData must be in same order as mcolProperties has props
        ' dependent on building mcolProperties and mcolDBNames in proper order

        Dim i As Integer
        Dim sKey As String

        Try

            ' Walks the properties by position and relies on Keys() and item(i) keeping the same
            ' order. Properties without a database column name keep their current value.
            For i = 0 To obj.mColProperties.Count - 1
                sKey = obj.mColProperties.Keys().Get(i)
                If obj.mColDBNames.Contains(sKey) Then
                    If dtRow.Item(obj.mColDBNames.Item(sKey).ToString) Is System.DBNull.Value Then
                        ' The null default depends on the type of the current value, which is the
                        ' default given to InitializeProperty. userId and effStatus start as
                        ' Integer 0, so a null in their columns loads as 0, not " ".
                        Select Case obj.mColProperties.item(i).GetType.ToString
                            Case "System.Int32"
                                obj.mColProperties.item(i) = 0
                            Case "System.DateTime"
                                obj.mColProperties.item(i) = "1/1/1910"
                            Case Else
                                obj.mColProperties.item(i) = " "
                        End Select
                    Else
                        obj.mColProperties.item(i) = dtRow.Item(obj.mColDBNames.Item(sKey).ToString)
                    End If
                End If
            Next i
            obj.IsNew = False
            ' Setting HasChanged to False does not touch IsDeleted; only setting it True clears
            ' IsDeleted.
            obj.HasChanged = False
            obj.IsLoaded = True

            Return True
        Catch exc As Exception
            ErrHandle(exc)
            Return False
        End Try
    End Function


    Public Overridable Function Persist(ByVal oTranConnect As CS.TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                                        ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                                    As Boolean
        Dim bMakeTranAtomic As Boolean
        On Error GoTo errHandler
        ' begin the database transaction 
        ' public interface to persist data to the database (create, update, delete, etc).
        ' in derived class after creating an entity, set all required values and then call:
        ' persist(dbconn, usercontext, user, taxyear, defaultEffdatetime, lErrNo, sErrDescr)



        ' 1. set the context
        ' 2. do following based on object status:
        '   b. isNew=true and Deleted=True, do nothing except reset to save area copy
        '   a. isNew=true/false and Deleted=true, update enddate/endtax
        '   c. isNew=false and hasChanged=true, update enddate/endtax year
        '              and create a new tuple with beg date/tax from current time
        '              new tuple: set UtilityID = base.ID and  BegEffDate= dtEffDate
        '   d. isNew=true and Deleted=false, create with BegEffDate = dtEffDate to current time
        ' 3. all status' : set original data values back as baseline
        ' 4. commit the DB transaction

        ' 1. set the database context...
        If Not oTranConnect.tran.moPersist.isOpen Then ' require a valid transaction state, we set state open
            If oTranConnect.setContext(True, lErrNo, sErrDescr) = False Then
                Return False
            End If
            bMakeTranAtomic = True
        End If
        moTranConnect = oTranConnect
        Persist = False

        ' Flags and dates are captured before they are changed below, so ResetSavedValues can
        ' restore them after a failed save and CheckForDirtyRead can compare against the loaded
        ' timestamp.
        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        mdtSaveChangeTimeStamp = ChangeTimeStamp
        mdtSaveBegEffDate = BegEffDate


        moTranConnect = oTranConnect

        ' make sure beg date is, well, beginning
        dtEffDate = goOSInfo.getCurrentTimeStamp()
        BegEffDate = dtEffDate
        UserId = sUserId

        ' Is it deleted but not new? then update...
        If IsDeleted And Not IsNew Then
            ChangeTimeStamp = dtEffDate
            EffStatus = "I" ' inactive
            If Not Update(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                GoTo wrapup
            End If
            ' has changed but its not new? then update...
        ElseIf Not IsNew And HasChanged Then
            ChangeTimeStamp = dtEffDate
            EffStatus = "A" ' active
            If Not Update(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                GoTo wrapup
            End If
            ' is new and not deleted? then create (itll create nothing if is neither new nor deleted (unchanged !))
        ElseIf IsNew And Not IsDeleted Then
            ChangeTimeStamp = dtEffDate
            If Not Create(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                GoTo wrapup
            End If
        End If
        Persist = True
        IsNew = False
        IsDeleted = False
        HasChanged = False
        GoTo wrapup

        ' handle errors here....
errHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        MsgBox(sErrDescr)
wrapup:
        ' On failure, including the error path, the transaction is aborted only when this call
        ' opened it.
        If bMakeTranAtomic Then
            If Persist Then
                If Not oTranConnect.setComplete(True, lErrNo, sErrDescr) Then
                End If
            Else
                oTranConnect.setAbort(lErrNo, sErrDescr)
            End If
        End If

    End Function
    ''' <summary>
    ''' Does not open a transaction. moTranConnect must already hold an open one, and the caller
    ''' commits or aborts it.
    ''' </summary>
    Public Overridable Function PersistWithEffDate(ByRef oTranConnect As CS.TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                                        ByVal sUserId As String, Optional ByVal bUseGivenEffDate As Boolean = False, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                                    As Boolean

        On Error GoTo errHandler
        ' begin the database transaction 
        ' public interface to persist data to the database (create, update, delete, etc).
        ' in derived class after creating an entity, set all required values and then call:
        ' persist(dbconn, usercontext, user, taxyear, defaultEffdatetime, lErrNo, sErrDescr)



        ' 1. set the context
        ' 2. do following based on object status:
        '   b. isNew=true and Deleted=True, do nothing except reset to save area copy
        '   a. isNew=true/false and Deleted=true, update enddate/endtax
        '   c. isNew=false and hasChanged=true, update enddate/endtax year
        '              and create a new tuple with beg date/tax from current time
        '              new tuple: set UtilityID = base.ID and  BegEffDate= dtEffDate
        '   d. isNew=true and Deleted=false, create with BegEffDate = dtEffDate to current time
        ' 3. all status' : set original data values back as baseline
        ' 4. commit the DB transaction

        ' 1. set the database context...
        moTranConnect = oTranConnect
        PersistWithEffDate = False

        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        mdtSaveChangeTimeStamp = ChangeTimeStamp
        mdtSaveBegEffDate = BegEffDate

        moTranConnect = oTranConnect

        ' make sure beg date is, well, beginning
        If bUseGivenEffDate = False Then
            dtEffDate = goOSInfo.getCurrentTimeStamp()
        End If
        BegEffDate = dtEffDate
        UserId = sUserId

        ' Is it deleted but not new? then update...
        If IsDeleted And Not IsNew Then
            ChangeTimeStamp = dtEffDate
            EffStatus = "I" ' inactive
            If Not Update(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                Exit Function
            End If
            ' has changed but its not new? then update...
        ElseIf Not IsNew And HasChanged Then
            EffStatus = "A" ' active
            If Not Update(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                Exit Function
            End If
            ' is new and not deleted? then create (itll create nothing if is neither new nor deleted (unchanged !))
        ElseIf IsNew And Not IsDeleted Then
            ChangeTimeStamp = dtEffDate
            If Not Create(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If
        PersistWithEffDate = True
        IsNew = False
        IsDeleted = False
        HasChanged = False
        Exit Function

        ' handle errors here....
errHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persistWithEffDate", msOBJECTNAME)
        MsgBox(sErrDescr)

    End Function
    ''' <summary>
    ''' Inserts only when new and not deleted, with no tax year or end date set by this class.
    ''' EffStatus is set to "A" even when nothing is inserted.
    ''' </summary>
    Public Overridable Function PersistCreate(ByRef oTranConnect As CS.TranConnect, _
                                        ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                                    As Boolean

        On Error GoTo errHandler
        'Create with BegEffDate = current time
        ' 1. set the context
        ' 2. set all status' : set original data values back as baseline
        ' 3. commit the DB transaction

        ' 1. set the database context...
        PersistCreate = False

        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        mdtSaveChangeTimeStamp = ChangeTimeStamp
        mdtSaveBegEffDate = BegEffDate

        moTranConnect = oTranConnect

        UserId = sUserId
        EffStatus = "A" ' active

        If IsNew And Not IsDeleted Then
            If Not CreateFast(lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If
        PersistCreate = True
        IsNew = False
        IsDeleted = False
        HasChanged = False
        Exit Function

        ' handle errors here....
errHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        MsgBox(sErrDescr)

    End Function

    Public Overridable Function CheckForDirtyRead(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                                                 Optional ByRef lErrNo As Integer = 0, _
                                                 Optional ByRef sErrDescr As String = vbNullString) As Boolean
        ' check to see if update of record is in succession or not.
        ' if dirty, record has been updated by someone else between the time you first got it
        ' and updated - so dont overwrite it under those circumstances, raise message...

        ' true if its too dirty and false if its clean

        Dim lAsmtActnId As Integer
        Dim sData(,) As String
        CheckForDirtyRead = True

        ' TaxYear-dated objects are matched through the action id for the tax year; others are
        ' matched by effective date.
        If msEffectiveDating = "TaxYear" Then
            If goCalendar.effTaxYearByTaxYear(iTaxYear, lAsmtActnId, lErrNo, sErrDescr) Then
                If moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, Id, lAsmtActnId, sData, lErrNo, sErrDescr) Then
                    ' Compares the stored timestamp with the one captured before this save
                    ' overwrote ChangeTimeStamp. A difference means another user saved in between.
                    ' If the lookup itself fails, the result stays True and the save stops.
                    If mdtSaveChangeTimeStamp <> CType(sData(0, 0), Date) Then 'dirty!
                        CheckForDirtyRead = True
                        ' -100000 marks a conflicting edit so callers can tell it apart from other
                        ' errors and offer a refresh.
                        lErrNo = -100000
                        sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                    Else
                        CheckForDirtyRead = False
                    End If
                End If
            End If

        Else
            If moTranConnect.tran.getTimeStampByClassName(msOBJECTNAME, Id, dtEffDate, sData, lErrNo, sErrDescr) Then
                If mdtSaveChangeTimeStamp <> CType(sData(0, 0), Date) Then 'dirty!
                    CheckForDirtyRead = True
                    lErrNo = -100000
                    sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                Else
                    CheckForDirtyRead = False
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Only these five values are restored. Id, EffStatus, UserId, tax years and end date keep
    ''' whatever the failed save set.
    ''' </summary>
    Public Overridable Function ResetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                                              As Boolean
        ' revert to original settings for all persist-changed properties

        ResetSavedValues = False

        IsNew = mbSaveIsNew
        HasChanged = mbSaveHasChanged
        IsDeleted = mbSaveIsDeleted
        ChangeTimeStamp = mdtSaveChangeTimeStamp
        BegEffDate = mdtSaveBegEffDate

        ResetSavedValues = True

    End Function

    ''' <summary>
    ''' Returns True unless a count of rows with this Id comes back above zero. It runs through
    ''' goTranConnect with a non-transactional context, not this object's moTranConnect.
    ''' </summary>
    Public Function IsIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                As Boolean
        ' check all main parent tables (e.g. assessment, account or utility) for unique id

        ' call these functions after the persist or create was unsuccesful (because id was already in use)

        Dim lCount As Integer
        Dim sData(,) As String

        IsIdAvailable = True

        Try

            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                If goTranConnect.tran.countIdByClassName(msOBJECTNAME, Id, sData, lErrNo, sErrDescr) Then
                    lCount = CType(sData(0, 0), Integer)
                    If lCount > 0 Then 'id already in use
                        IsIdAvailable = False
                    End If
                End If
            End If

        Catch exc As Exception
            ErrHandle(exc)
        Finally

        End Try

    End Function
    Public Overridable Function Update(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                                   As Boolean

        On Error GoTo errHandler
        Dim dtEndDate As Date
        Dim lBegTaxYear As Integer
        Dim bUpdateBoth As Boolean

        Update = False

        ' obtain new id with new tax mark

        If msEffectiveDating = "TaxYear" Then
            If Not goCalendar.obtainBegTaxYearUpdate(BegTaxYear, iTaxYear, lBegTaxYear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        Else
            If BegTaxYear = 0 Then
                ' A zero start tax year is replaced with this fixed value before the calendar
                ' lookup, so records loaded without a tax year can still be versioned.
                BegTaxYear = 199900000
            End If
            If Not goCalendar.obtainBegTaxYearByEffDateUpdate(BegTaxYear, dtEffDate, lBegTaxYear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If

        ' Runs after the calendar lookup and before any write, so a conflicting edit leaves the
        ' database unchanged.
        If CheckForDirtyRead(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' read old record, update enddate & end tax year to date before current time, tax year one up from current year
        '   insert new record...
        dtEndDate = DateAdd(DateInterval.Second, -1, BegEffDate) ' one tick before changeon old tuple
        If mColDBNames.Contains("endTaxYear") And msEffectiveDating = "Date" Then
            ' "UpdateBoth" makes the close also set the end tax year. It is put back to "Date" on
            ' the normal exit below, so later saves again take the date branch.
            msEffectiveDating = "UpdateBoth"
            ' 12/31/9999 is the open-ended end date that Create writes; the matching open tax year
            ' 999999999 is restored with it.
            If EndEffDate = #12/31/9999# Then
                EndTaxYear = 999999999
            End If
            bUpdateBoth = True
        End If
        ' The old row is found by mdtSaveBegEffDate, the begin date captured before Persist
        ' overwrote BegEffDate. Its end tax year is one less than the new row's start. The new row
        ' is inserted only if this close succeeds.
        If moTranConnect.tran.updtEndDateByClassName(msOBJECTNAME, Id, BegTaxYear, lBegTaxYear - 1, mdtSaveBegEffDate, dtEndDate, lErrNo, sErrDescr, _
                                        msEffectiveDating) Then 'dtEndTaxYear this is to update the old record with the prior taxyear of a new tax record

            BegTaxYear = lBegTaxYear ' set the tax year for the new record
            If moTranConnect.tran.insert(msOBJECTNAME, mColProperties, mColDBNames, lErrNo, sErrDescr) Then
                Update = True
            End If
        End If

        If bUpdateBoth = False Then
            Exit Function
        End If

        msEffectiveDating = "Date"

        Exit Function

errHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)

    End Function

    Public Overridable Function Create(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                        As Boolean
        Dim lBegTaxYear As Integer

        Create = False

        ' With UseGivenEffDate the row begins at dtEffDate rather than at the BegEffDate already
        ' set.
        If UseGivenEffDate Then
            BegEffDate = dtEffDate
        End If

        If msEffectiveDating = "TaxYear" Then
            If goCalendar.obtainBegTaxYearCreate(iTaxYear, lBegTaxYear, lErrNo, sErrDescr) = False Then
                GoTo exit_function
            End If
        Else
            ' use the tax maps current tax year/date pair to set the code
            If goCalendar.obtainBegTaxYearByEffDateCreate(dtEffDate, lBegTaxYear, lErrNo, sErrDescr) = False Then
                GoTo exit_function
            End If
        End If

        Dim oRandom As New Random

        ' Random.Next returns a nonnegative Integer. Drawing repeats until no parent table has the
        ' Id. IsIdAvailable also returns True when its own lookup fails, which ends the loop, and
        ' lErrNo then stops the create.
        lErrNo = 0
        If msOBJECTNAME = "SysType1" Then
            Do
                Id = oRandom.Next()
            Loop Until IsIdAvailable(lErrNo, sErrDescr) = True
        Else
            Do
                Id = oRandom.Next()
            Loop Until IsIdAvailable(lErrNo, sErrDescr) = True
        End If
        If lErrNo <> 0 Then GoTo exit_function
        ' Open-ended end date and tax year. Update recognises these values when a record is later
        ' closed.
        EndEffDate = #12/31/9999#
        BegTaxYear = lBegTaxYear
        EndTaxYear = 999999999
        EffStatus = "A"
        If moTranConnect.tran.insert(msOBJECTNAME, mColProperties, mColDBNames, lErrNo, sErrDescr) Then
            ' UseGivenEffDate is cleared only after a successful insert, so a failed create keeps
            ' the caller's choice for a retry.
            UseGivenEffDate = False
            Create = True
        End If

exit_function:
    End Function
    Public Overridable Function CreateFast(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                                    As Boolean
        CreateFast = False
        Try
            ' for this guy sysTypeCategory1, we are ok with the generated ID
            If Not ((msOBJECTNAME = "SysTypeCategory1" And Id <> 0) Or (msOBJECTNAME = "TaxDetail" And Id <> 0) Or (msOBJECTNAME = "TaxDetailLine" And Id <> 0)) Then
                Dim oRandom As New Random

                lErrNo = 0
                Do
                    Id = oRandom.Next()
                Loop Until IsIdAvailable(lErrNo, sErrDescr) = True
                If lErrNo <> 0 Then Exit Function

            End If

            If moTranConnect.tran.insert(msOBJECTNAME, mColProperties, mColDBNames, lErrNo, sErrDescr) Then
                UseGivenEffDate = False
                CreateFast = True
            End If
        Catch exc As Exception
            ErrHandle(exc)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' The class holds no unmanaged resources, so there is nothing to release.
    ''' </summary>
    Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
        ' dispose of unmanaged resources....
    End Sub

    ' adding temporarily for optimized imports
    Public Overridable Function PersistWithEffDate_PP_IMPORT(ByRef oTranConnect As CS.TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                                        ByVal sUserId As String, Optional ByVal bUseGivenEffDate As Boolean = False, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) _
                                                    As Boolean

        On Error GoTo errHandler
        ' begin the database transaction 
        ' public interface to persist data to the database (create, update, delete, etc).
        ' in derived class after creating an entity, set all required values and then call:
        ' persist(dbconn, usercontext, user, taxyear, defaultEffdatetime, lErrNo, sErrDescr)



        ' 1. set the context
        ' 2. do following based on object status:
        '   b. isNew=true and Deleted=True, do nothing except reset to save area copy
        '   a. isNew=true/false and Deleted=true, update enddate/endtax
        '   c. isNew=false and hasChanged=true, update enddate/endtax year
        '              and create a new tuple with beg date/tax from current time
        '              new tuple: set UtilityID = base.ID and  BegEffDate= dtEffDate
        '   d. isNew=true and Deleted=false, create with BegEffDate = dtEffDate to current time
        ' 3. all status' : set original data values back as baseline
        ' 4. commit the DB transaction

        ' 1. set the database context...
        moTranConnect = oTranConnect
        PersistWithEffDate_PP_IMPORT = False

        mbSaveIsNew = IsNew
        mbSaveIsDeleted = IsDeleted
        mbSaveHasChanged = HasChanged
        mdtSaveChangeTimeStamp = ChangeTimeStamp
        mdtSaveBegEffDate = BegEffDate

        moTranConnect = oTranConnect

        ' make sure beg date is, well, beginning
        If bUseGivenEffDate = False Then
            dtEffDate = goOSInfo.getCurrentTimeStamp()
        End If
        BegEffDate = dtEffDate
        UserId = sUserId

        ' Is it deleted but not new? then update...
        If IsDeleted And Not IsNew Then
            ' Here ChangeTimeStamp is the wall-clock time, so it can differ from BegEffDate when a
            ' given effective date is used.
            ChangeTimeStamp = System.DateTime.Now
            EffStatus = "I" ' inactive
            If Not Update(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                Exit Function
            End If
            ' has changed but its not new? then update...
        ElseIf Not IsNew And HasChanged Then
            ChangeTimeStamp = System.DateTime.Now
            EffStatus = "A" ' active
            If Not Update(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                Exit Function
            End If
            ' is new and not deleted? then create (itll create nothing if is neither new nor deleted (unchanged !))
        ElseIf IsNew And Not IsDeleted Then
            ChangeTimeStamp = System.DateTime.Now
            If Not Create(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If
        PersistWithEffDate_PP_IMPORT = True
        IsNew = False
        IsDeleted = False
        HasChanged = False
        Exit Function

        ' handle errors here....
errHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "persistWithEffDate", msOBJECTNAME)
        MsgBox(sErrDescr)

    End Function
End Class

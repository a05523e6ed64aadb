Imports System.Configuration
Imports System.Data.OracleClient
Imports System.IO
Imports System.Threading
Imports Norrenia.MVPTax.MD.CS
Imports Xunit

''' <summary>
''' CS3-CS9 through the CS classes as a caller uses them: the tax calendar, flags, record locks,
''' preferences, the application log and errors, customer info, interface control records and
''' Soundex, and the security administration records.
''' </summary>
<Collection("CS")>
Public Class CsJobsTests
    ''' <summary>
    ''' Receives the error number by reference from each CS call; a refused save leaves its code
    ''' here, so the two flag tests read it afterwards and one resets it to 0 before the next step.
    ''' </summary>
    Private lErrno As Integer
    ''' <summary>
    ''' Receives the failure text by reference from each CS call and is passed as the assert
    ''' message, so a failing call reports the program's own error text.
    ''' </summary>
    Private sErrDescr As String = ""
    ''' <summary>
    ''' All calendar rows set up below use this tax year: calendar 900091 for YEAR and calendar
    ''' 900092 for YEAR + 1.
    ''' </summary>
    Private Const YEAR As Integer = 2091

    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so these steps run before each test
    ''' and each one starts from the same calendar rows.
    ''' </summary>
    Public Sub New()
        ' The program starts with the security login info, which sets the DSN every call uses.
        Assert.True(New SecuritySystem().getSecurityLoginInfo(lErrno, sErrDescr), sErrDescr)
        ' Clears earlier test rows first, including any calendar already stored for YEAR, so the
        ' inserts below cannot duplicate ids and the year lookups find only these rows.
        Db.exec("DELETE FROM T_Calendar WHERE mcalendarId = 900091 OR mtaxYear = :y", "y", YEAR)
        Db.exec("DELETE FROM T_CalendarComponent WHERE mcalendarId = 900091")
        Db.exec("DELETE FROM T_Calendar WHERE mcalendarId = 900092")
        Db.exec("DELETE FROM T_CalendarComponent WHERE mcalendarId = 900092")
        ' Calendar 900092 is for the following tax year and property type 801, with an effective
        ' range from 1/1/2000 to 12/31/9999, the end that the history helper reports as "open".
        Db.exec("INSERT INTO T_Calendar VALUES (900092, :y, 'Tax year 2092', 'TY92', 'O', 801, :beg, :end, 'setup', 'A', :beg)",
                "y", YEAR + 1, "beg", #1/1/2000#, "end", #12/31/9999#)
        ' The single component of calendar 900092 is type 4 and spans the whole of YEAR + 1; the
        ' property-type lookup in the first calendar test depends on that range.
        Db.exec("INSERT INTO T_CalendarComponent VALUES (900094, 900092, 4, 'Assessment', :from, :to, :beg, :end, 'setup', 'A', :beg)",
                "from", New Date(YEAR + 1, 1, 1), "to", New Date(YEAR + 1, 12, 31), "beg", #1/1/2000#, "end", #12/31/9999#)
        ' Calendar 900091 is the one most tests load, with code "TY91" and property type 800.
        Db.exec("INSERT INTO T_Calendar VALUES (900091, :y, 'Tax year 2091', 'TY91', 'O', 800, :beg, :end, 'setup', 'A', :beg)",
                "y", YEAR, "beg", #1/1/2000#, "end", #12/31/9999#)
        ' Adds due-date components of types 2 and 3 with ids 900092 and 900093; the month is iType
        ' * 4 - 1, giving type 2 a span from 7/1 to 7/28 23:59:59 and type 3 a span from 11/1 to
        ' 11/28 23:59:59.
        For Each iType As Integer In New Integer() {2, 3}
            Db.exec("INSERT INTO T_CalendarComponent VALUES (:id, 900091, :t, 'Due', :from, :to, :beg, :end, 'setup', 'A', :beg)",
                    "id", 900090 + iType, "t", iType, "from", New Date(YEAR, iType * 4 - 1, 1), "to", New Date(YEAR, iType * 4 - 1, 28, 23, 59, 59),
                    "beg", #1/1/2000#, "end", #12/31/9999#)
        Next
    End Sub

    ''' <summary>Saves the queued objects in one transaction, as the program's forms do.</summary>
    Private Function save(ByVal iTaxYear As Integer, ByVal ParamArray aObjects() As Object) As Boolean
        ' A new transaction object for each call, so one save never carries objects queued by an
        ' earlier one.
        Dim oTran As New TranConnect
        For Each o As Object In aObjects
            ' The objects are queued in the order given; callers pass a single object except where
            ' the parent must be saved first to get its id.
            oTran.colPersistObjects.Add(o)
        Next
        ' The second argument is left at its default; the user is always "tester"; on a refusal
        ' this returns False and fills lErrno and sErrDescr.
        Return oTran.persistObjects(iTaxYear, , "tester", lErrno, sErrDescr)
    End Function

    <Fact>
    Public Sub Calendar_GivesTheYearsDueDatesAndTaxYearCodes()
        Dim oCalendar As New MVPCalendar
        Dim d1 As Date, d2 As Date, lCode As Integer, sYears(,) As String = Nothing

        RunWithin(Sub()
                         Assert.True(oCalendar.obtainDueDates(YEAR, d1, d2, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oCalendar.getAllMyOpenInfoInArray(sYears, lErrno, sErrDescr), sErrDescr)
                     End Sub)
        ' The due dates are the begin dates of components 2 and 3: month 2 * 4 - 1 = 7 and month 3
        ' * 4 - 1 = 11, both on day 1.
        Assert.Equal(New Date(YEAR, 7, 1), d1)
        Assert.Equal(New Date(YEAR, 11, 1), d2)
        ' The array is indexed as (field, year), and field 1 holds the calendar code, so the codes
        ' of all open years are read from row 1.
        Assert.Contains("TY91", Enumerable.Range(0, sYears.GetLength(1)).Select(Function(i) sYears(1, i)))
        Assert.True(oCalendar.IsTaxYearOpen(YEAR))
        ' The expected codes are the year followed by five digits: 99999 for the effective code
        ' here and 00000 for a newly created record below.
        Assert.True(oCalendar.effTaxYearByTaxYear(YEAR, lCode)) : Assert.Equal(209199999, lCode)
        Assert.True(oCalendar.obtainBegTaxYearCreate(YEAR, lCode)) : Assert.Equal(209100000, lCode)
        ' Given a code already in YEAR, the update code is that code plus one (209100000 gives
        ' 209100001); given a code from an earlier year (209000004), it starts again at the year's
        ' first code, 209100000.
        Assert.True(oCalendar.obtainBegTaxYearUpdate(209100000, YEAR, lCode)) : Assert.Equal(209100001, lCode)
        Assert.True(oCalendar.obtainBegTaxYearUpdate(209000004, YEAR, lCode)) : Assert.Equal(209100000, lCode)
        ' A duration of 2 moves the end to YEAR + 2, so the expected value is 2093 followed by
        ' 99999.
        Assert.Equal(209399999, oCalendar.getEndTaxYearByDuration(YEAR, 2))

        ' The tax year of a date comes from the calendars of the calendar's property type.
        Dim iYear As Integer
        ' Property type 801 selects calendar 900092, whose type 4 component covers all of YEAR +
        ' 1, so the date 5/5 of that year resolves to YEAR + 1.
        Dim oOtherType As New MVPCalendar With {.propertyType = 801}
        RunWithin(Sub() Assert.True(oOtherType.getTaxYearByComponentTypeId(New Date(YEAR + 1, 5, 5), 4, iYear, lErrno, sErrDescr), sErrDescr))
        Assert.Equal(YEAR + 1, iYear)
    End Sub

    <Fact>
    Public Sub Calendar_DueDatesAfterTheFutureYearsList()
        Dim oCalendar As New MVPCalendar
        Dim d1 As Date, d2 As Date, sYears(,) As String = Nothing
        RunWithin(Sub()
                         ' Passing YEAR - 1 puts YEAR itself among the years returned.
                         Assert.True(oCalendar.getAllFutureTaxYearsinArray(YEAR - 1, sYears, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oCalendar.obtainDueDates(YEAR, d1, d2, lErrno, sErrDescr), sErrDescr)
                     End Sub)
        Assert.Equal(New Date(YEAR, 7, 1), d1)
        Assert.Equal(New Date(YEAR, 11, 1), d2)
    End Sub

    <Fact>
    Public Sub Calendar_PersistSavesTheChangedCalendarWithItsComponentsAndFlags()
        Dim oYear As New MVPCalendar
        RunWithin(Sub()
                         ' The calendar is looked up by its tax year passed as text, and its
                         ' components are keyed by component id as text.
                         Assert.True(oYear.getInfo(CStr(YEAR), lErrno, sErrDescr), sErrDescr)
                         oYear.descr = "Tax year 2091 (revised)"
                         ' Only the begin date of component 900092 changes, so its end date of
                         ' 7/28 23:59:59 is expected to carry over to the new row.
                         CType(oYear.myCalendarComponents("900092"), CalendarComponent).begDate = New Date(YEAR, 7, 2)
                         Assert.True(oYear.createFlag(YEAR, 17, "closing", , , , lErrno, sErrDescr), sErrDescr)
                         Assert.True(save(YEAR, oYear), sErrDescr)
                     End Sub)

        ' The calendar keeps its old row and gains a new one, both with status A, ordered by begin
        ' date, so the old description comes first.
        Assert.Equal({"Tax year 2091 A", "Tax year 2091 (revised) A"},
                     Db.rows("SELECT mdescr || ' ' || meffStatus FROM T_Calendar WHERE mcalendarId = 900091 ORDER BY mbegEffDate"))
        ' Exactly one row of calendar 900091 has been closed by the save.
        Assert.Equal(1L, Db.scalar("SELECT count(*) FROM T_Calendar WHERE mcalendarId = 900091 AND mendEffDate < now()"))
        ' Component 900092 now has two rows: the old one closed one second before the new row
        ' begins, and the new one open.
        Assert.Equal({"A -1s", "A open"}, history("T_CalendarComponent", "mcalendarComponentId", 900092))
        Assert.Equal(New Date(YEAR, 7, 28, 23, 59, 59), Db.scalar("SELECT mendDate FROM T_CalendarComponent WHERE mcalendarComponentId = 900092 AND mbegDate = :d", "d", New Date(YEAR, 7, 2)))
        Dim sDescr As String = ""
        ' A fresh calendar object reads the description back from the database, not from the
        ' object that was saved.
        Assert.True(New MVPCalendar().getTaxYearDescription(YEAR, sDescr))
        Assert.Equal("Tax year 2091 (revised)", sDescr)
        ' Only one active flag is expected for the calendar: type 17 with the note passed to
        ' createFlag.
        Assert.Equal({"17 closing"}, Db.rows("SELECT mflagType || ' ' || mnote FROM T_Flag WHERE mobjectId = 900091 AND meffStatus = 'A'"))
    End Sub

    <Fact>
    Public Sub Flag_StoredThenRemoved()
        Db.exec("DELETE FROM T_Flag WHERE mobjectId = 900500")
        Dim oFlag As New Flag With {.objectId = 900500, .objectType = "Property"}
        RunWithin(Sub()
                         ' Flag type 9 with the note "hold" for the current tax year; the same
                         ' type and year are used in every later step.
                         Assert.True(oFlag.storeFlag(Today.Year, 9, "hold", , , 1, , lErrno, sErrDescr), sErrDescr)
                         Assert.True(save(Today.Year, oFlag), sErrDescr)
                     End Sub)

        ' A second object that has the same object id loads the stored flags; the flags are keyed
        ' by flag type as text.
        Dim oFlags As New Flag With {.objectId = 900500}
        RunWithin(Sub() Assert.True(oFlags.getInfo(Today.Year, lErrno, sErrDescr), sErrDescr))
        Assert.Equal("hold", CType(oFlags.colFlag("9"), Flag).Note)

        ' Another user's change in between makes the removal a dirty read, which is refused.
        Dim oOther As New Flag With {.objectId = 900500}
        RunWithin(Sub()
                         Assert.True(oOther.getInfo(Today.Year, lErrno, sErrDescr), sErrDescr)
                         ' The pause puts the following save in a later second than the rows just
                         ' read, so the new dated row begins after them.
                         Thread.Sleep(1100)
                         Assert.True(CType(oOther.colFlag("9"), Flag).storeFlag(Today.Year, 9, "hold on", , , 1, , lErrno, sErrDescr), sErrDescr)
                         Assert.True(save(Today.Year, oOther.colFlag("9")), sErrDescr)
                         ' oFlags was loaded before oOther saved, so its removal is built on a row
                         ' that is no longer current.
                         Assert.True(oFlags.removeFlag(9, lErrno, sErrDescr), sErrDescr)
                         ' The refusal is shown only by the False result and the error number;
                         ' sErrDescr is not used as the message here.
                         Assert.False(save(Today.Year, oFlags.colFlag("9")))
                     End Sub)
        ' -100000 is the error number the program returns for this refused save.
        Assert.Equal(-100000, lErrno)

        lErrno = 0
        RunWithin(Sub()
                         ' Reloading picks up oOther's current row, so the same removal now saves.
                         Assert.True(oFlags.getInfo(Today.Year, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oFlags.removeFlag(9, lErrno, sErrDescr), sErrDescr)
                         Assert.True(save(Today.Year, oFlags.colFlag("9")), sErrDescr)
                         Assert.True(oFlags.getInfo(Today.Year, lErrno, sErrDescr), sErrDescr)
                     End Sub)
        ' After the removal, a reload finds no flags for the object.
        Assert.Equal(0, oFlags.colFlag.Count)
        ' Three stored rows remain: the first "hold" row and the "hold on" row both with status A,
        ' and one inactive row for the removal.
        Assert.Equal({"A", "A", "I"}, Db.rows("SELECT meffStatus FROM T_Flag WHERE mobjectId = 900500 ORDER BY mbegTaxYear"))
    End Sub

    <Fact>
    Public Sub Flag_AChangeToAFlagAnotherUserRemoved_IsRefused()
        Db.exec("DELETE FROM T_Flag WHERE mobjectId = 900501")
        Dim oFlag As New Flag With {.objectId = 900501, .objectType = "Property"}
        Dim oMine As New Flag With {.objectId = 900501}, oTheirs As New Flag With {.objectId = 900501}
        RunWithin(Sub()
                         Assert.True(oFlag.storeFlag(Today.Year, 9, "hold", , , 1, , lErrno, sErrDescr), sErrDescr)
                         Assert.True(save(Today.Year, oFlag), sErrDescr)
                         ' oMine and oTheirs load the same stored row before either one saves.
                         Assert.True(oMine.getInfo(Today.Year, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTheirs.getInfo(Today.Year, lErrno, sErrDescr), sErrDescr)
                         Thread.Sleep(1100)
                         Assert.True(oTheirs.removeFlag(9, lErrno, sErrDescr), sErrDescr)
                         Assert.True(save(Today.Year, oTheirs.colFlag("9")), sErrDescr)
                         ' The removed flag's stored row no longer reads back, so the change is not saved.
                         Assert.True(CType(oMine.colFlag("9"), Flag).storeFlag(Today.Year, 9, "hold on", , , 1, , lErrno, sErrDescr), sErrDescr)
                         Assert.False(save(Today.Year, oMine.colFlag("9")))
                     End Sub)
        ' Only the first row and the removal's inactive row are stored; the refused "hold on"
        ' change adds nothing.
        Assert.Equal({"A", "I"}, Db.rows("SELECT meffStatus FROM T_Flag WHERE mobjectId = 900501 ORDER BY mbegTaxYear, mbegEffDate"))
    End Sub

    <Fact>
    Public Sub CalendarComponent_AChangeToAComponentAnotherUserRemoved_IsRefused()
        Dim oMine As New MVPCalendar, oTheirs As New MVPCalendar
        RunWithin(Sub()
                         Assert.True(oMine.getInfo(CStr(YEAR), lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTheirs.getInfo(CStr(YEAR), lErrno, sErrDescr), sErrDescr)
                         Thread.Sleep(1100)
                         ' Marking the component deleted makes the save store an inactive row for
                         ' it.
                         CType(oTheirs.myCalendarComponents("900093"), CalendarComponent).isDeleted = True
                         Assert.True(save(YEAR, oTheirs), sErrDescr)
                         ' The stale copy changes the begin date of the same component, which the
                         ' other save has already retired.
                         CType(oMine.myCalendarComponents("900093"), CalendarComponent).begDate = New Date(YEAR, 11, 2)
                         Assert.False(save(YEAR, oMine))
                     End Sub)
        ' Component 900093 is left with the closed original row and the open inactive row.
        Assert.Equal({"A -1s", "I open"}, history("T_CalendarComponent", "mcalendarComponentId", 900093))
    End Sub

    <Fact>
    Public Sub Lock_ASecondLockOnAHeldRecordIsRefusedAndNamesItsHolder_ReleaseFreesIt()
        ' Removes any lock left on this object by an earlier run; otherwise the first getLock here
        ' would itself be refused.
        Db.exec("DELETE FROM T_Concurrent WHERE mobjectId = 900600")
        Dim oMine As New Concurrent, oTheirs As New Concurrent
        Dim iType As Integer, sHolders(,) As String = Nothing

        RunWithin(Sub()
                         ' The arguments are the machine, the user, the object type and id, then
                         ' 0, the tax year, 3002 and "edit"; the same values are used for both
                         ' users.
                         Assert.True(oMine.getLock("PC-1", "ANNA", "Property", 900600, 0, Today.Year, 3002, "edit", iType, sHolders, lErrno, sErrDescr), sErrDescr)
                         Assert.False(oTheirs.getLock("PC-2", "BERT", "Property", 900600, 0, Today.Year, 3002, "edit", iType, sHolders, lErrno, sErrDescr))
                     End Sub)
        ' The holders array is indexed as (field, holder): row 0 holds the user and row 1 the
        ' machine of the first holder.
        Assert.Equal("ANNA", sHolders(0, 0))
        Assert.Equal("PC-1", sHolders(1, 0))
        Dim oAll As New Concurrent
        ' The first argument is left at its default, and the lock just taken shows up among all
        ' locks with the user who holds it.
        RunWithin(Sub() Assert.True(oAll.getAllInfo(, lErrno, sErrDescr), sErrDescr))
        Assert.Contains(oAll.colConcurrent.Cast(Of Concurrent)(), Function(o) o.objectId = 900600 AndAlso o.userId = "ANNA")

        RunWithin(Sub()
                         ' After ANNA's release, BERT's lock on the same record succeeds;
                         ' cancelling it leaves no lock row behind.
                         Assert.True(oMine.releaseLock(lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTheirs.getLock("PC-2", "BERT", "Property", 900600, 0, Today.Year, 3002, "edit", iType, sHolders, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTheirs.cancelLock(lErrno, sErrDescr), sErrDescr)
                     End Sub)
        Assert.Equal(0L, Db.scalar("SELECT count(*) FROM T_Concurrent WHERE mobjectId = 900600"))
    End Sub

    <Fact>
    Public Sub Preference_DefaultProfileAndAUsersSavedPreference()
        ' Removes rows for the default profile 1011 and for the test user 900700, so the default
        ' read finds only the row inserted next.
        Db.exec("DELETE FROM T_Preference WHERE muserProfileId IN (1011, 900700)")
        ' The default row for profile 1011 holds start-up form "frmDefault" and the find-result
        ' limit of 250, which getDefaultInfo is expected to read back.
        Db.exec("INSERT INTO T_Preference VALUES (900701, '', 'frmDefault', 1, 0, 'setup', :ts, 0, 1011, 0, 0, 250)", "ts", #1/1/2000#)
        Dim oDefault As New Preference
        RunWithin(Sub() Assert.True(oDefault.getDefaultInfo(lErrno, sErrDescr), sErrDescr))
        Assert.Equal("frmDefault", oDefault.startUpFunction)
        Assert.Equal(250, oDefault.findResultLimit)

        Dim oMine As New Preference
        ' The user profile id must be set before storePreference, since the save and the reload
        ' below both go by it.
        oMine.theUserProfile.UserProfileId = 900700
        RunWithin(Sub()
                         Assert.True(oMine.storePreference(YEAR, 1, 1, "frmSearch", True, 0, 100, lErrno, sErrDescr), sErrDescr)
                         Assert.True(save(YEAR, oMine), sErrDescr)
                         ' The second store for the same user replaces the start-up form, and the
                         ' reload expects "frmBilling" rather than "frmSearch".
                         Assert.True(oMine.storePreference(YEAR, 0, 1, "frmBilling", True, 0, 100, lErrno, sErrDescr), sErrDescr)
                         Assert.True(save(YEAR, oMine), sErrDescr)
                     End Sub)
        Dim oAgain As New Preference
        oAgain.theUserProfile.UserProfileId = 900700
        RunWithin(Sub() Assert.True(oAgain.getInfoByUserProfileId(lErrno, sErrDescr), sErrDescr))
        Assert.Equal("frmBilling", oAgain.startUpFunction)
        ' The working year comes back as the tax year passed to storePreference.
        Assert.Equal(YEAR, oAgain.myWorkingYear.taxYear)
    End Sub

    <Fact>
    Public Sub AppLog_ErrorHandler_AndErrorLogFiles()
        Dim oLog As New AppLog With {.errorNumber = 1614, .descr = "CS8 log entry", .userId = "tester", .machineId = "PC-8",
                                     .object_Renamed = "Test", .Operation = "run", .action = "911", .timeStamp = Now, .IsNew = True}
        Dim sData(,) As String = Nothing
        RunWithin(Sub()
                         Assert.True(oLog.persist())
                         Assert.True(oLog.getAllInfo(sData, lErrno, sErrDescr), sErrDescr)
                     End Sub)
        ' The log array is indexed as (field, entry), and field 4 holds the description.
        Assert.Contains("CS8 log entry", Enumerable.Range(0, sData.GetLength(1)).Select(Function(i) sData(4, i)))

        ' An error code maps to its text in the ErrorCodes resource.
        Dim oHandler As New ErrorHandler With {.errorNumber = 1614, .object_Renamed = "SecuritySystem", .operation = "login"}
        Dim lCode As Integer, sText As String = ""
        ' validate returns 911 and gives back the code 1614 with its text, which starts with the
        ' message for that code and ends with the object and operation set on the handler.
        Assert.Equal(911, oHandler.validate(lCode, sText))
        Assert.Equal(1614, lCode)
        Assert.StartsWith("Invalid password.", sText)
        Assert.EndsWith("Error occurred in SecuritySystem : login", sText)

        ' The exception is written to the error log file as XML, so its message is expected inside
        ' a Message element.
        Assert.True(ErrorLog.WriteException(New ApplicationException("CS8 trapped")))
        Assert.Contains("<Message>CS8 trapped</Message>", File.ReadAllText(ErrorLog.msERRORLOGFILE))
        Assert.True(ErrorLog.writeApplog("CS8 app log"))
        Assert.Contains("CS8 app log", File.ReadAllText(ErrorLog.msAPPLOGFILE))
    End Sub

    <Fact>
    Public Sub CustomerInfo_InterfaceControl_AndSoundex()
        Db.exec("DELETE FROM T_CustomerInfo WHERE mcustomerInfoId = 900900")
        ' The customer row has a code range from 200000000 to 999999999 and an open effective
        ' range; getInfo for YEAR is expected to find this row.
        Db.exec("INSERT INTO T_CustomerInfo VALUES (900900, 200000000, 999999999, :beg, :end, 24, 'Norrenia County', 'setup', 'A', :beg)",
                "beg", #1/1/2000#, "end", #12/31/9999#)
        Dim oCustomer As New CustomerInfo
        RunWithin(Sub() Assert.True(oCustomer.getInfo(YEAR, lErrno, sErrDescr), sErrDescr))
        Assert.Equal("Norrenia County", oCustomer.customerDescr)
        Assert.Equal(24, oCustomer.customerNumber)

        ' A save of a changed record closes the previous dated row one second before the new one.
        Dim oImport As New InterfaceControl With {.interfaceType = "SDAT", .fileName = "sdat.txt", .ioStep = "load", .ioStatus = "S"}
        RunWithin(Sub()
                         Assert.True(save(0, oImport), sErrDescr)
                         ' The pause makes the second save begin in a later second, so the first
                         ' row can end one second before it.
                         Thread.Sleep(1100)
                         oImport.ioStatus = "C"
                         Assert.True(save(0, oImport), sErrDescr)
                     End Sub)
        Dim dt As DataTable = Db.table("SELECT mioStatus, mbegEffDate, mendEffDate FROM T_InterfaceControl WHERE minterfaceControlId = :id ORDER BY mbegEffDate", "id", oImport.InterfaceControlId)
        Assert.Equal(2, dt.Rows.Count)
        ' The first row keeps the original status "S"; the second holds the changed status "C".
        Assert.Equal("S", dt.Rows(0)("MIOSTATUS"))
        Assert.Equal(CDate(dt.Rows(1)("MBEGEFFDATE")).AddSeconds(-1), CDate(dt.Rows(0)("MENDEFFDATE")))
        Assert.Equal(#12/31/9999#, CDate(dt.Rows(1)("MENDEFFDATE")).Date)

        ' Standard Soundex: "Robert" and "Rupert" both give R163; in "Tymczak" the z repeats the
        ' code of c; in "Pfister" the f has the same code as the P; non-letters are skipped, so
        ' "Smith, John" goes on with J to give S532; short codes are padded with zeros, and "123"
        ' has no letters, giving "0000".
        Assert.Equal({"R163", "R163", "T522", "L000", "P236", "S532", "0000"},
                     New String() {"Robert", "Rupert", "Tymczak", "Lee", "Pfister", "Smith, John", "123"}.Select(Function(s) Soundex.getSoundexId(s)))
    End Sub

    ''' <summary>The rows of one record, oldest first, as "status end" with the end shown as "-1s"
    ''' when it closes one second before the next row begins and "open" at 12/31/9999.</summary>
    Private Function history(ByVal sTable As String, ByVal sIdColumn As String, ByVal lId As Integer) As String()
        ' The table and id column are joined into the SQL text and only the id is a bind
        ' parameter, so callers pass table and column names from this file.
        Dim dt As DataTable = Db.table("SELECT meffStatus, mbegEffDate, mendEffDate FROM " & sTable & " WHERE " & sIdColumn & " = :id ORDER BY mbegEffDate", "id", lId)
        ' Column 0 is the status, 1 the begin and 2 the end; for example rows beginning at
        ' 10:00:00 and 10:00:05, the first ending at 10:00:04 and the second at 12/31/9999, give
        ' "A -1s" and "A open"; any other end is shown as its date text.
        Return Enumerable.Range(0, dt.Rows.Count).Select(Function(i) CStr(dt.Rows(i)(0)) & " " &
            If(CDate(dt.Rows(i)(2)).Year = 9999, "open", If(i + 1 < dt.Rows.Count AndAlso CDate(dt.Rows(i)(2)) = CDate(dt.Rows(i + 1)(1)).AddSeconds(-1), "-1s", CStr(dt.Rows(i)(2))))).ToArray()
    End Function

    <Fact>
    Public Sub SecurityRecords_GroupAndRole_CreateSaveAsANewDatedRowAndRetire()
        Dim oGroup As New SecurityGroup With {.GroupName = "Audit", .Description = "Audit office"}
        Dim oRole As New Role With {.RoleName = "Auditor", .DefaultForm = "frmAudit", .RoleDescription = "Auditor"}
        RunWithin(Sub()
                         ' The group is saved first so that its GroupId exists and can be assigned
                         ' to the role.
                         Assert.True(save(0, oGroup), sErrDescr)
                         oRole.GroupId = oGroup.GroupId
                         Assert.True(save(0, oRole), sErrDescr)
                         Thread.Sleep(1100)
                         oGroup.Description = "Audit and review"
                         ' hasChanged must be set for the changed description to be saved as a new
                         ' dated row.
                         oGroup.hasChanged = True
                         Assert.True(save(0, oGroup), sErrDescr)
                         ' The role is reloaded by id before it is renamed, so the second role row
                         ' is built from the stored row.
                         Dim oSaved As New Role With {.RoleId = oRole.RoleId}
                         Assert.True(oSaved.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         oSaved.RoleName = "Auditors"
                         Assert.True(save(0, oSaved), sErrDescr)
                     End Sub)
        Assert.NotEqual(0, oGroup.GroupId)

        Dim oLoaded As New SecurityGroup With {.GroupId = oGroup.GroupId}
        Dim oAnyPanel As New Panel
        RunWithin(Sub()
                         Assert.True(oLoaded.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         ' getRelatedRoles fills the loaded group's TheRole collection with its
                         ' roles as of Now.
                         Assert.True(oAnyPanel.getRelatedRoles(Now, oLoaded, lErrno, sErrDescr), sErrDescr)
                         Thread.Sleep(1100)
                         oLoaded.isDeleted = True
                         Assert.True(save(0, oLoaded), sErrDescr)
                     End Sub)
        ' The description and roles are read before the group is retired, so they show the second
        ' saved state.
        Assert.Equal("Audit and review", oLoaded.Description)
        Assert.Equal({"Auditors"}, oLoaded.TheRole.Cast(Of Role)().Select(Function(o) o.RoleName))
        Assert.Equal({"A -1s", "A open"}, history("T_Role", "mroleId", oRole.RoleId))
        ' The group has three rows: the first, the changed description, and the open inactive row
        ' for the retirement.
        Assert.Equal({"A -1s", "A -1s", "I open"}, history("T_Group", "mgroupId", oGroup.GroupId))
    End Sub

    <Fact>
    Public Sub SecurityRecords_ApplicationAttributeAndRoleAttribute_SaveClosesTheCurrentRow()
        Dim oApp As New SecApplication With {.name = "Budget", .dbUserId = "x", .dsn = "TAXDEV01", .description = "Budget", .IsNew = True}
        Dim oAttribute As New SecAttribute With {.name = "Region", .theSecApplication = oApp, .isNew = True}
        ' The access record is given the attribute object, which in turn holds the application
        ' object, and the three are persisted in that order in one transaction.
        Dim oAccess As New RoleAttribute With {.theRole = New Role With {.RoleId = CsFixture.ROLE}, .theSecAttribute = oAttribute, .accessLevel = 2, .IsNew = True}
        ' These two save with their own persist forms, in a transaction of the caller's.
        Dim oTran As New TranConnect
        RunWithin(Sub()
                         ' Each group of persist calls opens the transaction with setContext and
                         ' ends it with setComplete.
                         Assert.True(oTran.setContext(True, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oApp.persist(oTran, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oAttribute.persist(oTran, Nothing, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oAccess.persist(oTran, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTran.setComplete(True, lErrno, sErrDescr), sErrDescr)
                     End Sub)
        Thread.Sleep(1100)
        Dim oLoaded As New SecApplication With {.secApplicationId = oApp.secApplicationId}
        Dim oAttributeLoaded As New SecAttribute With {.secAttributeId = oAttribute.secAttributeId}
        ' The access record is loaded by id but keeps the attribute object set here.
        Dim oAccessLoaded As New RoleAttribute With {.roleAttributeId = oAccess.roleAttributeId, .theSecAttribute = oAttribute}
        RunWithin(Sub()
                         Assert.True(oLoaded.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oAttributeLoaded.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oAccessLoaded.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         oAccessLoaded.accessLevel = 3
                         ' HasChanged must be set on each changed record for its persist to write
                         ' a new row.
                         oAccessLoaded.HasChanged = True
                         oLoaded.description = "Budget office"
                         oLoaded.HasChanged = True
                         ' Marking the attribute deleted makes its persist store an inactive row.
                         oAttributeLoaded.isDeleted = True
                         Assert.True(oTran.setContext(True, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oLoaded.persist(oTran, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oAttributeLoaded.persist(oTran, Nothing, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oAccessLoaded.persist(oTran, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTran.setComplete(True, lErrno, sErrDescr), sErrDescr)
                     End Sub)
        Assert.Equal({"A -1s", "A open"}, history("T_SecApplication", "msecApplicationId", oApp.secApplicationId))
        ' Only the current application row, ending after now, carries the new description.
        Assert.Equal("Budget office", Db.scalar("SELECT mdescription FROM T_SecApplication WHERE msecApplicationId = :id AND mendEffDate > now()", "id", oApp.secApplicationId))
        Assert.Equal({"A -1s", "I open"}, history("T_SecAttribute", "msecAttributeId", oAttribute.secAttributeId))
        Assert.Equal({"A -1s", "A open"}, history("T_RoleAttribute", "mroleAttributeId", oAccess.roleAttributeId))
        ' Loading the access record by id fills in the role it was created with.
        Assert.Equal(CsFixture.ROLE, oAccessLoaded.theRole.RoleId)
    End Sub

    <Fact>
    Public Sub SecurityRecords_ApplicationAndAttribute_AChangeOverAnotherUsersSave_IsRefused()
        Dim oApp As New SecApplication With {.name = "Payroll", .dbUserId = "x", .dsn = "TAXDEV01", .description = "Payroll", .IsNew = True}
        Dim oAttribute As New SecAttribute With {.name = "Zone", .theSecApplication = oApp, .isNew = True}
        Dim oTran As New TranConnect
        RunWithin(Sub()
                         Assert.True(oTran.setContext(True, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oApp.persist(oTran, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oAttribute.persist(oTran, Nothing, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTran.setComplete(True, lErrno, sErrDescr), sErrDescr)
                     End Sub)
        Thread.Sleep(1100)
        Dim oMyApp As New SecApplication With {.secApplicationId = oApp.secApplicationId}, oTheirApp As New SecApplication With {.secApplicationId = oApp.secApplicationId}
        Dim oMine As New SecAttribute With {.secAttributeId = oAttribute.secAttributeId}, oTheirs As New SecAttribute With {.secAttributeId = oAttribute.secAttributeId}
        RunWithin(Sub()
                         ' Four copies are loaded before either side saves, two of the application
                         ' and two of the attribute.
                         Assert.True(oMyApp.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTheirApp.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oMine.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTheirs.getInfo(Now, lErrno, sErrDescr), sErrDescr)
                         oTheirApp.description = "Payroll office"
                         oTheirApp.HasChanged = True
                         oTheirs.name = "Zone 2"
                         oTheirs.hasChanged = True
                         Assert.True(oTran.setContext(True, lErrno, sErrDescr), sErrDescr)
                         ' The other user's changes are saved first and complete their
                         ' transaction.
                         Assert.True(oTheirApp.persist(oTran, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTheirs.persist(oTran, Nothing, Now, "tester", lErrno, sErrDescr), sErrDescr)
                         Assert.True(oTran.setComplete(True, lErrno, sErrDescr), sErrDescr)
                         Thread.Sleep(1100)
                         ' Each save of the copies loaded before the other user's is refused.
                         oMyApp.description = "Payroll desk"
                         oMyApp.HasChanged = True
                         oMine.name = "Zone 3"
                         oMine.hasChanged = True
                         Assert.True(oTran.setContext(True, lErrno, sErrDescr), sErrDescr)
                         ' Both stale persists return False, and setAbort then ends the
                         ' transaction without saving anything.
                         Assert.False(oMyApp.persist(oTran, Now, "tester", lErrno, sErrDescr))
                         Assert.False(oMine.persist(oTran, Nothing, Now, "tester", lErrno, sErrDescr))
                         Assert.True(oTran.setAbort(lErrno, sErrDescr), sErrDescr)
                     End Sub)
        ' Each record holds only the first row and the other user's change; the refused changes
        ' add no rows.
        Assert.Equal({"A -1s", "A open"}, history("T_SecApplication", "msecApplicationId", oApp.secApplicationId))
        Assert.Equal({"A -1s", "A open"}, history("T_SecAttribute", "msecAttributeId", oAttribute.secAttributeId))
    End Sub

    <Fact>
    Public Sub PanelItem_AChangeToAnItemAnotherUserRemoved_IsRefused()
        Dim oItem As New PanelItem With {.PanelItemName = "Refunds", .FormName = "frmRefunds"}
        Dim oByName As New PanelItem With {.PanelItemName = "Refunds"}, colMine As New Collection, colTheirs As New Collection
        RunWithin(Sub()
                         Assert.True(save(0, oItem), sErrDescr)
                         Assert.True(oByName.getInfoByPanelItemName(Now, colMine, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oByName.getInfoByPanelItemName(Now, colTheirs, lErrno, sErrDescr), sErrDescr)
                         Thread.Sleep(1100)
                         ' VB Collection indexes start at 1, so item 1 is the single item found by
                         ' the name.
                         CType(colTheirs(1), PanelItem).isDeleted = True
                         Assert.True(save(0, colTheirs(1)), sErrDescr)
                         CType(colMine(1), PanelItem).FormName = "frmRefund"
                         CType(colMine(1), PanelItem).hasChanged = True
                         ' The stale copy's change to the retired item is refused.
                         Assert.False(save(0, colMine(1)))
                     End Sub)
        ' The item is left with its first row closed and an open inactive row.
        Assert.Equal({"A -1s", "I open"}, history("T_PanelItem", "mpanelItemId", oItem.PanelItemId))
    End Sub

    <Fact>
    Public Sub SecurityRecords_PanelsAndTheirItems()
        Dim oPanel As New Panel With {.PanelName = "Billing", .PanelLevel = 1}
        Dim oItem As New PanelItem With {.PanelItemName = "BillRun", .FormName = "frmBillRun"}
        RunWithin(Sub()
                         Assert.True(save(0, oPanel), sErrDescr)
                         ' The panel is saved first so that the item can be given its PanelId.
                         oItem.PanelId = oPanel.PanelId
                         Assert.True(save(0, oItem), sErrDescr)
                     End Sub)
        Dim colPanels As New Collection, colItems As New Collection, dtControls As DataTable = Nothing
        Dim oByName As New PanelItem With {.PanelItemName = "BillRun"}, oFormItem As New PanelItem With {.PanelItemId = 900001}
        RunWithin(Sub()
                         Assert.True(oPanel.getAllInfo(Now, colPanels, lErrno, sErrDescr), sErrDescr)
                         Assert.True(oByName.getInfoByPanelItemName(Now, colItems, lErrno, sErrDescr), sErrDescr)
                         ' Fills the controls of item 900001 into oFormItem; the assert expects
                         ' them in the order txtName, btnSave, txtMemo.
                         Assert.True(oByName.getRelatedPanelItemControls(Now, oFormItem, dtControls, lErrno, sErrDescr), sErrDescr)
                     End Sub)
        Assert.Equal({"txtName", "btnSave", "txtMemo"}, oFormItem.PanelItemControls.Cast(Of PanelItemControl)().Select(Function(o) o.ControlName))
        ' getAllInfo keys the panels by PanelId as text, and each loaded panel holds its items.
        Dim oLoaded As Panel = colPanels(CStr(oPanel.PanelId))
        Assert.Equal({"frmBillRun"}, oLoaded.panelItems.Cast(Of PanelItem)().Select(Function(o) o.FormName))
        Assert.Equal(oItem.PanelItemId, CType(colItems(1), PanelItem).PanelItemId)
    End Sub

    <Fact>
    Public Sub DeleteRole_OfARoleWithNoUsers_RetiresItsFunctionsControlsAndItself()
        Dim oRole As New Role With {.RoleName = "Temp", .GroupId = 900001}
        Dim oFunction As New RoleFunction With {.PanelItemId = 900001, .DefaultForm = "frmCS2", .CanView = 1}
        ' Each record is saved after its parent so that the parent's new id can be set on it.
        Dim oControl As New RoleControl With {.PanelItemControlId = 900003, .CanEdit = 1}
        RunWithin(Sub()
                         Assert.True(save(0, oRole), sErrDescr)
                         oFunction.Roleid = oRole.RoleId
                         Assert.True(save(0, oFunction), sErrDescr)
                         oControl.RoleFunctionId = oFunction.RoleFunctionId
                         Assert.True(save(0, oControl), sErrDescr)
                         Thread.Sleep(1100)
                         ' The pause before the delete lets each retired row begin in a later
                         ' second than the row it closes.
                         Assert.True(oRole.deleteRole(oRole, Now, 0, "tester", lErrno, sErrDescr), sErrDescr)
                     End Sub)
        Assert.Equal({"A -1s", "I open"}, history("T_Role", "mroleId", oRole.RoleId))
        Assert.Equal({"A -1s", "I open"}, history("T_RoleFunction", "mroleFunctionId", oFunction.RoleFunctionId))
        Assert.Equal({"A -1s", "I open"}, history("T_RoleControl", "mroleControlId", oControl.RoleControlId))
    End Sub
End Class

''' <summary>Direct database access for the test data, and a guard for message boxes.</summary>
Public Module Db
    ''' <summary>
    ''' Opens a new connection on each call, using the "Prod" connection string from the
    ''' configuration file.
    ''' </summary>
    Private Function connect() As OracleConnection
        Dim oConnection As New OracleConnection(ConfigurationManager.ConnectionStrings("Prod").ConnectionString)
        oConnection.Open()
        Return oConnection
    End Function

    ''' <summary>
    ''' aParams alternates name and value, for example "y", 2091; with no parameters UBound is -1
    ''' and the loop does not run, while an odd count makes aParams(i + 1) throw.
    ''' </summary>
    Private Function command(ByVal oConnection As OracleConnection, ByVal sSql As String, ByVal aParams() As Object) As OracleCommand
        Dim oCommand As New OracleCommand(sSql, oConnection)
        For i As Integer = 0 To UBound(aParams) Step 2
            oCommand.Parameters.AddWithValue(CStr(aParams(i)), aParams(i + 1))
        Next
        Return oCommand
    End Function

    Public Sub exec(ByVal sSql As String, ByVal ParamArray aParams() As Object)
        ' The Using block closes the connection after each statement, so no connection is kept
        ' between calls.
        Using oConnection As OracleConnection = connect()
            command(oConnection, sSql, aParams).ExecuteNonQuery()
        End Using
    End Sub

    Public Function scalar(ByVal sSql As String, ByVal ParamArray aParams() As Object) As Object
        Using oConnection As OracleConnection = connect()
            Return command(oConnection, sSql, aParams).ExecuteScalar()
        End Using
    End Function

    Public Function table(ByVal sSql As String, ByVal ParamArray aParams() As Object) As DataTable
        ' dt.Load reads every row before the connection is disposed, so the returned DataTable
        ' stays usable after this returns.
        Using oConnection As OracleConnection = connect()
            Dim dt As New DataTable
            dt.Load(command(oConnection, sSql, aParams).ExecuteReader())
            Return dt
        End Using
    End Function

    Public Function rows(ByVal sSql As String, ByVal ParamArray aParams() As Object) As String()
        ' Returns only the first column of each row as text; a null in that column makes CStr
        ' throw.
        Return table(sSql, aParams).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
    End Function

End Module

Imports System.Diagnostics
Imports System.IO
Imports Norrenia.MVPTax.MD.TR
Imports Xunit

''' <summary>
''' Starts the database stand-in once (db/start.sh), as the programs do.
''' </summary>
Public Class DbFixture
    Public Const CONNECT As String = "Data Source=TAXDEV01;User Id=mvptax;Password=mvptax"

    ''' <summary>
    ''' xUnit builds this fixture once for TranTests through IClassFixture, so StartDatabase runs
    ''' db/start.sh a single time before the first test, and any nonzero exit stops every test in
    ''' the class.
    ''' </summary>
    Public Sub New()
        StartDatabase()
    End Sub
End Class

''' <summary>
''' PS1 and TR1: the data path Tran -> Persist -> database, through Tran's own methods.
''' </summary>
Public Class TranTests
    Implements IClassFixture(Of DbFixture)

    ' The database keeps the rows of earlier runs, so each test takes ids of its own.
    Private Shared ReadOnly moRandom As New Random
    ''' <summary>
    ''' Each Tran call in these tests takes this pair, and each assertion shows sErrDescr as its
    ''' message, so a failed call reports the description it set. xUnit makes a new instance per
    ''' test, so the pair is never shared between tests.
    ''' </summary>
    Private lErrNo As Integer
    Private sErrDescr As String = ""

    ''' <summary>
    ''' Random.Next excludes its upper bound, so ids fall in 1 to 999,999,999. The shared Random is
    ''' not thread-safe, hence the lock. Two ids can match only by chance.
    ''' </summary>
    Private Shared Function newId() As Integer
        SyncLock moRandom
            Return moRandom.Next(1, 1000000000)
        End SyncLock
    End Function

    Private Function newTran() As Tran
        Dim oTran As New Tran
        ' Opens the context with False. The transaction test passes True instead, and only there
        ' are setAbort and setComplete called.
        Assert.True(oTran.setContext(DbFixture.CONNECT, False, lErrNo, sErrDescr), sErrDescr)
        Return oTran
    End Function

    Private Function insertCounter(ByVal oTran As Tran, ByVal lId As Integer, ByVal iSysType As Integer, ByVal dtBegEffDate As Date) As Boolean
        ' Fixed values the tests read back: 41 comes back in column 2 and "00-000" in column 3,
        ' and getCounterNextValueSP is expected to return 41 and then 42. The end date 12/31/9999
        ' leaves the counter open-ended.
        Return oTran.insertCounter(lId, iSysType, 41, "00-000", 200000000, 999999999, "A", dtBegEffDate, #12/31/9999#, "tester", Now, lErrNo, sErrDescr)
    End Function

    <Fact>
    Public Sub InsertCounter_ThenGetCounter_ReadsTheRowBack()
        Dim oTran As Tran = newTran()
        Dim lId As Integer = newId()
        Dim dtBeg As Date = #3/5/2024 2:07:09 PM#
        Dim sData(,) As String

        Assert.True(insertCounter(oTran, lId, 9, dtBeg), sErrDescr)
        ' sData is indexed (column, row), so its second bound counts rows.
        Assert.True(oTran.getCounter(sData, 202412345, lId, lErrNo, sErrDescr), sErrDescr)

        ' An upper bound of 0 means exactly one row came back for this id.
        Assert.Equal(0, UBound(sData, 2))
        Assert.Equal("41", sData(2, 0))
        Assert.Equal("00-000", sData(3, 0))
        ' Column 6 holds the begin date. Comparing it with the time 14:07:09 included checks that
        ' the seconds survive the round trip.
        Assert.Equal(dtBeg, CDate(sData(6, 0)))
    End Sub

    <Fact>
    Public Sub InsertCounter_UnderADayFirstCulture_KeepsTheMonthAndDay()
        Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-GB reads a day-first date such as 03/05/2024 as 3 May. The assert below passes only
        ' if writing and reading give back 5 March 2024 14:07:09 under this culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Dim oTran As Tran = newTran()
            Dim lId As Integer = newId()
            Dim dtBeg As Date = #3/5/2024 2:07:09 PM#
            Dim sData(,) As String

            Assert.True(insertCounter(oTran, lId, 9, dtBeg), sErrDescr)
            Assert.True(oTran.getCounter(sData, 202412345, lId, lErrNo, sErrDescr), sErrDescr)
            Assert.Equal(dtBeg, CDate(sData(6, 0)))
        Finally
            ' Restores the culture in Finally, so later tests on this thread do not run under
            ' en-GB even if an assert failed.
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    <Fact>
    Public Sub InsertByClassName_ThenGetZipAll_ReturnsOnlyRowsCurrentAtSysdate()
        Dim oTran As Tran = newTran()
        Dim lCurrent As Integer = newId()
        Dim lEnded As Integer = newId()
        Dim dt As DataTable = Nothing
        Dim sData(,) As String

        ' One row is open-ended and the other ended yesterday. getZipAll should return only the
        ' first.
        Assert.True(insertZipCode(oTran, lCurrent, #12/31/9999#), sErrDescr)
        Assert.True(insertZipCode(oTran, lEnded, Today.AddDays(-1)), sErrDescr)
        Assert.True(oTran.getZipAll("", 0, sData, dt, lErrNo, sErrDescr), sErrDescr)

        ' The table also holds rows from earlier runs, so only this test's two ids are selected.
        ' Exactly one must remain, the current one.
        Dim aRows() As DataRow = dt.Select("MZIPCODEID IN (" & lCurrent & ", " & lEnded & ")")
        Assert.Single(aRows)
        Assert.Equal(lCurrent, CInt(aRows(0)("MZIPCODEID")))
        Assert.Equal("21201", aRows(0)("MZIPCODE"))
    End Sub

    <Fact>
    Public Sub InsertByClassName_UnderADayFirstCulture_WritesTheRow()
        Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Dim oTran As Tran = newTran()
            Dim lId As Integer = newId()
            Dim dt As DataTable = Nothing
            Dim sData(,) As String

            Assert.True(insertZipCode(oTran, lId, #12/31/9999#), sErrDescr)
            Assert.True(oTran.getZipAll("", 0, sData, dt, lErrNo, sErrDescr), sErrDescr)
            Assert.Single(dt.Select("MZIPCODEID = " & lId))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    Private Function insertZipCode(ByVal oTran As Tran, ByVal lId As Integer, ByVal dtEndEffDate As Date) As Boolean
        Dim colProperties As New col
        Dim colDBNames As New Hashtable
        ' Each property key is paired with its column name in colDBNames. insert takes values from
        ' colProperties and column names from colDBNames by the same key.
        colProperties.Item("id") = lId : colDBNames.Item("id") = "mZipCodeId"
        colProperties.Item("zipCode") = "21201" : colDBNames.Item("zipCode") = "mZipCode"
        colProperties.Item("begEffDate") = Today.AddYears(-1) : colDBNames.Item("begEffDate") = "mbegEffDate"
        colProperties.Item("endEffDate") = dtEndEffDate : colDBNames.Item("endEffDate") = "mendEffDate"
        colProperties.Item("effStatus") = "A" : colDBNames.Item("effStatus") = "meffStatus"
        colProperties.Item("isNew") = True
        Return oTran.insert("ZipCode", colProperties, colDBNames, lErrNo, sErrDescr)
    End Function

    <Fact>
    Public Sub GetPendingTransfers_OuterJoinKeepsTransferToWithoutParty()
        Dim oTran As Tran = newTran()
        Dim lHistoryId As Integer = newId()
        Dim lWithParty As Integer = newId()
        Dim sPropertyNumber As String = "PT" & lHistoryId
        Dim dt As DataTable = Nothing

        ' One pending history with status P is tied to sPropertyNumber by its transfer-from row.
        ' It has two TransferTo rows, and only the first gets a TransferToParty row.
        Assert.True(insertRow(oTran, "TransferHistory", "mtransferHistoryId", lHistoryId, "mtransferStatus", "P", "minstrumentNumber", "I" & lHistoryId, "mtransferDate", Today), sErrDescr)
        Assert.True(oTran.insertTransferFrom(newId(), 800, sPropertyNumber, "FROM OWNER", " ", "tester", Now, 0, lHistoryId, 0, "P", " ", " ", lErrNo, sErrDescr), sErrDescr)
        Assert.True(insertRow(oTran, "TransferTo", "mtransferToId", lWithParty, "mtransferHistoryId", lHistoryId, "mpropertyNumber", sPropertyNumber, "mdeededOwner", "OWNER A"), sErrDescr)
        Assert.True(insertRow(oTran, "TransferTo", "mtransferToId", newId(), "mtransferHistoryId", lHistoryId, "mpropertyNumber", sPropertyNumber, "mdeededOwner", "OWNER B"), sErrDescr)
        Assert.True(insertRow(oTran, "TransferToParty", "mTransferToPartyID", newId(), "mtransferToId", lWithParty, "mpartyId", 5), sErrDescr)

        Assert.True(oTran.getPendingTransfersForPropertyNumber(dt, sPropertyNumber, lErrNo, sErrDescr), sErrDescr)

        ' Both TransferTo rows must come back, including the one without a party.
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(lWithParty, CInt(dt.Select("ToDeededOwner = 'OWNER A'")(0)("TransferToId")))
        ' TransferToId in the result comes from the party side, so it is DBNull for OWNER B, which
        ' has no party row.
        Assert.True(IsDBNull(dt.Select("ToDeededOwner = 'OWNER B'")(0)("TransferToId")))
    End Sub

    <Fact>
    Public Sub GetTransferHistoryIdByPropertyIdFrom_FindsTheTransferWhenALaterOneIsOfAnotherProperty()
        Dim oTran As Tran = newTran()
        Dim lPropertyId As Integer = newId()
        Dim lHistoryId As Integer = newId()
        Dim lLaterId As Integer = newId()
        Dim dtStamp As Date = Now.AddMinutes(-1)
        Dim sData(,) As String

        ' The transfer of type 3 for lPropertyId is stamped a minute ago. The later transfer of
        ' type 4 belongs to a different random property id.
        Assert.True(insertRow(oTran, "TransferHistory", "mtransferHistoryId", lHistoryId, "mtransferType", 3, "mchangeTimeStamp", dtStamp), sErrDescr)
        Assert.True(oTran.insertTransferFrom(newId(), 800, "TF" & lHistoryId, "FROM OWNER", " ", "tester", dtStamp, lPropertyId, lHistoryId, 0, "A", " ", " ", lErrNo, sErrDescr), sErrDescr)
        Assert.True(insertRow(oTran, "TransferHistory", "mtransferHistoryId", lLaterId, "mtransferType", 4, "mchangeTimeStamp", Now), sErrDescr)
        Assert.True(oTran.insertTransferFrom(newId(), 800, "TF" & lLaterId, "FROM OWNER", " ", "tester", Now, newId(), lLaterId, 0, "A", " ", " ", lErrNo, sErrDescr), sErrDescr)

        Assert.True(oTran.getTransferHistoryIdByPropertyIdFrom(lPropertyId, sData, lErrNo, sErrDescr), sErrDescr)
        ' Column 0 must hold the earlier history id and column 1 its type, 3, even though a newer
        ' transfer exists.
        Assert.Equal({CStr(lHistoryId), "3"}, {sData(0, 0), sData(1, 0)})
    End Sub

    ' Inserts one row of a mapped class through Tran.insert(sClassName, col, Hashtable, ...);
    ' vPairs holds column name, value, column name, value ...
    Private Function insertRow(ByVal oTran As Tran, ByVal sClassName As String, ByVal ParamArray vPairs() As Object) As Boolean
        Dim colProperties As New col
        Dim colDBNames As New Hashtable
        ' Steps two at a time over the pairs. An odd count of values makes vPairs(i + 1) run past
        ' the end and throw.
        For i As Integer = 0 To UBound(vPairs) Step 2
            colProperties.Item(CStr(vPairs(i))) = vPairs(i + 1)
            ' The column name also serves as the property key, so each key maps to itself.
            colDBNames.Item(CStr(vPairs(i))) = vPairs(i)
        Next
        Return oTran.insert(sClassName, colProperties, colDBNames, lErrNo, sErrDescr)
    End Function

    <Fact>
    Public Sub ExecFillArray_PagesWithMoreRecords_AndNextSetGoesOn()
        Dim oTran As Tran = newTran()
        Dim sSQL As String = "Select mClassName From T_ClassTableMap Order By mClassName"
        Dim sAll(,) As String
        Dim sData(,) As String
        Dim bMoreRecords As Boolean
        Dim colPaged As New List(Of String)

        ' With the paging arguments left out, every row is fetched. At least five class names are
        ' needed for the paging below to span several pages.
        Assert.True(oTran.moPersist.execFillArray(sSQL, sAll, , , , lErrNo, sErrDescr), sErrDescr)
        Assert.True(UBound(sAll, 2) >= 4)
        ' Pages of 2 rows. bMoreRecords tells whether rows remain after this page.
        Assert.True(oTran.moPersist.execFillArray(sSQL, sData, 2, False, bMoreRecords, lErrNo, sErrDescr), sErrDescr)
        Do
            Assert.Equal(1, UBound(sData, 2))
            colPaged.Add(sData(0, 0)) : colPaged.Add(sData(0, 1))
            Assert.True(bMoreRecords)
        Loop While oTran.nextPropertySet(sData, 2, bMoreRecords) AndAlso UBound(sData, 2) = 1 AndAlso bMoreRecords
        For i As Integer = 0 To UBound(sData, 2)
            ' Adds the last page's rows. The count check keeps a page already added from being
            ' added again when nextPropertySet returned False, so colPaged never grows beyond the
            ' full list.
            If colPaged.Count <= UBound(sAll, 2) Then colPaged.Add(sData(0, i))
        Next

        Assert.False(bMoreRecords)
        Assert.Equal(Enumerable.Range(0, UBound(sAll, 2) + 1).Select(Function(i) sAll(0, i)), colPaged)
        ' Once the rows are used up, nextPropertySet returns False while lErrNo stays 0, so the
        ' end of the rows is not an error.
        Assert.False(oTran.nextPropertySet(sData, 2, bMoreRecords, lErrNo, sErrDescr))
        Assert.Equal(0, lErrNo)
    End Sub

    <Fact>
    Public Sub GetCounterNextValueSP_HandsOutTheCounterAndMovesItOn()
        Dim oTran As Tran = newTran()
        Dim lId As Integer = newId()
        ' A random system type means the stored procedure can find only this test's counter.
        Dim iSysType As Integer = newId()
        Dim sData(,) As String

        ' The begin date is yesterday, so the counter is already in effect today.
        Assert.True(insertCounter(oTran, lId, iSysType, Today.AddDays(-1)), sErrDescr)

        Assert.True(oTran.getCounterNextValueSP(iSysType, sData, lErrNo, sErrDescr), sErrDescr)
        ' The first call hands out the stored value 41. The second call must see it moved on to
        ' 42.
        Assert.Equal({CStr(lId), CStr(iSysType), "41", "00-000"}, {sData(0, 0), sData(1, 0), sData(2, 0), sData(3, 0)})
        sData = Nothing
        Assert.True(oTran.getCounterNextValueSP(iSysType, sData, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal("42", sData(2, 0))
    End Sub

    <Fact>
    Public Sub SetAbort_LeavesNoRow_SetComplete_KeepsIt()
        Dim oTran As Tran = newTran()
        Dim lAborted As Integer = newId()
        Dim lCommitted As Integer = newId()
        Dim sData(,) As String

        ' A second setContext with True starts the transactional context. setAbort must drop the
        ' first insert, and the next setContext with True plus setComplete must keep the second.
        Assert.True(oTran.setContext(DbFixture.CONNECT, True, lErrNo, sErrDescr), sErrDescr)
        Assert.True(insertCounter(oTran, lAborted, 9, Today), sErrDescr)
        Assert.True(oTran.setAbort(lErrNo, sErrDescr), sErrDescr)
        Assert.True(oTran.setContext(DbFixture.CONNECT, True, lErrNo, sErrDescr), sErrDescr)
        Assert.True(insertCounter(oTran, lCommitted, 9, Today), sErrDescr)
        Assert.True(oTran.setComplete(True, lErrNo, sErrDescr), sErrDescr)

        ' Checks through a separate Tran. Not finding the aborted row makes getCounter return
        ' False with lErrNo left at 0.
        Dim oOther As Tran = newTran()
        Assert.False(oOther.getCounter(sData, 0, lAborted, lErrNo, sErrDescr))
        Assert.Equal(0, lErrNo)
        Assert.True(oOther.getCounter(sData, 0, lCommitted, lErrNo, sErrDescr), sErrDescr)
    End Sub

    <Fact>
    Public Sub SqlLogging_WritesEachStatementOnlyWhenOn()
        Dim oTran As Tran = newTran()
        Dim lLogged As Integer = newId()
        Dim lNotLogged As Integer = newId()
        Dim sData(,) As String
        ' The test reads back the log at this resolved path, so Tran must write its statements
        ' there.
        Dim sLogFile As String = Path.GetFullPath("\MVP SQL.log")

        Try
            oTran.setSQLLogging(True)
            ' Called without the error arguments, and the result is ignored. Only the logged SQL
            ' text is checked.
            oTran.getCounter(sData, 0, lLogged)
            oTran.setSQLLogging(False)
            oTran.getCounter(sData, 0, lNotLogged)
        Finally
            ' Switches logging back on even if a call throws, so the setting does not stay off
            ' after this test.
            oTran.setSQLLogging(True)
        End Try

        Dim sLog As String = File.ReadAllText(sLogFile)
        ' The log keeps earlier runs, but each random id makes the where-clause text unique to
        ' this test.
        Assert.Contains("(mcounterId = " & lLogged & ")", sLog)
        Assert.DoesNotContain("(mcounterId = " & lNotLogged & ")", sLog)
    End Sub
End Class

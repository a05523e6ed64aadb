Imports System.Configuration
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.BR
Imports Norrenia.MVPTax.MD.CS
Imports Xunit

' The test classes each start the database (db/start.sh); they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the database and sets up this year's tax calendar for real property (type 800):
''' the calendar row and its assessment component (type 4) that dated saves look up.
''' </summary>
Public Class BrJobsFixture
    Inherits DbFixture

    ''' <summary>
    ''' xUnit creates this fixture once for BrJobsTests. MyBase.New starts the database before any
    ''' calendar rows are written.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' The connection is opened directly from the "Prod" string of the test config, outside
        ' TranConnect.
        Dim oConnection As New OracleConnection(ConfigurationManager.ConnectionStrings("Prod").ConnectionString)
        oConnection.Open()
        ' Rows with the fixed id 910001 from an earlier run are removed first, the component
        ' before its calendar, so the inserts below do not collide with them.
        exec(oConnection, "DELETE FROM T_CalendarComponent WHERE mcalendarComponentId = 910001")
        exec(oConnection, "DELETE FROM T_Calendar WHERE mcalendarId = 910001")
        ' Unless the database already holds this year's calendar (db/90_seed.sql): one calendar a year.
        exec(oConnection, "INSERT INTO T_Calendar SELECT 910001, :year, 'Tax year', 'TY', 'O', 800, :beg, :end, 'setup', 'A', :beg " &
             "WHERE NOT EXISTS (SELECT 1 FROM T_Calendar WHERE mtaxYear = :year AND meffStatus = 'A')",
             "year", Today.Year, "beg", #1/1/2000#, "end", #12/31/9999#)
        ' The component is added only if calendar 910001 exists, that is, only when the insert
        ' above found no active calendar for the year. It covers January 1 to December 31 at
        ' 23:59:59.
        exec(oConnection, "INSERT INTO T_CalendarComponent SELECT 910001, 910001, 4, 'Assessment year', :from, :to, :beg, :end, 'setup', 'A', :beg " &
             "WHERE EXISTS (SELECT 1 FROM T_Calendar WHERE mcalendarId = 910001)",
             "from", New Date(Today.Year, 1, 1), "to", New Date(Today.Year, 12, 31, 23, 59, 59), "beg", #1/1/2000#, "end", #12/31/9999#)
        ' The fixture closes its connection. The tests reach the database through their own
        ' TranConnect.
        oConnection.Close()
    End Sub

    ''' <summary>
    ''' The parameters come in pairs: a name, then its value. Step 2 reads them that way, so the
    ''' count must be even.
    ''' </summary>
    Public Shared Sub exec(ByVal oConnection As OracleConnection, ByVal sSql As String, ParamArray aParams() As Object)
        Dim oCommand As New OracleCommand(sSql, oConnection)
        For i As Integer = 0 To UBound(aParams) Step 2
            ' Binding by name lets one value serve a placeholder used twice, as :year and :beg are
            ' in the calendar insert.
            oCommand.Parameters.Add(New OracleParameter(CStr(aParams(i)), aParams(i + 1)))
        Next
        oCommand.ExecuteNonQuery()
    End Sub
End Class

''' <summary>
''' BR's jobs BR1-BR4 through BR's own classes, as a caller uses them, on the started database.
''' </summary>
Public Class BrJobsTests
    Implements IClassFixture(Of BrJobsFixture)

    ''' <summary>
    ''' The tests use the current year, which is the year the fixture gives a calendar.
    ''' </summary>
    Private ReadOnly TAXYEAR As Integer = Today.Year
    Private lErrNo As Integer
    Private sErrDescr As String = ""
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own TranConnect, linked in
    ''' the constructor.
    ''' </summary>
    Private ReadOnly oTranConnect As New TranConnect
    Private ReadOnly oRandom As New Random

    ''' <summary>
    ''' The constructor links SysType and MVPCalendar to this instance's TranConnect before any test
    ''' body runs.
    ''' </summary>
    Public Sub New()
        ' BR and CS share one connection, as a caller links them.
        Call (New SysType).EquateTranConnect(oTranConnect)
        Call (New MVPCalendar).EquateTranConnect(oTranConnect)
    End Sub

    ''' <summary>A new real property with its deeded owner and description.</summary>
    Private Function newProperty(ByVal sOwner As String) As RealProperty
        ' Only the deeded owner is saved here. Each caller persists the property itself, after
        ' adding its own children.
        Dim oProp As New RealProperty
        Dim colOwners As New Collection
        oProp.propertyType = 800
        ' The number is random because the database keeps earlier runs' properties and the number
        ' is the lookup key.
        oProp.propertyNumber = "T" & oRandom.Next(100000000, 999999999)
        oProp.mapNumber = "M1"
        oProp.propertyClass = 1
        oProp.GroundRentFlag = "N"c
        oProp.DelFlag = "N"c
        ' The empty collection is passed along with the owner name and the current time.
        Assert.True(oProp.storeDeededOwner(Now, 0, sOwner, colOwners, lErrNo, sErrDescr), sErrDescr)
        ' The owner is persisted before the property so that it already exists when the property
        ' is saved with it.
        Assert.True(oProp.theDeededOwner.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        oProp.myDescription.legalDescription = "LOT 1 BLOCK 2"
        oProp.myDescription.locCity = "BALTIMORE"
        Return oProp
    End Function

    <Fact>
    Public Sub BR1_RealProperty_SavedWithItsChildren_ReadsBack()
        Dim oProp As RealProperty = newProperty("SMITH JOHN")
        Dim oNote As New Note
        oNote.objectType = "RealProperty"
        oNote.noteText = "Corner lot"
        oProp.colNote.Add(oNote)
        ' One persist saves the property together with the note added to its collection.
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        Dim oRead As New RealProperty
        oRead.propertyNumber = oProp.propertyNumber
        ' A new object loaded by number and year shows what the database holds, not what oProp
        ' held in memory.
        Assert.True(oRead.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(oProp.propertyId, oRead.propertyId)
        Assert.Equal("SMITH JOHN", oRead.theDeededOwner.name)
        Assert.Equal("LOT 1 BLOCK 2", oRead.myDescription.legalDescription)
        Assert.Equal(1, oRead.colNote.Count)
        ' VB Collection indexes start at 1.
        Assert.Equal("Corner lot", CType(oRead.colNote(1), Note).noteText)
    End Sub

    ''' <summary>A new party with its name and address, saved.</summary>
    Private Function newParty(ByVal sName As String, Optional ByVal iNSFValue As Integer = 0) As Party
        Dim oParty As New Party
        ' createNew gives the party its partyId, which storeInfo takes back as an argument.
        Assert.True(oParty.createNew(lErrNo, sErrDescr), sErrDescr)
        ' Apart from the name, only house number 12, street MAIN, zip 21201, city BALTIMORE and
        ' the NSF value carry data.
        Assert.True(oParty.storeInfo(sName, "0", "", "12", "0", "MAIN", "0", "21201", "BALTIMORE", "0", "0", 0, 0, "", "", "", 0, "",
                                     "", "", sName, 0, 0, "", 0, "", oParty.partyId, iNSFValue, 0, lErrNo, sErrDescr), sErrDescr)
        ' The party is saved before it is returned, so callers can link it by id.
        Assert.True(oParty.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Return oParty
    End Function

    <Fact>
    Public Sub BR2_Party_CreatedAndLinkedToAProperty_IsReadBackThroughTheProperty()
        ' A random suffix makes the name unique, so the lookups by name further down find only
        ' this run's rows.
        Dim sName As String = "DOE" & oRandom.Next(100000, 999999)
        Dim oParty As Party = newParty(sName)
        Dim oProp As RealProperty = newProperty(sName)
        Dim oLink As New PartyProperty
        oLink.theParty = oParty
        oLink.partyType = 680
        oProp.colPartyProperty.Add(oLink)
        ' Persisting the property also saves the link to the party added to colPartyProperty.
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        Dim oRead As New RealProperty
        oRead.propertyNumber = oProp.propertyNumber
        Assert.True(oRead.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        ' getAllPartyProperty loads the links into colPartyProperty before they are counted.
        Assert.True(oRead.getAllPartyProperty(Now, TAXYEAR, 0, New Collection, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(1, oRead.colPartyProperty.Count)
        Dim oReadLink As PartyProperty = CType(oRead.colPartyProperty(1), PartyProperty)
        Assert.Equal(10001, oReadLink.partyType) ' the first owner (type 680) as the property numbers its owners
        Assert.Equal(oParty.partyId, oReadLink.theParty.partyId)
        Assert.Equal(sName, oReadLink.theParty.name)
        Assert.Equal("BALTIMORE", oReadLink.theParty.city)

        ' The deeded owner is found by the property's number; a lender is saved and found by name.
        Dim iEffTaxYear As Integer
        ' The deeded owner lookup takes the effective tax-year code, which is derived here from
        ' the plain year.
        Assert.True((New MVPCalendar).effTaxYearByTaxYear(TAXYEAR, iEffTaxYear, lErrNo, sErrDescr), sErrDescr)
        Dim oOwner As New DeededOwner
        Assert.True(oOwner.getInfoByPropertyNumber(oProp.propertyNumber, iEffTaxYear, Now, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(sName, oOwner.name)
        Dim oLender As New Lender
        oLender.lendername = sName & " BANK"
        ' The lender is saved before it can be found by name.
        Assert.True(oLender.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim dtLender As DataTable = Nothing
        ' The name passed last is the owner name plus " BANK". Assert.Single checks that exactly
        ' one lender row comes back and that its id matches.
        Assert.True(oLender.getLenderInfoByLenderId(Now, New Collection, dtLender, lErrNo, sErrDescr, sName), sErrDescr)
        Assert.Equal(oLender.lenderid, CInt(Assert.Single(dtLender.Rows)("MLENDERID")))
    End Sub

    <Fact>
    Public Sub BR3_Transfer_RecordedWithItsConveyanceFeeFromTheFeeBands_ReadsBack()
        Dim oProp As RealProperty = newProperty("SELLER SAM")
        ' The property is saved first so that its propertyId exists for the TransferFrom row.
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        Dim oParameter As New TransferParameter
        ' getInfo loads the year's fee bands, which determineConveyanceFee then reads.
        Assert.True(oParameter.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        Dim vFee As Object = Nothing
        ' The sale amount of 150000 is expected to give a fee of 1600.
        Assert.True(oParameter.determineConveyanceFee(150000D, vFee, 0D, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(1600D, CDec(vFee))

        Dim oTransfer As New TransferHistory
        oTransfer.instrumentNumber = "D" & oRandom.Next(100000, 999999)
        oTransfer.transferDate = Today
        oTransfer.instrumentDate = Today
        oTransfer.recordedDate = Today
        oTransfer.salesAmount = 150000D
        oTransfer.conveyanceFee = CDec(vFee)
        oTransfer.SDAT = "N"c
        oTransfer.ArmsLengthSale = "Y"c
        oTransfer.ConveyanceType = "D"c
        oTransfer.TitleHeldAs = "S"c
        oTransfer.GroundRentOnly = "N"c
        oTransfer.CalculateTaxUsing = "C"c
        ' The transfer is saved first, because its transferHistoryId is copied into each from, to
        ' and share row below.
        Assert.True(oTransfer.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        Dim oFrom As New TransferFrom
        ' The from and to rows get their ids from the caller, as random numbers.
        oFrom.transferFromId = oRandom.Next()
        oFrom.transferHistoryId = oTransfer.transferHistoryId
        oFrom.propertyId = oProp.propertyId
        oFrom.propertyNumber = oProp.propertyNumber
        oFrom.deededOwner = "SELLER SAM"
        Assert.True(oFrom.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oTo As New TransferTo
        oTo.transferToId = oRandom.Next()
        oTo.transferHistoryId = oTransfer.transferHistoryId
        oTo.propertyNumber = oProp.propertyNumber
        oTo.name = "BUYER BETTY"
        Assert.True(oTo.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        ' The buyers: two owners of a half each, the first also linked as the buyer party.
        Dim oBuyer As Party = Nothing
        For Each sBuyer As String In New String() {"BUYER BETTY", "BUYER BILL"}
            Dim oShare As New TransferToMultOwner
            oShare.theTransferTo = oTo
            oShare.theParty = newParty(sBuyer)
            oShare.theDeededOwner = oProp.theDeededOwner
            ' The ownership percentage is set through the indexer by its column name. Two shares
            ' of 50 make up the whole.
            oShare("mpercOfOwnership") = 50
            Assert.True(oShare.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
            ' The first buyer's party is kept to be linked as the buyer party after the loop.
            If oBuyer Is Nothing Then oBuyer = oShare.theParty
        Next
        Dim oLink As New TransferToParty
        oLink.theTransferTo = oTo
        oLink.theParty = oBuyer
        Assert.True(oLink.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        RunWithin(Sub()
                      Dim oRead As New TransferHistory
                      Assert.True(oRead.getInfo(oTransfer.transferHistoryId, lErrNo, sErrDescr), sErrDescr)
                      ' getInfo fills colTransferHistory, and its first item is the transfer that
                      ' was read.
                      Dim oReadTransfer As TransferHistory = CType(oRead.colTransferHistory(1), TransferHistory)
                      Assert.Equal(1600D, oReadTransfer.conveyanceFee)
                      Assert.Equal(oProp.propertyNumber, CType(oReadTransfer.theTransferFrom(1), TransferFrom).propertyNumber)
                      Dim oReadTo As TransferTo = CType(oReadTransfer.theTransferTo(1), TransferTo)
                      Assert.Equal("BUYER BETTY", oReadTo.name)
                      ' Both shares are expected under the one buyer.
                      Assert.Equal(2, oReadTo.theTransferToMultOwner.Count)
                      Assert.Equal(oBuyer.partyId, CType(oReadTo.theTransferToParty(1), TransferToParty).theParty.partyId)
                  End Sub)
    End Sub

    ''' <summary>A transfer of a new property, with its seller, its buyer and the buyer's lot, saved.</summary>
    Private Function newTransfer() As TransferHistory
        ' The seller property is saved first so that the TransferFrom row can carry its id.
        Dim oProp As RealProperty = newProperty("SELLER SUE")
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oTransfer As New TransferHistory
        oTransfer.instrumentNumber = "E" & oRandom.Next(100000, 999999)
        oTransfer.transferDate = Today
        oTransfer.instrumentDate = Today
        oTransfer.recordedDate = Today
        oTransfer.SDAT = "N"c
        oTransfer.ArmsLengthSale = "Y"c
        oTransfer.ConveyanceType = "D"c
        oTransfer.TitleHeldAs = "S"c
        oTransfer.GroundRentOnly = "N"c
        oTransfer.CalculateTaxUsing = "C"c
        Assert.True(oTransfer.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oFrom As New TransferFrom
        oFrom.transferFromId = oRandom.Next()
        oFrom.transferHistoryId = oTransfer.transferHistoryId
        oFrom.propertyId = oProp.propertyId
        oFrom.propertyNumber = oProp.propertyNumber
        oFrom.deededOwner = "SELLER SUE"
        Assert.True(oFrom.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oTo As New TransferTo
        oTo.transferToId = oRandom.Next()
        oTo.transferHistoryId = oTransfer.transferHistoryId
        ' The buyer is given the property itself. The buyer's edit test later expects its property
        ' type, 800, to be read back.
        oTo.theRealProperty = oProp
        oTo.propertyNumber = oProp.propertyNumber
        oTo.name = "BUYER BOB"
        Assert.True(oTo.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oLot As New TransferToLot
        oLot.transferToLotId = oRandom.Next()
        oLot.theTransferTo = oTo
        oLot.lot = "12"
        ' The lot is saved under its buyer through theTransferTo.
        Assert.True(oLot.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        ' The return value is a fresh read, so the tests edit objects loaded from the database
        ' with their children filled in.
        Return readTransfer(oTransfer.transferHistoryId)
    End Function

    ''' <summary>
    ''' A new TransferHistory on each call means nothing carries over from an earlier read.
    ''' </summary>
    Private Function readTransfer(ByVal lTransferHistoryId As Integer) As TransferHistory
        Dim oRead As New TransferHistory
        RunWithin(Sub() Assert.True(oRead.getInfo(lTransferHistoryId, lErrNo, sErrDescr), sErrDescr))
        Return CType(oRead.colTransferHistory(1), TransferHistory)
    End Function

    ' An edited seller, buyer or lot of a recorded transfer is saved and read back, the buyer with
    ' its property type and the lot still under its buyer.
    <Fact>
    Public Sub BR3_EditedSellerOfATransfer_IsSaved()
        ' The seller is taken from the read-back transfer and then edited.
        Dim oFrom As TransferFrom = CType(newTransfer().theTransferFrom(1), TransferFrom)
        oFrom.deededOwner = "SELLER SUE ESTATE"
        Assert.True(oFrom.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        ' Reading again shows the new name was saved over the seller row.
        Assert.Equal("SELLER SUE ESTATE", CType(readTransfer(oFrom.transferHistoryId).theTransferFrom(1), TransferFrom).deededOwner)
    End Sub

    <Fact>
    Public Sub BR3_EditedBuyerOfATransfer_IsSaved()
        Dim oTo As TransferTo = CType(newTransfer().theTransferTo(1), TransferTo)
        oTo.name = "BUYER BOB JR"
        Assert.True(oTo.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oReadTo As TransferTo = CType(readTransfer(oTo.transferHistoryId).theTransferTo(1), TransferTo)
        Assert.Equal("BUYER BOB JR", oReadTo.name)
        ' The property type comes from the property that newTransfer gave the buyer.
        Assert.Equal(800, oReadTo.propertyType)
        ' The buyer's lot is still under it after the buyer is saved again.
        Assert.Equal(1, oReadTo.theTransferToLot.Count)
    End Sub

    <Fact>
    Public Sub BR3_EditedLotOfATransferBuyer_IsSaved()
        Dim oTo As TransferTo = CType(newTransfer().theTransferTo(1), TransferTo)
        ' The lot is taken from the buyer that was read back, not from a new object.
        Dim oLot As TransferToLot = CType(oTo.theTransferToLot(1), TransferToLot)
        oLot.lot = "13"
        Assert.True(oLot.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oReadTo As TransferTo = CType(readTransfer(oTo.transferHistoryId).theTransferTo(1), TransferTo)
        ' Assert.Single shows the edit replaced the lot rather than adding a second one.
        Assert.Equal("13", CType(Assert.Single(oReadTo.theTransferToLot), TransferToLot).lot)
    End Sub

    <Fact>
    Public Sub BR3_EditedTransfer_IsSavedWithItsTaxYearReceiptPropertyTypeGroundRentAndCodeOverride()
        Dim oTransfer As TransferHistory = newTransfer()
        oTransfer.transferTaxYear = TAXYEAR
        oTransfer.receiptNumber = "R77"
        oTransfer.propertyType = 800
        oTransfer.GroundRentAmount = 120.5D
        oTransfer.ConveyanceCodeOverRide = 3
        ' A second persist of the read transfer saves the fields set above.
        Assert.True(oTransfer.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oRead As TransferHistory = readTransfer(oTransfer.transferHistoryId)
        Assert.Equal(TAXYEAR, oRead.transferTaxYear)
        Assert.Equal("R77", oRead.receiptNumber)
        Assert.Equal(800, oRead.propertyType)
        Assert.Equal(120.5D, oRead.GroundRentAmount)
        Assert.Equal(3, oRead.ConveyanceCodeOverRide)
        ' Saving the transfer again keeps its single buyer.
        Assert.Equal(1, oRead.theTransferTo.Count)
    End Sub

    <Fact>
    Public Sub BR3_BuyerShareOfATransfer_IsLockedByItsId()
        Dim oShare As New TransferToMultOwner
        oShare.theTransferTo = CType(newTransfer().theTransferTo(1), TransferTo)
        oShare.theParty = newParty("SHARE SALLY")
        ' This share is 100 percent of the buyer's ownership.
        oShare("mpercOfOwnership") = 100
        Assert.True(oShare.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim sLockedUserId(,) As String = Nothing
        Dim iReturnLockType As Integer
        ' lockMe is given the tax year, a machine name, a context and the user, and fills the
        ' locked-user array and the lock type.
        RunWithin(Sub() Assert.True(oShare.lockMe(TAXYEAR, "MACHINE1", "transfer", "tester", sLockedUserId, 1, iReturnLockType, lErrNo, sErrDescr), sErrDescr))
        ' The lock is found in T_Concurrent by object type and share id, and its tax year must
        ' match TAXYEAR.
        Dim dt As DataTable = oTranConnect.tran.getDataTable("Concurrent", "SELECT mtaxYear FROM T_Concurrent WHERE mobjectType = 'TransferToMultOwner' AND mobjectId = " & oShare("mTransferToMOID"))
        Assert.Equal(TAXYEAR, CInt(Assert.Single(dt.Rows)(0)))
    End Sub

    ' The buyer shares of a recorded transfer load as one owner each, with its own values, and
    ' are disposed without a party set; a share read with its transfer is saved under it when edited.
    <Fact>
    Public Sub BR3_BuyerSharesOfATransfer_LoadOneOwnerEachAndAreSavedWhenEdited()
        Dim oTo As TransferTo = CType(newTransfer().theTransferTo(1), TransferTo)
        ' Shares of 60 and 40 percent, each with its own party.
        For Each iPercent As Integer In New Integer() {60, 40}
            Dim oShare As New TransferToMultOwner
            oShare.theTransferTo = oTo
            oShare.theParty = newParty("SHARE" & iPercent)
            oShare("mpercOfOwnership") = iPercent
            Assert.True(oShare.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Next
        Dim colOwners As New Collection
        RunWithin(Sub() Assert.True((New TransferToMultOwner).getAllMultipleOwnerByTransferToID(oTo, colOwners, TAXYEAR, lErrNo, sErrDescr), sErrDescr))
        ' The shares are sorted by percent because the load order is not checked.
        Dim colShares = colOwners.Cast(Of TransferToMultOwner)().OrderBy(Function(o) CDbl(o("mpercOfOwnership"))).ToList()
        Assert.Equal(New Double() {40, 60}, colShares.Select(Function(o) CDbl(o("mpercOfOwnership"))))
        ' Each loaded share points back to the same TransferTo object that was passed in.
        Assert.All(colShares, Sub(o) Assert.Same(oTo, o.theTransferTo))
        colShares.ForEach(Sub(o) o.Dispose())

        ' This share is taken from the transfer's children as read back, not from
        ' getAllMultipleOwnerByTransferToID.
        Dim oRead As TransferToMultOwner = CType(CType(readTransfer(oTo.transferHistoryId).theTransferTo(1), TransferTo).theTransferToMultOwner(1), TransferToMultOwner)
        oRead("mpercOfOwnership") = 55
        RunWithin(Sub() Assert.True(oRead.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr))
        Dim colRead As Collection = CType(readTransfer(oTo.transferHistoryId).theTransferTo(1), TransferTo).theTransferToMultOwner
        ' There are still two shares after the edit, so the save updated the read share rather
        ' than adding one.
        Assert.Equal(2, colRead.Count)
        Assert.Contains(55.0, colRead.Cast(Of TransferToMultOwner)().Select(Function(o) CDbl(o("mpercOfOwnership"))))
    End Sub

    <Fact>
    Public Sub BR4_SearchParty_ByName_ReturnsAFirstPageAndNextSetTheRest()
        Dim sPrefix As String = "PG" & oRandom.Next(100000, 999999)
        ' Each name starts with a space after the random prefix.
        For Each sName As String In New String() {" ADAMS", " BAKER", " CLARK"}
            newParty(sPrefix & sName)
        Next

        ' On the seeded party criterion (the party name).
        RunWithin(Sub()
                      Dim oSearch As New SearchParty
                      ' Row 0 of the criteria holds the table and row 1 the column. Row 3 holds
                      ' the value, with a trailing * to match the prefix. Row 2 is left empty.
                      Dim sCriteria(3, 0) As String
                      sCriteria(0, 0) = "T_Party"
                      sCriteria(1, 0) = "mname"
                      sCriteria(3, 0) = sPrefix & "*"
                      Dim sDisplay(,) As String = Nothing
                      Dim colResults As Collection = Nothing
                      Dim bMore As Boolean
                      ' A page size of 2 for three matches returns two results and sets bMore.
                      Assert.True(oSearch.search(TAXYEAR, Now, sCriteria, 2, sDisplay, colResults, False, bMore, False, "", 0, lErrNo, sErrDescr), sErrDescr)
                      Assert.Equal(2, colResults.Count)
                      Assert.True(bMore)

                      ' nextSet appends the rest to the same collection, giving 3 results with
                      ' bMore cleared.
                      Assert.True(oSearch.nextSet(colResults, 2, bMore, lErrNo, sErrDescr), sErrDescr)
                      Assert.Equal(3, colResults.Count)
                      Assert.False(bMore)
                      ' In descending order, CLARK and BAKER come first and ADAMS is third.
                      Assert.Equal(sPrefix & " ADAMS", CType(colResults(3), SearchParty).name) ' by name, descending
                  End Sub)
    End Sub

    <Fact>
    Public Sub BR1_ChangedPropertySaved_ClosesTheOldRowAndReadsTheNewOne()
        Dim oProp As RealProperty = newProperty("JONES ANN")
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        System.Threading.Thread.Sleep(1100) ' a later save: rows are dated to the second

        Dim oEdit As New RealProperty
        oEdit.propertyNumber = oProp.propertyNumber
        ' The edit is made on a copy loaded from the database.
        Assert.True(oEdit.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        oEdit.mapNumber = "M2"
        Assert.True(oEdit.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        Dim oRead As New RealProperty
        oRead.propertyNumber = oProp.propertyNumber
        Assert.True(oRead.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal("M2", oRead.mapNumber)
        ' The new row begins at code TAXYEAR × 100000 + 1. For 2024 that is 202400001, and the old
        ' row ends at 202400000.
        Assert.Equal(TAXYEAR * 100000 + 1, oRead.begTaxYear)
        ' Sorting by begin date makes row 0 the old row.
        Dim dt As DataTable = oTranConnect.tran.getDataTable("Property", "SELECT mendTaxYear, mmapNumber FROM T_Property WHERE mpropertyId = " & oProp.propertyId & " ORDER BY mbegEffDate")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(TAXYEAR * 100000, CInt(dt.Rows(0)("mendTaxYear")))
        Assert.Equal("M1", CStr(dt.Rows(0)("mmapNumber")))
    End Sub

    <Fact>
    Public Sub BR1_PropertyQueuedForDeleteAndItsEvent_AreFoundAgain()
        Dim oProp As RealProperty = newProperty("BROWN BOB")
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        ' The property is not queued for delete until updatePendingDelteTable has run.
        Assert.False(oProp.checkPendingDeleteTable(TAXYEAR))
        Assert.True(oProp.updatePendingDelteTable(oTranConnect, oProp.propertyId, TAXYEAR, "tester"))
        Assert.True(oProp.checkPendingDeleteTable(TAXYEAR))

        Dim oEvent As New PropertyEvent
        ' An event of type 7 is added for the property and the year.
        Assert.True(oEvent.addEvent(oProp.propertyId, Now, 7, TAXYEAR, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oRead As New PropertyEvent
        ' The event is read back by its id, property and tax year.
        oRead.eventID = oEvent.eventID
        oRead.propertyId = oProp.propertyId
        oRead.taxYear = TAXYEAR
        Assert.True(oRead.getInfo(lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(7, oRead.eventType)
    End Sub

    <Fact>
    Public Sub BR2_PartyHoldingAnOffice_IsCountedInUse()
        Dim oParty As Party = newParty("TREASURER" & oRandom.Next(100000, 999999))
        ' Starting the count at -1 shows that the zero below was written by the search.
        Dim lCount As Integer = -1
        Assert.True(oParty.searchAttachedOfficeHolders(oParty.partyId, lCount, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(0, lCount)

        Dim oHolder As New OfficeHolder
        oHolder.theParty = oParty
        ' The office holder is given a new, empty county parameter.
        oHolder.theCountyParameter = New CountyParameter
        oHolder.officePartyType = 1
        ' Saving the office holder makes the party count as attached.
        Assert.True(oHolder.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Assert.True(oParty.searchAttachedOfficeHolders(oParty.partyId, lCount, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(1, lCount)
    End Sub

    <Fact>
    Public Sub BR3_ConveyanceFee_TakesTheBandTheAmountFallsIn()
        Dim oParameter As New TransferParameter
        Assert.True(oParameter.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        Dim vFee As Object = Nothing
        ' An amount of 100000 is expected to give 500, while 100000.01 gives 1100. So an amount
        ' equal to a band's upper end still stays in that band.
        Assert.True(oParameter.determineConveyanceFee(100000D, vFee, 0D, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(500D, CDec(vFee))
        Assert.True(oParameter.determineConveyanceFee(100000.01D, vFee, 0D, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(1100D, CDec(vFee))
    End Sub

    <Fact>
    Public Sub BR3_ConveyanceFeeBand_ClonesToACopyOfItself()
        Dim oParameter As New TransferParameter
        Assert.True(oParameter.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        ' This is the first band loaded by getInfo. The collection starts at 1.
        Dim oFee As ConveyanceFee = CType(oParameter.theConveyanceFee(1), ConveyanceFee)
        ' clone returns an Object, and IsType checks its type and casts it.
        Dim oCopy As ConveyanceFee = Assert.IsType(Of ConveyanceFee)(oFee.clone(lErrNo, sErrDescr))
        Assert.NotSame(oFee, oCopy)
        ' The copy is compared field by field through the indexer.
        Assert.Equal(oFee("mminAmount"), oCopy("mminAmount"))
        Assert.Equal(oFee("mFixedAmount"), oCopy("mFixedAmount"))
    End Sub

    <Fact>
    Public Sub BR3_VoidedTransfer_ClonesToACopyOfItself()
        ' This test uses no database rows. The clone works only on the values set here.
        Dim oVoided As New TransferVoided
        oVoided.instrumentNumber = "V123"
        oVoided.propertyNumber = "0100001"
        Dim oCopy As TransferVoided = Assert.IsType(Of TransferVoided)(oVoided.clone())
        Assert.Equal("V123", oCopy.instrumentNumber)
        Assert.Equal("0100001", oCopy.propertyNumber)
    End Sub

    <Fact>
    Public Sub BR2_MultipleOwnerSavedWithTheProperty_IsReadBackAsXml()
        Dim oParty As Party = newParty("CO OWNER" & oRandom.Next(100000, 999999))
        Dim oProp As RealProperty = newProperty("CO OWNERS")
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oOwner As New MultipleOwner
        ' createNew takes "field = value" pairs separated by |. It gives a half share (1/2, 50
        ' percent) to the party under the property's deeded owner.
        Assert.True(oOwner.createNew("mentryMethod = 1|mpercentOfOwnership = 50|mnumerator = 1|mdenominator = 2|mprimaryOwner = 1|mdisplayOrder = 1|mpropertyId = " &
                                     oProp.propertyId & "|mpartyId = " & oParty.partyId & "|mdeededOwnerId = " & oProp.theDeededOwner.deededOwnerId, lErrNo, sErrDescr), sErrDescr)
        oProp.colMultipleOwner.Add(oOwner)
        ' The property was already saved once, so this later save has to be dated at least a
        ' second after it.
        System.Threading.Thread.Sleep(1100)
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        Dim colOwners As New Collection
        ' The owners are loaded by the property, and only the one added is expected.
        Assert.True((New MultipleOwner).getAllMultipleOwnerByProperty(oProp, colOwners, TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(1, colOwners.Count)
        Dim sXml As String = ""
        Assert.True(CType(colOwners(1), MultipleOwner).getMultipleOwnerAsXML(sXml, lErrNo, sErrDescr), sErrDescr)
        ' Each field appears as an element named after it.
        Assert.Contains("<mpartyId>" & oParty.partyId & "</mpartyId>", sXml)
        Assert.Contains("<mpercentOfOwnership>50</mpercentOfOwnership>", sXml)
    End Sub

    <Fact>
    Public Sub BR2_PartyWithABadCheck_KeepsItsNSFFlag()
        ' The party is created with an NSF value of 1.
        Dim oParty As Party = newParty("NSF" & oRandom.Next(100000, 999999), 1)

        Dim oRead As New Party
        oRead.partyId = oParty.partyId
        Assert.True(oRead.getInfo(Now, 4, lErrNo, sErrDescr), sErrDescr) ' flags of the billing year
        Assert.True(oRead.flagExists(10012)) ' giNSFFLAG
    End Sub
End Class

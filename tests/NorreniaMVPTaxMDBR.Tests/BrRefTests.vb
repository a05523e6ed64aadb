Imports System.Configuration
Imports System.Data.OracleClient
Imports System.Threading
Imports Norrenia.MVPTax.MD.BR
Imports Norrenia.MVPTax.MD.CS
Imports Xunit

''' <summary>
''' BR's jobs BR8-BR10 (credits, the state assessment import, reference tables) and the rules they
''' rest on, through BR's own classes as a caller uses them, on the started database.
''' </summary>
Public Class BrRefTests
    Implements IClassFixture(Of BrJobsFixture)

    ''' <summary>
    ''' Checks credits (homestead, city abatement, escrow), the state assessment import, county
    ''' parameters, code tables, lenders, counters and delinquency interest by saving each record
    ''' through its class's Persist on oTranConnect and reading it back through that class's
    ''' lookups. Tests draw their own property numbers, ids, names and categories from oRandom. The
    ''' constructor links SysType and MVPCalendar to oTranConnect before any test body runs, and
    ''' effTaxYear turns TAXYEAR into the effective tax year several getInfo lookups take. Where a
    ''' record is saved and then saved again, a Thread.Sleep of 1.1 seconds between the saves puts
    ''' their Now values in different seconds.
    ''' </summary>
    Private ReadOnly TAXYEAR As Integer = Today.Year
    Private lErrNo As Integer
    Private sErrDescr As String = ""
    Private ReadOnly oTranConnect As New TranConnect
    ''' <summary>
    ''' Kept as a field, not made per call, because effTaxYear uses this linked instance.
    ''' </summary>
    Private ReadOnly oCalendar As New MVPCalendar
    Private ReadOnly oRandom As New Random

    Public Sub New()
        ' BR and CS share one connection, as a caller links them.
        Call (New SysType).EquateTranConnect(oTranConnect)
        ' xUnit builds a new instance for each test, so each test gets its own oTranConnect linked
        ' here.
        Call oCalendar.EquateTranConnect(oTranConnect)
    End Sub


    ''' <summary>
    ''' Asserts inside, so a failed calendar lookup fails the calling test at once with sErrDescr as
    ''' its message.
    ''' </summary>
    Private Function effTaxYear() As Integer
        Dim iEffTaxYear As Integer
        Assert.True(oCalendar.effTaxYearByTaxYear(TAXYEAR, iEffTaxYear, lErrNo, sErrDescr), sErrDescr)
        Return iEffTaxYear
    End Function

    <Fact>
    Public Sub BR8_HomesteadAndCityAbatement_SavedForAProperty_ReadBackByItsNumber()
        RunWithin(Sub()
                      ' A property with its deeded owner and description, as a caller makes one.
                      Dim oProp As New RealProperty
                      oProp.propertyType = 800
                      ' "H" followed by nine random digits.
                      oProp.propertyNumber = "H" & oRandom.Next(100000000, 999999999)
                      oProp.mapNumber = "M1"
                      oProp.propertyClass = 1
                      oProp.GroundRentFlag = "N"c
                      oProp.DelFlag = "N"c
                      Assert.True(oProp.storeDeededOwner(Now, 0, "OWNER ONE", New Collection, lErrNo, sErrDescr), sErrDescr)
                      ' The deeded owner is persisted on its own, before the property itself.
                      Assert.True(oProp.theDeededOwner.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                      oProp.myDescription.legalDescription = "LOT 1"
                      ' Persist sets propertyId, which the homestead and abatement below point at.
                      Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

                      Dim oHomestead As New Homestead
                      oHomestead.PropertyId = oProp.propertyId
                      oHomestead.FSIndicator = "Y"c
                      oHomestead.HSLand = 1200D
                      oHomestead.YearEnrolled = TAXYEAR - 1
                      Assert.True(oHomestead.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                      Dim oAbatement As New CityAbatement
                      oAbatement.PropertyId = oProp.propertyId
                      oAbatement.YearEnrolled = TAXYEAR
                      Assert.True(oAbatement.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

                      Dim dt As DataTable = Nothing
                      Dim oRead As New Homestead
                      ' getInfo looks up by property number and effective tax year and fills
                      ' oRead's fields from the row it finds.
                      Assert.True(oRead.getInfo(oProp.propertyNumber, effTaxYear(), dt, lErrNo, sErrDescr), sErrDescr)
                      Assert.Equal(1, dt.Rows.Count)
                      Assert.Equal(oHomestead.HomesteadId, oRead.HomesteadId)
                      Assert.Equal("Y"c, oRead.FSIndicator)
                      Assert.Equal(1200D, oRead.HSLand)
                      Assert.Equal(TAXYEAR - 1, oRead.YearEnrolled)

                      dt = Nothing
                      Dim oReadAbatement As New CityAbatement
                      Assert.True(oReadAbatement.getInfo(oProp.propertyNumber, effTaxYear(), dt, lErrNo, sErrDescr), sErrDescr)
                      Assert.Equal(1, dt.Rows.Count)
                      Assert.Equal(TAXYEAR, CInt(dt.Rows(0)("MYEARENROLLED")))

                      ' An escrow's bulk type is a one-letter code, new and loaded; it reads back by its id.
                      Dim oEscrow As New Escrow
                      ' A new escrow's bulk type is a blank character until set.
                      Assert.Equal(" "c, oEscrow.EscBulktype)
                      oEscrow.EscBulktype = "B"c
                      Assert.True(oEscrow.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                      Dim oReadEscrow As New Escrow
                      dt = Nothing
                      ' This getInfo takes a WHERE condition as text, here on
                      ' T_EscrowBulk.mEscrowBulkID.
                      Assert.True(oReadEscrow.getInfo("T_EscrowBulk.mEscrowBulkID = " & oEscrow.EscrowID, effTaxYear(), dt, lErrNo, sErrDescr), sErrDescr)
                      Assert.Equal("B"c, oReadEscrow.EscBulktype)
                      Assert.Equal(oEscrow.EscrowID, oReadEscrow.EscrowID)
                  End Sub)
    End Sub

    ''' <summary>DataConversion.NVLString gives a column's value as text, and empty text for DBNull.</summary>
    <Fact>
    Public Sub DataConversion_NVLString_GivesTheValueAsText()
        Dim sNull As String = DataConversion.NVLString(DBNull.Value)
        Dim sText As String = DataConversion.NVLString("LOT 1")
        Assert.Equal("", sNull)
        Assert.Equal("LOT 1", sText)
    End Sub

    <Fact>
    Public Sub BR9_SdatTaxValues_ImportedThenChanged_AreReadBackAndThroughPkRpmHistory()
        RunWithin(Sub()
                      ' No T_PROPERTY row is made for this id; the import rows stand on their own.
                      Dim iPropertyId As Integer = oRandom.Next(100000000, 999999999)
                      ' The import's rows have the table's columns: an empty read gives their shape.
                      Dim dtFeed As DataTable = Nothing
                      ' For an id with no rows the read still returns True and gives an empty
                      ' table with the table's columns.
                      Assert.True((New SDat_Real_TaxValues).getInfo(iPropertyId, TAXYEAR, Now, dtFeed, lErrNo, sErrDescr), sErrDescr)
                      Dim oRow As DataRow = dtFeed.NewRow()
                      oRow("MPROPERTYID") = iPropertyId
                      oRow("MTAXYEAR") = TAXYEAR
                      oRow("MINPUTSOURCE") = 1
                      oRow("MHOME_INDICATOR") = "H"
                      oRow("MEXEMPT_STATE_CODE") = "E1"
                      oRow("MLANDUSE_CODE") = "12"
                      oRow("MBFCV_LAND") = 1000
                      oRow("MCOUNTYEXEMPTCLASS_880") = "C1"
                      oRow("MTOTALASSESSMENT_1107") = 5000

                      Dim oNew As New SDat_Real_TaxValues
                      ' The record fills itself from the feed row before it is saved as new.
                      Assert.True(oNew.LoadNewInCollection(oNew, oRow))
                      Assert.True(oNew.Persist(oTranConnect, TAXYEAR, Now, "import", lErrNo, sErrDescr), sErrDescr)

                      ' The next feed changes the land value: the loaded record takes it and saves a new row.
                      Thread.Sleep(1100)
                      Dim oRead As New SDat_Real_TaxValues
                      Dim dt As DataTable = Nothing
                      Assert.True(oRead.getInfo(iPropertyId, TAXYEAR, Now, dt, lErrNo, sErrDescr), sErrDescr)
                      ' The loaded record has the id the first save gave.
                      Assert.Equal(oNew.sdatrealtaxvaluesid, oRead.sdatrealtaxvaluesid)
                      Assert.Equal("C1", oRead.countyexemptclass_880)
                      Assert.Equal(5000, oRead.totalassessment_1107)
                      oRow("MBFCV_LAND") = 2000
                      ' updateData compares the feed row with the loaded values; only MBFCV_LAND
                      ' differs, 1000 against 2000.
                      Assert.True(oRead.updateData(oRow, Today))
                      Assert.True(oRead.Persist(oTranConnect, TAXYEAR, Now, "import", lErrNo, sErrDescr), sErrDescr)

                      Thread.Sleep(1100)
                      Dim oChanged As New SDat_Real_TaxValues
                      dt = Nothing
                      Assert.True(oChanged.getInfo(iPropertyId, TAXYEAR, Now, dt, lErrNo, sErrDescr), sErrDescr)
                      ' As of Now only one row is current for the property and year, and it keeps
                      ' the id of the first save.
                      Assert.Equal(1, dt.Rows.Count)
                      Assert.Equal(oNew.sdatrealtaxvaluesid, oChanged.sdatrealtaxvaluesid)
                      Assert.Equal(2000, oChanged.bfcv_land)
                      ' A column the feed did not change carries over into the saved row.
                      Assert.Equal("C1", oChanged.countyexemptclass_880)

                      ' The assessed values of the same import load and save the same way.
                      Dim dtArFeed As DataTable = Nothing
                      Assert.True((New SDat_Real_ARValues).getInfo(iPropertyId, TAXYEAR, Now, dtArFeed, lErrNo, sErrDescr), sErrDescr)
                      Dim oArRow As DataRow = dtArFeed.NewRow()
                      oArRow("MPROPERTYID") = iPropertyId
                      oArRow("MTAXYEAR") = TAXYEAR
                      oArRow("MBFCV_LAND") = 3000
                      Dim oAr As New SDat_Real_ARValues
                      Assert.True(oAr.LoadNewInCollection(oAr, oArRow))
                      Assert.True(oAr.Persist(oTranConnect, TAXYEAR, Now, "import", lErrNo, sErrDescr), sErrDescr)
                      Thread.Sleep(1100)
                      Dim oArRead As New SDat_Real_ARValues
                      dt = Nothing
                      Assert.True(oArRead.getInfo(iPropertyId, TAXYEAR, Now, dt, lErrNo, sErrDescr), sErrDescr)
                      ' 3000 is the land value the AR feed row was built with.
                      Assert.Equal(3000, oArRead.bfcv_land)

                      ' RpmHistory reads the imported values through PK_RPMHISTORY and writes its snapshot.
                      Using oConnection As New OracleConnection(ConfigurationManager.ConnectionStrings("Prod").ConnectionString)
                          oConnection.Open()
                          ' RpmHistory takes a plain OracleConnection of its own, not
                          ' oTranConnect.
                          Dim oHistory As New RpmHistory(oConnection)
                          ' These three values are the ones set in the tax values feed row above.
                          Assert.Equal("H", oHistory.GetHomeIndicator(iPropertyId, TAXYEAR))
                          Assert.Equal("E1", oHistory.GetExemptStateCode(iPropertyId, TAXYEAR))
                          Assert.Equal("12", oHistory.GetLandUseCode(iPropertyId, TAXYEAR))
                          oHistory.PropertyIdFrom = iPropertyId
                          oHistory.PropertyIdTo = iPropertyId
                          oHistory.HomeOwnerFrom = "N"
                          oHistory.HomeOwnerTo = "H"
                          oHistory.UserId = "import"
                          ' HomeOwnerFrom "N" and HomeOwnerTo "H" differ, so there is something to
                          ' write.
                          Assert.True(oHistory.HasChanges())
                          oHistory.Persist()
                          Dim oCommand As New OracleCommand("SELECT mHomeOwnerTo FROM T_RpmHistory WHERE mPropertyIdTo = :id", oConnection)
                          oCommand.Parameters.Add(New OracleParameter("id", iPropertyId))
                          ' Read back on the same connection RpmHistory wrote through.
                          Assert.Equal("H", CStr(oCommand.ExecuteScalar()))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub BR10_CountyParameter_SavedWithRefundInterestAndHomesteadIncome_ReadsBack()
        RunWithin(Sub()
                      Dim oCounty As New CountyParameter
                      Dim sName As String = "COUNTY" & oRandom.Next(1000, 9999)
                      ' storeInfo takes its values by position; the ones checked below are the
                      ' name (first), "1.5" for refund interest, "2" for owner percentage
                      ' tolerance and 60000.5 for the maximum income.
                      Assert.True(oCounty.storeInfo(sName, 3, 1, 0, "##-###", "##-###", "###", 0, "AA-###", "CE-###", 0, 0, "MD", 0, "1.5", 0, 0, "2", 0, 0, 0, 60000.5D, 65, lErrNo, sErrDescr), sErrDescr)
                      Assert.True(oCounty.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

                      Dim oRead As New CountyParameter
                      Assert.True(oRead.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
                      Dim sCountyName As String = "", sMask As String = "", s As String = ""
                      Dim i As Integer, vRefundInterest As Object = Nothing, vOwnerPercTol As Object = Nothing, cMaxIncome As Decimal
                      ' fillInfo gives the same fields back in the same order; the ones not
                      ' checked all go into the shared i and s.
                      Assert.True(oRead.fillInfo(sCountyName, i, i, i, sMask, s, s, i, s, s, i, i, s, i, vRefundInterest, i, i, i, vOwnerPercTol, i, i, i, cMaxIncome, i, lErrNo, sErrDescr), sErrDescr)
                      Assert.Equal(sName, sCountyName)
                      Assert.Equal("1.5", CStr(vRefundInterest))
                      Assert.Equal("2", CStr(vOwnerPercTol))
                      Assert.Equal(60000.5D, cMaxIncome)
                  End Sub)
    End Sub

    <Fact>
    Public Sub SysType_LookupByCategory_FindsTheCodesIdDescriptionAndWhereUsed()
        RunWithin(Sub()
                      ' A random category from 20000 to 31999, so the codes saved here do not meet
                      ' codes of another run.
                      Dim iCategory As Integer = oRandom.Next(20000, 32000)
                      Dim oType As New SysType
                      ' Code "B" with order 2 and code "A" with order 1 go into the same category.
                      Assert.True(oType.storeInfo("B", "Bravo", iCategory, 0, 2, lErrNo, sErrDescr), sErrDescr)
                      Assert.True(oType.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                      Dim oOther As New SysType
                      Assert.True(oOther.storeInfo("A", "Alpha", iCategory, 0, 1, lErrNo, sErrDescr), sErrDescr)
                      Assert.True(oOther.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

                      Dim oLookup As New SysType
                      oLookup.sysTypeCategoryId = iCategory
                      oLookup.typeCode = "B"
                      Assert.Equal(oType.sysTypeId, oLookup.getTypeIdByCode(TAXYEAR, lErrNo, sErrDescr))
                      Assert.Equal("Bravo", oLookup.getDescrByTypeCode(TAXYEAR, lErrNo, sErrDescr))
                      oLookup.typeCode = "Z"
                      ' An unknown code gives 0 rather than a failure.
                      Assert.Equal(0, oLookup.getTypeIdByCode(TAXYEAR, lErrNo, sErrDescr))

                      ' Where the category is used: one entry per table column.
                      For Each sColumn As String In New String() {"mstate", "mcountry"}
                          Dim oUse As New SQLWhereUsed
                          oUse.sysTypeCategoryId = iCategory
                          oUse.SQLTableName = "T_Party"
                          oUse.SQLColumnName = sColumn
                          Assert.True(oUse.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                      Next
                      Dim oCategory As New SysTypeCategory
                      oCategory.sysTypeCategoryId = iCategory
                      Assert.True(oCategory.getAllSQLWhereUsed(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
                      Assert.Equal(2, oCategory.colSQLWhereUsed.Count)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Lender_FoundByNameOrListed_ComesBackInTheCollectionWithItsDetails()
        RunWithin(Sub()
                      Dim oLender As New Lender
                      oLender.lendername = "LENDER" & oRandom.Next(100000, 999999)
                      oLender.LBankID = "B1"
                      oLender.LPhone = "410-555-0100"
                      Assert.True(oLender.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

                      Dim colLenders As New Collection
                      Dim dtLender As DataTable = Nothing
                      ' The lender is looked up by its name, passed as the last argument.
                      Assert.True((New Lender).getLenderInfoByLenderId(Now, colLenders, dtLender, lErrNo, sErrDescr, oLender.lendername), sErrDescr)
                      Dim oRead As Lender = CType(Assert.Single(colLenders), Lender)
                      Assert.Equal(oLender.lenderid, oRead.lenderid)
                      Assert.Equal(oLender.lendername, oRead.lendername)
                      Assert.Equal("B1", oRead.LBankID)
                      Assert.Equal("410-555-0100", oRead.LPhone)

                      ' The list of all lenders holds it as well.
                      Dim colAll As New Collection
                      Dim dtAll As DataTable = Nothing
                      Assert.True((New Lender).getAllLenderInfoByVal(Now, effTaxYear(), colAll, dtAll, lErrNo, sErrDescr), sErrDescr)
                      ' One Lender object per row of the table.
                      Assert.Equal(dtAll.Rows.Count, colAll.Count)
                      Assert.Contains(colAll.Cast(Of Lender)(), Function(o) o.lenderid = oLender.lenderid AndAlso o.lendername = oLender.lendername)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Counter_NextValues_AreHandedOutInTurnAndMasked()
        RunWithin(Sub()
                      ' The refund document counter (system type 2444) is kept in the database.
                      Using oConnection As New OracleConnection(ConfigurationManager.ConnectionStrings("Prod").ConnectionString)
                          oConnection.Open()
                          ' Old counters of type 2444 are removed first on a separate connection,
                          ' so the counter made below starts at 500.
                          BrJobsFixture.exec(oConnection, "DELETE FROM T_Counter WHERE msysType = 2444")
                      End Using
                      Dim oCounter As New Counter
                      ' Counter of type 2444 starting at 500 with prefix "RF".
                      oCounter.createNew(2444, 500, "RF")
                      ' The context is set before persist, as each counter test does.
                      Assert.True(oTranConnect.setContext(False, lErrNo, sErrDescr), sErrDescr)
                      Assert.True(oCounter.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                      Dim sNum As String = ""
                      Assert.True((New Counter).getNextRefundDocumentNum(sNum, lErrNo, sErrDescr), sErrDescr)
                      ' Prefix and value: "RF" and 500 give "RF500"; the next call moves to 501.
                      Assert.Equal("RF500", sNum)
                      Assert.True((New Counter).getNextRefundDocumentNum(sNum, lErrNo, sErrDescr), sErrDescr)
                      Assert.Equal("RF501", sNum)

                      ' Other counters hand out their own value through the mask and move on by one.
                      Dim oMasked As New Counter
                      ' This counter is never saved; it is used only in memory.
                      oMasked.createNew(1, 12345, "##-###")
                      Dim sValue As String = ""
                      Assert.True(oMasked.getNextCounterValueMasked(sValue, lErrNo, sErrDescr), sErrDescr)
                      ' Each # takes the next digit of 12345 and the dash stands as written,
                      ' giving "12-345".
                      Assert.Equal("12-345", sValue)
                      ' Handing out the value moves the counter on by one, to 12346.
                      Assert.Equal(12346, oMasked.counter)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Counter_MarkedDeletedAndSaved_IsNoLongerActive()
        RunWithin(Sub()
                      Dim oCounter As New Counter
                      oCounter.createNew(2444, 700, "RF")
                      Assert.True(oTranConnect.setContext(False, lErrNo, sErrDescr), sErrDescr)
                      Assert.True(oCounter.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

                      Dim oRead As New Counter
                      oRead.counterId = oCounter.counterId
                      Assert.True(oRead.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
                      ' Marked deleted on the loaded copy, then saved in a later second.
                      oRead.isDeleted = True
                      Thread.Sleep(1100)
                      Assert.True(oRead.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                      Dim oGone As New Counter
                      oGone.counterId = oCounter.counterId
                      ' The counter no longer reads back once saved as deleted.
                      Assert.False(oGone.getInfo(TAXYEAR, lErrNo, sErrDescr))
                  End Sub)
    End Sub
    <Fact>
    Public Sub DTCTranInterest_OfOctober_IsSavedAndReadBackWithItsTwoDigitMonth()
        RunWithin(Sub()
                      Dim oMain As New DTCMain
                      oMain.PropertyNumber = "D" & oRandom.Next(1000000, 9999999)
                      Assert.True(oMain.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
                      Dim oInterest As New DTCTranInterest
                      oInterest.DTCMainId = oMain.Id
                      ' The year is passed as text.
                      oInterest.DTCTranInterestYearR = CStr(TAXYEAR)
                      ' October as the two-digit text "10", which the read below gives back
                      ' unchanged.
                      oInterest.DTCTranInterestMonth = "10"
                      oInterest.TaxIntAmount = 1.25D
                      Assert.True(oInterest.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

                      Dim ds As New DataSet
                      Assert.True((New DTCTranInterest).getInfoByPropertyNumber(oMain.PropertyNumber, ds, "DTCTranInterest", lErrNo, sErrDescr), sErrDescr)
                      Dim oRead As New DTCTranInterest
                      ' Unpack fills oRead from the single row of the table read above.
                      Assert.True(oRead.Unpack(oRead, Nothing, Assert.Single(ds.Tables("DTCTranInterest").Rows), 0))
                      Assert.Equal(CStr(TAXYEAR), CStr(oRead.DTCTranInterestYearR))
                      Assert.Equal("10", CStr(oRead.DTCTranInterestMonth))
                  End Sub)
    End Sub

    <Fact>
    Public Sub SdatTaxValues_FeedRowWithNullCodes_OverTheRecordItMade_ChangesNothing()
        RunWithin(Sub()
                      Dim iPropertyId As Integer = oRandom.Next(100000000, 999999999)
                      Dim dtFeed As DataTable = Nothing
                      Assert.True((New SDat_Real_TaxValues).getInfo(iPropertyId, TAXYEAR, Now, dtFeed, lErrNo, sErrDescr), sErrDescr)
                      ' The code columns (assessor, land use, exemption...) are null in the feed.
                      Dim oRow As DataRow = dtFeed.NewRow()
                      ' Only these four columns are set; the code columns of the row stay DBNull.
                      oRow("MPROPERTYID") = iPropertyId
                      oRow("MTAXYEAR") = TAXYEAR
                      oRow("MINPUTSOURCE") = 1
                      oRow("MBFCV_LAND") = 1000
                      Dim oNew As New SDat_Real_TaxValues
                      Assert.True(oNew.LoadNewInCollection(oNew, oRow))
                      Assert.True(oNew.Persist(oTranConnect, TAXYEAR, Now, "import", lErrNo, sErrDescr), sErrDescr)

                      ' The next run brings the same row: the loaded record takes it unchanged.
                      Dim oRead As New SDat_Real_TaxValues
                      Dim dt As DataTable = Nothing
                      Assert.True(oRead.getInfo(iPropertyId, TAXYEAR, Now, dt, lErrNo, sErrDescr), sErrDescr)
                      ' The last activity date is kept to check that the same feed row does not
                      ' move it.
                      Dim dtActivity As Date = oRead.assmt_lastactivity_date
                      Assert.True(oRead.updateData(oRow, Today))
                      ' The same row over the record it made gives no change and no critical
                      ' audit.
                      Assert.False(oRead.HasChanged)
                      Assert.False(oRead.Critical_Audit)
                      Assert.Equal(dtActivity, oRead.assmt_lastactivity_date)
                  End Sub)
    End Sub
End Class

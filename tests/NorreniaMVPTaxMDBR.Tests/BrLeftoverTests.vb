Imports System.Configuration
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.BR
Imports Norrenia.MVPTax.MD.CS
Imports Xunit

''' <summary>
''' BR1's next/previous property and BR4's property search, through BR's own classes.
''' </summary>
Public Class BrLeftoverTests
    Implements IClassFixture(Of BrJobsFixture)

    ''' <summary>
    ''' Every save and search here runs under the current calendar year, so rows from earlier years'
    ''' runs never meet this year's filters on tax year.
    ''' </summary>
    Private ReadOnly TAXYEAR As Integer = Today.Year
    ''' <summary>
    ''' lErrNo and sErrDescr are handed to every BR call, and each assertion shows sErrDescr as its
    ''' failure message. The "" start keeps that message non-null even before any call fills it.
    ''' </summary>
    Private lErrNo As Integer
    Private sErrDescr As String = ""
    ''' <summary>
    ''' This one TranConnect carries every save and the direct searches. The constructor equates it
    ''' with SysType and MVPCalendar before any test body runs. xUnit builds a new instance for each
    ''' test, so no test shares it with another.
    ''' </summary>
    Private ReadOnly oTranConnect As New TranConnect
    ''' <summary>
    ''' Next(100000000, 999999999) excludes its upper bound, so each suffix has exactly nine digits.
    ''' This makes a clash with numbers saved by earlier runs unlikely, though not impossible.
    ''' </summary>
    Private ReadOnly oRandom As New Random

    Public Sub New()
        Call (New SysType).EquateTranConnect(oTranConnect)
        Call (New MVPCalendar).EquateTranConnect(oTranConnect)
    End Sub

    ''' <summary>
    ''' A saved real property with its deeded owner, description, an owner party and a tax detail row
    ''' (tax set 910001):
    ''' fully active. Its ground rent and delete flags are left unset (Chr(0)).
    ''' </summary>
    Private Function newActiveProperty(ByVal sNumber As String, ByVal sOwner As String) As RealProperty
        ' The order of saves matters. The deeded owner and the party are persisted before the
        ' property that refers to them, and the tax detail comes last because it needs the
        ' property's saved id.
        Dim oProp As New RealProperty
        oProp.propertyType = 800
        oProp.propertyNumber = sNumber
        oProp.mapNumber = "M1"
        oProp.propertyClass = 1
        Assert.True(oProp.storeDeededOwner(Now, 0, sOwner, New Collection, lErrNo, sErrDescr), sErrDescr)
        Assert.True(oProp.theDeededOwner.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        oProp.myDescription.legalDescription = "LOT 1"
        Dim oParty As New Party
        Assert.True(oParty.createNew(lErrNo, sErrDescr), sErrDescr)
        Assert.True(oParty.storeInfo(sOwner, "0", "", "12", "0", "MAIN", "0", "21201", "BALTIMORE", "0", "0", 0, 0, "", "", "", 0, "",
                                     "", "", sOwner, 0, 0, "", 0, "", oParty.partyId, 0, 0, lErrNo, sErrDescr), sErrDescr)
        Assert.True(oParty.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oLink As New PartyProperty
        oLink.theParty = oParty
        ' 680 is the same party type that the searchReal test filters T_PartyProperty.mpartyType
        ' on.
        oLink.partyType = 680
        oProp.colPartyProperty.Add(oLink)
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oDetail As New TaxDetail
        ' propertyId is read only after oProp.persist, so the detail row points at the saved
        ' property.
        oDetail.propertyId = oProp.propertyId
        ' 910001 is the tax set that both BR4 searches ask for.
        oDetail.taxSetId = 910001
        Assert.True(oDetail.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Return oProp
    End Function

    ''' <summary>An unsaved real property, numbered with the prefix, whose deeded owner is saved.</summary>
    Private Function newPropertyWithOwner(ByVal sPrefix As String, ByVal sOwner As String) As RealProperty
        ' Unlike newActiveProperty, this leaves the property unsaved, so callers can set more
        ' fields and persist once. It also sets both flags to "N", because a row with unset flags
        ' cannot be loaded by getInfo (see BR1_GetInfo_OfARowThatCannotBeUnpacked).
        Dim oProp As New RealProperty
        oProp.propertyType = 800
        oProp.propertyNumber = sPrefix & oRandom.Next(100000000, 999999999)
        oProp.mapNumber = "M1"
        oProp.GroundRentFlag = "N"c
        oProp.DelFlag = "N"c
        Assert.True(oProp.storeDeededOwner(Now, 0, sOwner, New Collection, lErrNo, sErrDescr), sErrDescr)
        Assert.True(oProp.theDeededOwner.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Return oProp
    End Function

    <Fact>
    Public Sub BR1_NextAndPreviousProperty_AreTheNearestActiveNumbers()
        ' The three properties are numbered sBase & "1", "2" and "3". With a random nine-digit
        ' base they sit side by side in number order, so "2" has "3" after it and "1" before it.
        Dim sBase As String = "N" & oRandom.Next(100000000, 999999999)
        For i As Integer = 1 To 3
            newActiveProperty(sBase & i, "STEP OWNER")
        Next

        Dim oProp As New RealProperty
        Dim sNumber As String = ""
        Assert.True(oProp.getNextPropertyNumber(sNumber, sBase & "2", TAXYEAR, Now, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(sBase & "3", sNumber)
        ' sNumber is overwritten here, so the first assertion had to check it beforehand.
        Assert.True(oProp.getPrevPropertyNumber(sNumber, sBase & "2", TAXYEAR, Now, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(sBase & "1", sNumber)
    End Sub

    ''' <summary>SearchProperty's fast find by deeded owner and tax set, in TR's "Execute" form.</summary>
    <Fact>
    Public Sub BR4_FastFindByDeededOwnerAndTaxSet_FindsTheProperty()
        Dim sOwner As String = "FAST" & oRandom.Next(100000, 999999)
        ' The saved name is the prefix plus " FRED", but the search passes only sOwner, so a match
        ' shows that the owner name is found by its leading part.
        Dim oProp As RealProperty = newActiveProperty("F" & oRandom.Next(100000000, 999999999), sOwner & " FRED")
        Dim sData(,) As String = Nothing
        Dim bMore As Boolean
        ' setContext is called before oTranConnect.tran is used directly, because no BR class call
        ' does it here.
        Assert.True(oTranConnect.setContext(False, lErrNo, sErrDescr), sErrDescr)
        Assert.True(oTranConnect.tran.searchRealPropertySP(0, sOwner, 910001, TAXYEAR * 100000 + 1, Now, sData, 10, bMore, "", 0, lErrNo, sErrDescr), sErrDescr)
        ' Rows run along the second dimension, so an upper bound of 0 means exactly one property
        ' came back. Within that row, field 2 is the property number and field 22 is the deeded
        ' owner.
        Assert.Equal(0, UBound(sData, 2))
        Assert.Equal(oProp.propertyNumber, sData(2, 0))
        Assert.Equal(sOwner & " FRED", sData(22, 0))
    End Sub

    ''' <summary>The same fast find asked of SearchProperty.searchReal, on the owner's party type, name and
    ''' tax set.</summary>
    <Fact>
    Public Sub BR4_SearchRealWithFastFind_FindsThePropertyByOwnerAndTaxSet()
        Dim sOwner As String = "QUICK" & oRandom.Next(100000, 999999)
        Dim oProp As RealProperty = newActiveProperty("Q" & oRandom.Next(100000000, 999999999), sOwner & " FRED")
        Dim oSite As New SiteAddress ' the search rows carry the site address's country code
        oSite.PropertyId = oProp.propertyId
        oSite.StrtName = "MAIN"
        Assert.True(oSite.Persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        ' Each row is table, column, value and type ("n" numeric, "s" string). The trailing "*"
        ' makes the owner a prefix match.
        Dim asRows(,) As String = {{"T_PartyProperty", "mpartyType", "680", "n"}, {"T_DeededOwner", "mname", sOwner & "*", "s"},
                                   {"T_TaxDetail", "mtaxSetId", "910001", "n"}}
        Dim oSearch As New SearchProperty
        oSearch.colSearchCriteria = New Collection
        ' sCriteria is filled transposed, with sCriteria(j, i) = asRows(i, j). Column i is
        ' criterion i, and rows 0 to 2 hold its table, column and value. The type column goes only
        ' to SearchCriteria.criteriaType.
        Dim sCriteria(2, 2) As String
        For i As Integer = 0 To 2
            Dim oCriterion As New SearchCriteria
            oCriterion.criteriaTable = asRows(i, 0)
            oCriterion.criteriaName = asRows(i, 1)
            oCriterion.criteriaType = asRows(i, 3)
            ' Each criterion is keyed by table plus column, for example "T_TaxDetailmtaxSetId".
            ' Two criteria on the same column would make Collection.Add throw.
            oSearch.colSearchCriteria.Add(oCriterion, asRows(i, 0) & asRows(i, 1))
            For j As Integer = 0 To 2
                sCriteria(j, i) = asRows(i, j)
            Next
        Next
        RunWithin(Sub()
                      Dim sDisplay(,) As String = Nothing
                      Dim colResults As Collection = Nothing
                      Dim bMore As Boolean
                      Assert.True(oSearch.searchReal(TAXYEAR, Now, sCriteria, 10, sDisplay, colResults, False, bMore, False, "", 0, 1, lErrNo, sErrDescr), sErrDescr)
                      ' Assert.Single fails unless exactly one result came back. It returns that
                      ' result for the number check.
                      Assert.Equal(oProp.propertyNumber, CType(Assert.Single(colResults), SearchProperty).propertyNumber)
                  End Sub)
    End Sub

    <Fact>
    Public Sub BR4_ReactivateProperty_MakesAnInactivePropertyActiveAgain()
        Dim oProp As RealProperty = newActiveProperty("R" & oRandom.Next(100000000, 999999999), "GONE GARY")
        ' This goes straight to the database, outside the BR classes, to mark the row inactive
        ' ('I') and deleted ('D'). The change must be made there, since no BR call shown here sets
        ' those values.
        Dim oConnection As New OracleConnection(ConfigurationManager.ConnectionStrings("Prod").ConnectionString)
        oConnection.Open()
        ' The id is passed as a bound :id parameter. The connection is closed before
        ' reactivateProperty runs.
        BrJobsFixture.exec(oConnection, "UPDATE T_Property SET meffStatus = 'I', mdelFlag = 'D' WHERE mpropertyId = :id", "id", oProp.propertyId)
        oConnection.Close()

        Assert.True((New SearchProperty).reactivateProperty(oProp.propertyNumber, TAXYEAR))
        ' The flags are read back from T_Property itself, so the check does not depend on getInfo,
        ' which cannot load rows whose flags are unset.
        Dim dt As DataTable = oTranConnect.tran.getDataTable("Property", "SELECT meffStatus, mdelFlag FROM T_Property WHERE mpropertyId = " & oProp.propertyId)
        Assert.Equal("A", CStr(dt.Rows(0)("meffStatus")))
        Assert.Equal("N", CStr(dt.Rows(0)("mdelFlag")))
    End Sub

    ''' <summary>A property saved with its ground rent and delete flags unset has a row that cannot be
    ''' unpacked: getInfo reports no load (after the code's message box, closed here as a user would).</summary>
    <Fact>
    Public Sub BR1_GetInfo_OfARowThatCannotBeUnpacked_ReportsNoLoad()
        Dim oRead As New RealProperty
        ' newActiveProperty saves the ground rent and delete flags as Chr(0), which is the state
        ' under test.
        oRead.propertyNumber = newActiveProperty("U" & oRandom.Next(100000000, 999999999), "HALF HARRY").propertyNumber
        ' bLoaded starts True, so the final Assert.False passes only if getInfo really returned
        ' False.
        Dim bLoaded As Boolean = True
        RunWithin(Sub()
                      ' A Windows Forms timer ticks only while a message loop runs, and the modal
                      ' message box raised by getInfo runs one. Every 200 ms the tick closes all
                      ' open forms, which ends the box. ToList copies OpenForms first, because
                      ' closing a form changes that collection during the loop.
                      Using oTimer As New Windows.Forms.Timer With {.Interval = 200}
                          AddHandler oTimer.Tick, Sub()
                                                      For Each frm As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
                                                          frm.Close()
                                                      Next
                                                  End Sub
                          ' The timer starts before getInfo, so it is already running when the box
                          ' appears. Using disposes it afterwards.
                          oTimer.Start()
                          bLoaded = oRead.getInfo(TAXYEAR, lErrNo, sErrDescr)
                      End Using
                  End Sub)
        Assert.False(bLoaded)
    End Sub

    ''' <summary>A loaded description's clone keeps its second street number, street pre-type, suffix
    ''' direction and property.</summary>
    <Fact>
    Public Sub BR1_ClonedDescriptionOfALoadedProperty_KeepsItsWholeAddressAndProperty()
        Dim oProp As RealProperty = newPropertyWithOwner("C", "CLONE CARL")
        With oProp.myDescription
            .locStrNo = "12"
            .locStrNo2 = "14"
            .locAddressStreetPreType = "AVENUE"
            .locStrName = "MAIN"
            .locAddressStreetSuffixDirection = "NE"
        End With
        ' All the address fields go in with the single persist that first saves the property.
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        Dim oRead As New RealProperty
        oRead.propertyNumber = oProp.propertyNumber
        ' Reloading by number makes the clone work from values read back from the database, not
        ' from the object just saved.
        Assert.True(oRead.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        Dim oCopy As Description = oRead.myDescription.clone(lErrNo, sErrDescr)
        Assert.Equal("14", oCopy.locStrNo2)
        Assert.Equal("AVENUE", oCopy.locAddressStreetPreType)
        Assert.Equal("NE", oCopy.locAddressStreetSuffixDirection)
        ' The clone keeps the source's propertyId rather than getting a new one.
        Assert.Equal(oProp.propertyId, oCopy.propertyId)
    End Sub

    ''' <summary>A loaded property's clone, saved under a number of its own, keeps the source's deed, plat,
    ''' map, front footage and census columns.</summary>
    <Fact>
    Public Sub BR1_ClonedPropertySaved_KeepsItsDeedPlatMapFootageAndCensus()
        Dim oProp As RealProperty = newPropertyWithOwner("K", "TWIN TOM")
        oProp.deedVolume = "1234"
        oProp.deedPage = "56"
        oProp.platBook = "7"
        oProp.platPage = "8"
        oProp.mapBook = "9"
        oProp.mapPage = "10"
        oProp.frontFootage = 12.5
        oProp.censusTract = "2501"
        Assert.True(oProp.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oRead As New RealProperty
        oRead.propertyNumber = oProp.propertyNumber
        Assert.True(oRead.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)

        ' The clone carries the source's number, so it gets a fresh one before saving to avoid
        ' clashing with the source row.
        Dim oCopy As RealProperty = oRead.clone(lErrNo, sErrDescr)
        oCopy.propertyNumber = "K" & oRandom.Next(100000000, 999999999)
        Assert.True(oCopy.persist(oTranConnect, TAXYEAR, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim oBack As New RealProperty
        oBack.propertyNumber = oCopy.propertyNumber
        Assert.True(oBack.getInfo(TAXYEAR, lErrNo, sErrDescr), sErrDescr)
        ' A different id shows that persist saved a new row instead of updating the source.
        Assert.NotEqual(oProp.propertyId, oBack.propertyId)
        Assert.Equal({"1234", "56", "7", "8", "9", "10", "2501"},
                     {oBack.deedVolume, oBack.deedPage, oBack.platBook, oBack.platPage, oBack.mapBook, oBack.mapPage, oBack.censusTract})
        ' 12.5 is exact in binary floating point, so an equality check on the double is reliable.
        Assert.Equal(12.5, oBack.frontFootage)
    End Sub
End Class

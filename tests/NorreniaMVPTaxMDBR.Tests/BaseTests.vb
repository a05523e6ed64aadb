Imports System.IO
Imports Norrenia.MVPTax.MD.BR
Imports Norrenia.MVPTax.MD.CS
Imports Xunit

''' <summary>
''' Starts the database stand-in once (db/start.sh), as the programs do.
''' </summary>
Public Class DbFixture
    Public Sub New()
        StartDatabase()
    End Sub
End Class

''' <summary>
''' BR's Base persistence path: a dated save through the class-to-table map, on the started database.
''' </summary>
Public Class BaseTests
    Implements IClassFixture(Of DbFixture)

    Private lErrNo As Integer
    Private sErrDescr As String = ""

    <Fact>
    Public Sub FundProfile_SavedThenChanged_ClosesTheOldRowAndReadsTheNewOneBack()
        ' BR and CS share one connection, as a caller links them.
        Dim oTranConnect As New TranConnect
        Call (New SysType).EquateTranConnect(oTranConnect)
        Call (New MVPCalendar).EquateTranConnect(oTranConnect)

        ' A fund is a code row of category 9000; the database keeps earlier runs' rows.
        Dim iFund As Integer = New Random().Next(1, 1000000000)
        Assert.True(oTranConnect.setContext(False, lErrNo, sErrDescr), sErrDescr)
        Assert.True(oTranConnect.tran.insertSysType(iFund, 202400000, 999999999, Now.AddDays(-1), #12/31/9999#, "F" & iFund, "Fund", 0, 0, "tester", "A", Now, 9000, lErrNo, sErrDescr), sErrDescr)

        Dim oFund As New FundProfile
        oFund.FundId = iFund
        oFund.RateFactor = 3
        oFund.Multiplier = 1
        oFund.JuryHierarchy = 1
        oFund.FixedRate = "Y"c
        Assert.True(oFund.Persist(oTranConnect, 2024, Now, "tester", lErrNo, sErrDescr), sErrDescr)
        Dim lId As Integer = oFund.FundprofileId
        Assert.NotEqual(0, lId)

        oFund.Multiplier = 2
        Assert.True(oFund.Persist(oTranConnect, 2024, Now, "tester", lErrNo, sErrDescr), sErrDescr)

        ' The change is a new row (next tax year code) with the same id; the first row ends before it.
        Dim oNew As New FundProfile
        Dim dt As DataTable = Nothing
        Assert.True(oNew.getInfo(iFund, 202400001, 3, 2, 1, dt, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(lId, oNew.FundprofileId)
        Assert.Equal(202400001, oNew.BegTaxYear)
        Assert.Equal(2, oNew.Multiplier)
        Assert.Equal("Y"c, oNew.FixedRate)

        Dim oOld As New FundProfile
        dt = Nothing
        Assert.True(oOld.getInfo(iFund, 202400000, 3, 1, 1, dt, lErrNo, sErrDescr), sErrDescr)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(lId, oOld.FundprofileId)
        Assert.Equal(202400000, oOld.EndTaxYear)
        Assert.True(oOld.EndEffDate < oNew.BegEffDate)
    End Sub
End Class

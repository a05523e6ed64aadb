' Fetches tax-billing, journal, collection, state-tax and distribution data, and builds two empty
' report table layouts. Most methods first call goTranConnect.setContext(False, ...). Only when
' that succeeds do they hand their arguments to the matching method on goTranConnect.tran. They
' return that call's Boolean, and the data comes back through a ByRef DataTable parameter. The
' class holds no fields, so its shared and instance members behave alike, and all state they touch
' sits in the global goTranConnect and goCalendar objects. Three scalar getters read the first row
' that getCurrTaxYear yields, each taking a different column.
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Public Class Miscellaneous
    ''' <summary>
    ''' Instance method in the common shape. If setContext fails, it returns False without reaching
    ''' the tran layer and never assigns odtDataTable, so the caller's table reference is left as it
    ''' was.
    ''' </summary>
    Public Function GetTaxBillHistory(ByVal iPropertyid As Integer, ByVal iTaxYear As Integer, ByRef odtDataTable As DataTable, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.GetTaxBillHistory(iPropertyid, iTaxYear, odtDataTable, lErrNo, sErrDescr)

    End Function
    ''' <summary>
    ''' Shared twin of the shape above, so it can be called without an instance. sJournalType is
    ''' forwarded unchanged as the first argument, ahead of the property and year.
    ''' </summary>
    Public Shared Function GetJournalInfo(ByVal sJournalType As String, ByVal iPropertyid As Integer, ByVal iTaxYear As Integer, ByRef odtDataTable As DataTable, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.GetJournalInfo(sJournalType, iPropertyid, iTaxYear, odtDataTable, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' sData must have at least 10 elements when iBillType is 0 and at least 2 otherwise, or the
    ''' clearing loop throws. Any exception is passed to errHandle in the Catch, which has no Return,
    ''' so the function gives False.
    ''' </summary>
    Public Shared Function CheckJournalInfo(ByVal iPropertyid As Integer, ByVal iTaxYear As Integer, ByRef sData As String(), Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "", Optional ByRef sDisplay As String = "", Optional ByVal iBillType As Integer = 0) As Boolean
        Try
            'AA-2367 
            If iBillType = 0 Then
                ' The clearing runs before setContext. Even when the context cannot be set and
                ' False is returned, the caller's array comes back with these slots emptied. With
                ' iBillType = 1, only slots 0 and 1 are emptied and slots 2 onward keep their old
                ' contents.
                For Num As Integer = 0 To 9
                    sData(Num) = String.Empty
                Next
            Else
                sData(0) = String.Empty
                sData(1) = String.Empty
            End If
            'AA-2367 
            If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
            ' The same array object is passed on, so anything the tran layer writes into its
            ' elements is visible to the caller. iBillType and sDisplay are forwarded in the same
            ' trailing positions they hold here.
            Return goTranConnect.tran.CheckJournalInfo(iPropertyid, iTaxYear, sData, lErrNo, sErrDescr, sDisplay, iBillType)
        Catch ex As Exception
            errHandle(ex)
        End Try
    End Function
    ''' <summary>
    ''' There are two separate failure results. A failed setContext returns -1. A failed
    ''' getCurrTaxYear, or a table with no rows, falls off the end of the function and returns the
    ''' Integer default 0. So -1 and 0 tell the caller which step failed.
    ''' </summary>
    Public Shared Function getCurrentTaxYear() As Integer
        Dim dt As Data.DataTable
        If Not goTranConnect.setContext(False) Then
            Return -1
        End If
        If goTranConnect.tran.getCurrTaxYear(dt) Then
            If dt.Rows.Count > 0 Then
                ' Only the first row is read. CInt on a DBNull TAXBILLINGYEAR throws
                ' InvalidCastException, and no Try in this function handles it.
                Return CInt(dt.Rows(0)("TAXBILLINGYEAR"))
            End If
        End If
    End Function
    ''' <summary>
    ''' Reads MGLTAXYEAR from the same getCurrTaxYear row as getCurrentTaxYear. Unlike that method,
    ''' every failure path yields 0: Exit Function after a failed setContext leaves the return value
    ''' at its default, and lTaxYear stays 0 when the query fails or finds no rows.
    ''' </summary>
    Public Shared Function getGLTaxYear() As Integer
        Dim dt As Data.DataTable
        Dim lTaxYear As Integer
        If Not goTranConnect.setContext(False) Then
            Exit Function
        End If
        If goTranConnect.tran.getCurrTaxYear(dt) Then
            If dt.Rows.Count > 0 Then
                ' CInt on a DBNull MGLTAXYEAR throws here, with nothing in this function to catch
                ' it.
                lTaxYear = CInt(dt.Rows(0)("MGLTAXYEAR"))
            End If
        End If
        getGLTaxYear = lTaxYear
    End Function
    ''' <summary>
    ''' Instance method reading NOMINALTOLERANCEAMOUNT from the getCurrTaxYear row. It returns -1
    ''' when setContext fails. It returns 0 when the query fails or yields no rows, because dCurAmt
    ''' is never assigned. A stored tolerance of exactly 0 therefore looks the same as a missing
    ''' row.
    ''' </summary>
    Public Function getNominalAmt() As Decimal
        Dim dt As Data.DataTable
        Dim dCurAmt As Decimal
        If Not goTranConnect.setContext(False) Then
            Return -1
        End If
        If goTranConnect.tran.getCurrTaxYear(dt) Then
            If dt.Rows.Count > 0 Then
                Return CDec(dt.Rows(0)("NOMINALTOLERANCEAMOUNT"))
            End If
        End If
        Return dCurAmt
    End Function
    ''' <summary>
    ''' Goes straight to goTranConnect.tran without calling setContext first, unlike most methods
    ''' here. The table is the first argument both here and in the delegated call.
    ''' </summary>
    Public Function getChangeReasonDetail(ByRef dtDataTable As DataTable, ByVal iPropertyId As Integer, ByVal iPaymentId As Integer, ByVal iTaxYear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        Return goTranConnect.tran.getChangeReasonDetail(dtDataTable, iPropertyId, iPaymentId, iTaxYear, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' The argument order changes on the way through: dtDataTable comes first in this signature but
    ''' second in the tran call, after iPropertyId.
    ''' </summary>
    Public Shared Function GetNoticeByPropertyId(ByRef dtDataTable As DataTable, ByVal iPropertyId As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False) Then
            Return False
        End If
        Return goTranConnect.tran.GetNoticeByPropertyId(iPropertyId, dtDataTable, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' When setContext fails there is no explicit Return, so the Boolean default False comes back
    ''' and dtDataTable is not assigned. sQryWhere is passed through unaltered, along with both the
    ''' tax year and the effective tax year.
    ''' </summary>
    Public Shared Function getPercentOfCollection(ByRef dtDataTable As DataTable, ByVal sQryWhere As String, ByVal iTaxyear As Integer, ByVal lEffTaxYear As Integer, ByVal iWard As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        If goTranConnect.setContext(False) Then
            Return goTranConnect.tran.getPercentOfCollection(dtDataTable, sQryWhere, iTaxyear, lEffTaxYear, iWard, lErrNo, sErrDescr)
        End If
    End Function

    ''' <summary>
    ''' Builds only a schema: a new, empty table named Assessable with three text columns followed
    ''' by 28 Int64 columns. The ByRef parameter is replaced outright, so any table the caller
    ''' passed in is dropped rather than extended. No rows are added here.
    ''' </summary>
    Public Shared Sub getStrucOfAssessableLandUse(ByRef dsTables As DataTable)
        Try
            dsTables = New DataTable("Assessable")

            ' These three text columns come first, so positional access to the numeric columns
            ' starts at index 3.
            dsTables.Columns.Add("ws", Type.GetType("System.String"))
            dsTables.Columns.Add("Block", Type.GetType("System.String"))
            dsTables.Columns.Add("ImpVac", Type.GetType("System.String"))

            ' The i group has seven Acct/TaxBase pairs in this order: Owner, Other, App, Indus,
            ' Comm, Exempt, AllOther. That gives fourteen Int64 columns, at indexes 3 to 16.
            dsTables.Columns.Add("iOwnerAcct", Type.GetType("System.Int64"))
            ' iOwnerTaxbase and icommTaxBase differ in letter case from their sibling names, as do
            ' their v counterparts. Renaming any of them changes the schema every reader of this
            ' table sees.
            dsTables.Columns.Add("iOwnerTaxbase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iOtherAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iOtherTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iAppAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iAppTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iIndusAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iIndusTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iCommAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("icommTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iExemptAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iExemptTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iAllOtherAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("iAllOtherTaxBase", Type.GetType("System.Int64"))

            ' The v group repeats the i group pair for pair, in the same order, at indexes 17 to
            ' 30. Adding a pair to only one group would break that one-to-one layout.
            dsTables.Columns.Add("vOwnerAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vOwnerTaxbase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vOtherAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vOtherTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vAppAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vAppTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vIndusAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vIndusTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vCommAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vcommTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vExemptAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vExemptTaxBase", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vAllOtherAcct", Type.GetType("System.Int64"))
            dsTables.Columns.Add("vAllOtherTaxBase", Type.GetType("System.Int64"))


        Catch ex As Exception
            ' If a column add throws, errHandle reports it and the Sub returns normally. The
            ' caller then holds a partly built table with no failure flag, since a Sub returns
            ' nothing.
            errHandle(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the empty Refunds table with twelve columns, replacing whatever the ByRef parameter
    ''' held. Year is Int64 while Taxyear is String, and TotAmount, StateTax and Interest are
    ''' Decimal.
    ''' </summary>
    Public Shared Sub getStructofClaimforMultiple(ByRef dtTable As DataTable)
        Try
            dtTable = New DataTable("Refunds")

            dtTable.Columns.Add("Month", Type.GetType("System.String"))
            dtTable.Columns.Add("Year", Type.GetType("System.Int64"))
            dtTable.Columns.Add("TotAmount", Type.GetType("System.Decimal"))
            dtTable.Columns.Add("TotAmtInWords", Type.GetType("System.String"))
            dtTable.Columns.Add("Name", Type.GetType("System.String"))
            dtTable.Columns.Add("PartyAddress", Type.GetType("System.String"))
            dtTable.Columns.Add("SiteAddress", Type.GetType("System.String"))
            dtTable.Columns.Add("RevenueType", Type.GetType("System.String"))
            dtTable.Columns.Add("Taxyear", Type.GetType("System.String"))
            dtTable.Columns.Add("StateTax", Type.GetType("System.Decimal"))
            dtTable.Columns.Add("Interest", Type.GetType("System.Decimal"))
            dtTable.Columns.Add("City", Type.GetType("System.String"))

        Catch ex As Exception
            ' As in the Assessable builder, an exception leaves dtTable partly built, and the
            ' caller receives no signal beyond what errHandle does.
            errHandle(ex)
        End Try
    End Sub
    ''' <summary>
    ''' iPropertyType defaults to 0 and is forwarded as given. What 0 selects is decided entirely by
    ''' the tran layer.
    ''' </summary>
    Public Shared Function GetPercentOfAccount(ByRef dtDataTable As DataTable, ByVal lEffTaxYear As Integer, Optional ByVal iPropertyType As Integer = 0, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False) Then
            Return False
        End If
        Return goTranConnect.tran.GetPercentOfAccount(dtDataTable, lEffTaxYear, iPropertyType, lErrNo, sErrDescr)
    End Function
    Public Shared Function getStaticSummaryAcct(ByRef dtDataTable As DataTable, ByVal sQryWhere As String, ByVal dtEffDate As Date, ByVal iTaxyear As Integer, ByVal lEffTaxYear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        If goTranConnect.setContext(False) Then
            ' A failed setContext falls through to the default False. The tran call takes iTaxyear
            ' before dtEffDate, the reverse of this method's own parameter order, so keep the two
            ' positions matched when editing.
            Return goTranConnect.tran.getStaticSummaryAcct(dtDataTable, sQryWhere, iTaxyear, dtEffDate, lEffTaxYear, lErrNo, sErrDescr)
        End If
    End Function
    ''' <summary>
    ''' No DataTable is involved; only the Boolean comes back. The error number and text are ByRef
    ''' here, so if the called methods set them, the caller sees the new values.
    ''' </summary>
    Public Shared Function getTranferofProperty(ByVal iPropertyid As Integer, ByVal dtBegDate As Date, ByVal dtEndDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getTranferofProperty(iPropertyid, dtBegDate, dtEndDate, lErrNo, sErrDescr)
    End Function
    Public Function getCitySplCredits(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim bResult As Boolean
        ' Exit Function on a failed context leaves getCitySplCredits at its default False.
        ' Otherwise the tran result is copied through bResult into the return value.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        bResult = goTranConnect.tran.getCitySplCredits(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
        getCitySplCredits = bResult
    End Function

    Public Function getCitySplSchedule(ByRef dtData As DataTable, ByVal iCreditSetupId As Integer, ByVal iScheduleNo As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Calls the tran layer directly, with no setContext call before it.
        Return goTranConnect.tran.getCitySplSchedule(dtData, iCreditSetupId, iScheduleNo, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' This overload narrows the collection by iMonth and iYear. The overload below takes only the
    ''' effective tax year and forwards nothing else but the error arguments.
    ''' </summary>
    Public Function getMonthlyCollection(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getMonthlyCollection(dtData, iMonth, iYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Function getMonthlyCollection(ByRef dtData As DataTable, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getMonthlyCollection(dtData, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' This and the next three monthly state methods share one shape. Each sets the context, then
    ''' forwards the month, the year and the effective tax year unchanged. If setContext fails, each
    ''' returns False without touching dtData.
    ''' </summary>
    Public Function getMonthlyStateTaxCollected(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getMonthlyStateTaxCollected(dtData, iMonth, iYear, lEffTaxYear, lErrNo, sErrDescr)

    End Function
    Public Function getMonthlyStateTaxRefund(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getMonthlyStateTaxRefund(dtData, iMonth, iYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Function getMonthlyATCState(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getMonthlyATCState(dtData, iMonth, iYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Function getMonthlyHTCState(ByRef dtData As DataTable, ByVal iMonth As Integer, ByVal iYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getMonthlyHTCState(dtData, iMonth, iYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function GetCurrentStateTaxCollected(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        ' The tran method called here is spelled getCurrentStateTaxColleted, which differs from
        ' this wrapper's name. Search for that spelling when tracing the call.
        Return goTranConnect.tran.getCurrentStateTaxColleted(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' The current-year and prior-year state methods from here on all take the same iTaxYear and
    ''' lEffTaxYear pair. They pass it to a tran method of the same name with the ByRef error
    ''' arguments.
    ''' </summary>
    Public Shared Function getCurrentStateOPIFSTax(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getCurrentStateOPIFSTax(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function getCurrentStateATCWorkSheet(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getCurrentStateATCWorkSheet(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function getCurrentSemiAnnualSvrChg(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getCurrentSemiAnnualSvrChg(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function getCurrentStateInterest(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getCurrentStateInterest(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function getCurrentStateOPInterest(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getCurrentStateOPInterest(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function getPriorStateTax(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getPriorStateTax(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function getPriorStateOPtoIFS(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getPriorStateOPtoIFS(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function getPriorStateInterest(ByRef dtData As DataTable, ByVal iTaxYear As Integer, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Return False
        Return goTranConnect.tran.getPriorStateInterest(dtData, iTaxYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Function GetCurrDateByTaxYrMonth(ByRef dtTaxYear As DataTable, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If Not goTranConnect.setContext(False) Then Return False
        ' Only dtTaxYear and iTaxYear reach the tran call. The optional error arguments of this
        ' method are passed neither to setContext nor to the tran layer.
        Return goTranConnect.tran.GetCurrDateByTaxYrMonth(dtTaxYear, iTaxYear)
    End Function
    ''' <summary>
    ''' lErrNo and sErrDescr are required ByVal parameters here, not Optional as in the neighbouring
    ''' methods, so every caller must supply them.
    ''' </summary>
    Public Shared Function GetStateXREFData(ByRef dtDbXREF As DataTable, ByVal lErrNo As Integer, ByVal sErrDescr As String) As Boolean
        If Not goTranConnect.setContext(False) Then Return False
        Return goTranConnect.tran.GetStateXREFData(dtDbXREF, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' In this group and the ones below, sErrDescr defaults to a single space rather than an empty
    ''' string. The month and year are forwarded separately from iTaxYear and lEffTaxYear, in the
    ''' same order as declared.
    ''' </summary>
    Public Shared Function GetStateTaxData(ByRef dtAllStTaxData As DataTable, ByVal iTaxYear As Integer, ByVal iCalMonth As Integer, ByVal iCalYear As Integer, ByVal lEffTaxYear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = " ") As Boolean
        If Not goTranConnect.setContext(False) Then Return False
        Return goTranConnect.tran.GetStateTaxData(dtAllStTaxData, iTaxYear, iCalMonth, iCalYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function GetStateRefundData(ByRef dtStRefundData As DataTable, ByVal iTaxYear As Integer, ByVal iCalMonth As Integer, ByVal iCalYear As Integer, ByVal lEffTaxYear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = " ") As Boolean
        If Not goTranConnect.setContext(False) Then Return False
        Return goTranConnect.tran.GetStateRefundData(dtStRefundData, iTaxYear, iCalMonth, iCalYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    Public Shared Function GetStateHTCData(ByRef dtHTCData As DataTable, ByVal iTaxYear As Integer, ByVal iCalMonth As Integer, ByVal iCalYear As Integer, ByVal lEffTaxYear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = " ") As Boolean
        If Not goTranConnect.setContext(False) Then Return False
        Return goTranConnect.tran.GetStateHTCData(dtHTCData, iTaxYear, iCalMonth, iCalYear, lEffTaxYear, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' All nineteen arguments are forwarded in declaration order. The defaults are: iPropertyType
    ''' 0, sPropertyNo and sWard a single space, iTaxYear 0, both summary flags True, and
    ''' iTrannsactioType -1. iPaymentType is declared Boolean.
    ''' </summary>
    Public Shared Function getDistribution(ByRef dtDistrib As DataTable, ByVal dFromDate As Date, ByVal dToDate As Date, ByVal iPaymentType As Boolean, ByVal iEffTaxYear As Integer, ByVal iSortWard As Integer, ByVal iSortTaxYr As Integer, ByVal iSortDate As Integer, ByVal iSortFund As Integer, ByVal iSortPropNo As Integer, Optional ByVal iPropertyType As Integer = 0, Optional ByVal sPropertyNo As String = " ", Optional ByVal iTaxYear As Integer = 0, Optional ByVal sWard As String = " ", Optional ByVal bTYearSummary As Boolean = True, Optional ByVal bWardSummary As Boolean = True, Optional ByVal iTrannsactioType As Integer = -1, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = " ") As Boolean
        If Not goTranConnect.setContext(False) Then Return False
        Return goTranConnect.tran.getDistribution(dtDistrib, dFromDate, dToDate, iPaymentType, iEffTaxYear, iSortWard, iSortTaxYr, iSortDate, iSortFund, iSortPropNo, iPropertyType, sPropertyNo, iTaxYear, sWard, bTYearSummary, bWardSummary, iTrannsactioType, lErrNo, sErrDescr)
    End Function
    Public Shared Function GetSystypeVal(ByRef dtData As DataTable, ByVal iSysType As Integer, ByVal iTaxyear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = " ") As Boolean
        If Not goTranConnect.setContext(False) Then Return False
        ' iSysType and iTaxyear are passed through unchanged. The table is filled by the tran
        ' layer.
        Return goTranConnect.tran.GetSystypeVal(dtData, iSysType, iTaxyear, lErrNo, sErrDescr)
    End Function
    ''' <summary>
    ''' Turns a property number into its id in three steps, each of which must succeed. First it
    ''' sets the context, then converts iTaxYear to an effective tax year through goCalendar, then
    ''' looks up the number for that year. If any step fails, the function falls off the end and
    ''' returns the Integer default 0.
    ''' </summary>
    Public Shared Function GetPropertyIdByPropertyNumber(ByVal sPropertyNumber As String, ByVal iTaxYear As Integer) As Integer
        Dim iEffTaxYear As Integer
        Dim sData(,) As String
        If goTranConnect.setContext(False) Then
            If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear) Then
                ' The lookup is keyed on iEffTaxYear from the calendar step, not on the iTaxYear
                ' the caller passed.
                If goTranConnect.tran.getPropertyIdByPropertyNumber(sPropertyNumber, iEffTaxYear, sData) Then
                    ' Only cell (0, 0) of the two-dimensional result is used. CInt throws on a
                    ' non-numeric or Nothing value there, and no Try in this function handles it.
                    Return CInt(sData(0, 0))
                End If
            End If
        End If
    End Function
End Class

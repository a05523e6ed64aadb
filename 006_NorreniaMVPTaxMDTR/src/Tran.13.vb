' Builds SQL text for property tax records and runs it: it deletes penalty, fee, staging and
' special tax-bill rows, looks up neighbouring property numbers and lots, records property events
' and inserts counters. Each method follows the same path. It concatenates a statement, logs it
' through logSQLStatement under the "test" tag, and then hands it to moPersist. Write statements
' go through execBoolean and reads go through execFillArray, which fills the caller's sData grid.
' A method returns True only when that persistence call reports success, and the error number and
' text come back through the ByRef lErrNo and sErrDescr parameters.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.TR.TransactionLog
Imports Norrenia.MVPTax.MD.PS



Partial Public Class Tran
    Inherits baseTran

    ''' <summary>
    ''' Deletes the T_Penalty rows whose charge belongs to the given tax detail charge from
    ''' lBegTaxYear onward. Returns True only when execBoolean succeeds; otherwise it keeps the
    ''' default False.
    ''' </summary>
    Private Function deletePenalty(ByVal lTaxDetailChargeId As Integer, ByVal lBegTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Penalty"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mchargeId IN "
        sSQL = sSQL & "( Select mchargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Charge"
        sSQL = sSQL & " Where "

        ' The tax detail charge id is concatenated as an Integer, so this part of the filter needs
        ' no quoting.
        sSQL = sSQL & "(mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & "))"

        ' This year filter is applied a second time, outside the subquery, to the T_Penalty row
        ' itself. A penalty is therefore removed only when its own charge matches inside the
        ' subquery and its own mtdcbegTaxYear also meets the bound. For example, with lBegTaxYear
        ' 2020, a matching charge for 2021 is deleted but one for 2019 is kept.
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & ")"
        logSQLStatement("test", Now, "deletePenalty", sSQL)

        ' The error details are passed by reference so that a failed delete reports its number and
        ' text straight back to the caller.
        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deletePenalty = True
        End If
    End Function

    ''' <summary>
    ''' Deletes T_Fee rows with exactly the same charge subquery and year rule as deletePenalty, but
    ''' against the fee table.
    ''' </summary>
    Private Function deleteFee(ByVal lTaxDetailChargeId As Integer, ByVal lBegTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Fee"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mchargeId IN "
        sSQL = sSQL & "( Select mchargeId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Charge"
        sSQL = sSQL & " Where "

        sSQL = sSQL & "(mtaxDetailChargeId = " & lTaxDetailChargeId & ")"
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & "))"

        ' As in deletePenalty, the fee row's own mtdcbegTaxYear must also be at or after
        ' lBegTaxYear for the row to be removed.
        sSQL = sSQL & " AND (mtdcbegTaxYear >= " & lBegTaxYear & ")"
        logSQLStatement("test", Now, "deleteFee", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteFee = True
        End If
    End Function

    ''' <summary>
    ''' Finds the next future version of an active lot on a property, meaning the rows whose begin
    ''' year is the smallest one strictly after lEffTaxYear. For example, with active rows beginning
    ''' in 2019, 2022 and 2025 and lEffTaxYear 2020, only the 2022 rows come back. If several rows
    ''' share that year, all of them are returned.
    ''' </summary>
    Public Function getDescrLotFromFuture(ByVal lEffTaxYear As Integer, ByVal lPropertyId As Integer, ByVal sLot As String, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        getDescrLotFromFuture = False
        sSQL = " Select "
        sSQL = sSQL & "mbegTaxyear, mdescrLotId, mpropertyId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_DescrLot"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mpropertyId = " & lPropertyId
        sSQL = sSQL & " AND "
        ' Single quotes in the lot are doubled so that the value stays one SQL literal, so O'B
        ' becomes 'O''B'.
        sSQL = sSQL & "mlot = '" & Replace(sLot, "'", "''") & "'"
        sSQL = sSQL & " AND meffStatus = 'A'"
        sSQL = sSQL & " AND "
        ' The IN subquery repeats the property, lot and status filters so that the minimum year is
        ' taken only among matching active lots.
        sSQL = sSQL & "mbegTaxYear IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "Min(mbegTaxyear)"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_DescrLot"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mpropertyId = " & lPropertyId
        sSQL = sSQL & " AND "
        sSQL = sSQL & "mlot = '" & Replace(sLot, "'", "''") & "'"
        sSQL = sSQL & " AND meffStatus = 'A'"
        sSQL = sSQL & " AND "
        ' The comparison is strict, so a lot version beginning in lEffTaxYear itself is never
        ' treated as future.
        sSQL = sSQL & "mbegTaxyear > " & lEffTaxYear & ")"

        logSQLStatement("test", Now, "getDescrLotFromFuture", sSQL)

        ' The selected columns fill sData in the order begin year, lot id, property id.
        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, , , lErrNo, sErrDescr) Then
            getDescrLotFromFuture = True
        End If

    End Function

    ''' <summary>
    ''' Clears this randomId and machineId pair's T_MVPTSTDiApportionA rows. The subquery reads ids
    ''' from the same table with the same filter, so the net effect equals a direct delete on those
    ''' two columns.
    ''' </summary>
    Private Function deleteMVPTSTDiApportionA(ByVal lRandomId As Integer, ByVal sMachineId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiApportionA"
        sSQL = sSQL & " Where "
        ' Rows are matched by primary id through the subquery rather than by filtering the delete
        ' directly.
        sSQL = sSQL & "mdiApportionAId IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "mdiApportionAId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiApportionA"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mrandomId = " & lRandomId & ")"
        sSQL = sSQL & " AND (mmachineId = '" & Replace(sMachineId, "'", "''") & "')"
        sSQL = sSQL & ")"
        logSQLStatement("test", Now, "deleteMVPTSTDiApportionA", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteMVPTSTDiApportionA = True
        End If
    End Function

    ''' <summary>
    ''' Same pattern as deleteMVPTSTDiApportionA, applied to T_MVPTSTDiApportionA1 and keyed on
    ''' mdiApportionA1Id.
    ''' </summary>
    Private Function deleteMVPTSTDiApportionA1(ByVal lRandomId As Integer, ByVal sMachineId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiApportionA1"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mdiApportionA1Id IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "mdiApportionA1Id"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiApportionA1"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mrandomId = " & lRandomId & ")"
        sSQL = sSQL & " AND (mmachineId = '" & Replace(sMachineId, "'", "''") & "')"
        sSQL = sSQL & ")"
        logSQLStatement("test", Now, "deleteMVPTSTDiApportionA1", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteMVPTSTDiApportionA1 = True
        End If
    End Function

    ''' <summary>
    ''' Same randomId and machineId clean-up, applied to T_MVPTSTDiApportionB.
    ''' </summary>
    Private Function deleteMVPTSTDiApportionB(ByVal lRandomId As Integer, ByVal sMachineId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiApportionB"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mdiApportionBId IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "mdiApportionBId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiApportionB"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mrandomId = " & lRandomId & ")"
        sSQL = sSQL & " AND (mmachineId = '" & Replace(sMachineId, "'", "''") & "')"
        sSQL = sSQL & ")"
        logSQLStatement("test", Now, "deleteMVPTSTDiApportionB", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteMVPTSTDiApportionB = True
        End If
    End Function

    ''' <summary>
    ''' Same randomId and machineId clean-up, applied to T_MVPTSTDiApportionC.
    ''' </summary>
    Private Function deleteMVPTSTDiApportionC(ByVal lRandomId As Integer, ByVal sMachineId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiApportionC"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mdiApportionCId IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "mdiApportionCId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiApportionC"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mrandomId = " & lRandomId & ")"
        sSQL = sSQL & " AND (mmachineId = '" & Replace(sMachineId, "'", "''") & "')"
        sSQL = sSQL & ")"
        logSQLStatement("test", Now, "deleteMVPTSTDiApportionC", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteMVPTSTDiApportionC = True
        End If
    End Function

    ''' <summary>
    ''' Same randomId and machineId clean-up, applied to T_MVPTSTDiSumDetail.
    ''' </summary>
    Private Function deleteMVPTSTDiSumDetail(ByVal lRandomId As Integer, ByVal sMachineId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String
        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiSumDetail"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mdiSumDetailId IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "mdiSumDetailId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTDiSumDetail"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mrandomId = " & lRandomId & ")"
        sSQL = sSQL & " AND (mmachineId = '" & Replace(sMachineId, "'", "''") & "')"
        sSQL = sSQL & ")"
        logSQLStatement("test", Now, "deleteMVPTSTDiSumDetail", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteMVPTSTDiSumDetail = True
        End If
    End Function

    ''' <summary>
    ''' Returns the first property number after sOldPropertyNumber whose property, description,
    ''' deeded owner, party link, party and tax detail are all active. Each of those must also be in
    ''' effect for lEffTaxYear or dtEffdate. The year and date are taken ByRef but are only read.
    ''' </summary>
    Public Function getNextRealPropertyNumber(ByVal sOldPropertyNumber As String, ByRef lEffTaxYear As Integer, ByRef dtEffdate As DateTime, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String

        getNextRealPropertyNumber = False
        ' TOP 1 together with the ascending sort below picks the nearest greater number, even when
        ' the joins produce several rows for one property.
        sSQL = " Select TOP 1 "
        sSQL = sSQL & "T_Property.mpropertynumber " 'Property number
        sSQL = sSQL & " From "
        ' The inner joins mean that a property missing any of the five related records is skipped
        ' entirely.
        sSQL = sSQL & "(((((T_Property JOIN T_Description ON T_Property.mpropertyId = T_Description.mpropertyId)"
        sSQL = sSQL & " JOIN T_DeededOwner ON T_Property.mdeededOwnerId = T_DeededOwner.mdeededOwnerId)"
        sSQL = sSQL & " JOIN T_PartyProperty ON T_Property.mpropertyId = T_PartyProperty.mpropertyId)"
        sSQL = sSQL & " JOIN T_Party ON T_PartyProperty.mpartyId = T_Party.mpartyId)"
        sSQL = sSQL & " JOIN T_TaxDetail ON T_Property.mpropertyId = T_TaxDetail.mpropertyId)"
        sSQL = sSQL & " Where "
        ' The comparison works on strings, so the order is lexical: after "9", a number such as
        ' "10" is not found because "10" sorts before "9".
        sSQL = sSQL & "(T_Property.mpropertynumber  > '" & Replace(sOldPropertyNumber, "'", "''") & "')"
        sSQL = sSQL & " AND ((T_Property.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_Description.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_DeededOwner.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_PartyProperty.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_Party.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_TaxDetail.meffStatus = 'A')"

        ' BETWEEN includes both ends, so a record whose range ends exactly in lEffTaxYear still
        ' qualifies.
        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN T_Description.mbegTaxYear AND T_Description.mendTaxYear)"

        sSQL = sSQL & " AND ("
        ' The owner, party link and party rows are checked against the effective date, while the
        ' other three tables are checked against the tax year.
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_DeededOwner.mbegEffDate AND T_DeededOwner.mendEffDate)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_PartyProperty.mbegEffDate AND T_PartyProperty.mendEffDate)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_Party.mbegEffDate AND T_Party.mendEffDate)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN T_TaxDetail.mbegTaxYear AND T_TaxDetail.mendTaxYear)"

        sSQL = sSQL & ")"

        ' The ascending order is what makes TOP 1 return the closest following number.
        sSQL = sSQL & " Order By T_Property.mpropertyNumber ASC "

        logSQLStatement("test", Now, "getNextRealPropertyNumber", sSQL)

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, , , lErrNo, sErrDescr) Then
            getNextRealPropertyNumber = True
        End If
    End Function

    ''' <summary>
    ''' Mirror of getNextRealPropertyNumber. It uses the same joins and activity rules but finds the
    ''' closest lexically smaller property number.
    ''' </summary>
    Public Function getPrevRealPropertyNumber(ByVal sOldPropertyNumber As String, ByRef lEffTaxYear As Integer, ByRef dtEffdate As DateTime, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sSQL As String

        getPrevRealPropertyNumber = False
        sSQL = " Select TOP 1 "
        sSQL = sSQL & "T_Property.mpropertynumber " 'Property number
        sSQL = sSQL & " From "
        ' The extra opening parenthesis is closed by the lone parenthesis that follows, so the
        ' join chain is the same as in getNextRealPropertyNumber.
        sSQL = sSQL & "((((((T_Property JOIN T_Description ON T_Property.mpropertyId = T_Description.mpropertyId)"
        sSQL = sSQL & " JOIN T_DeededOwner ON T_Property.mdeededOwnerId = T_DeededOwner.mdeededOwnerId)"
        sSQL = sSQL & ")"
        sSQL = sSQL & " JOIN T_PartyProperty ON T_Property.mpropertyId = T_PartyProperty.mpropertyId)"
        sSQL = sSQL & " JOIN T_Party ON T_PartyProperty.mpartyId = T_Party.mpartyId)"
        sSQL = sSQL & " JOIN T_TaxDetail ON T_Property.mpropertyId = T_TaxDetail.mpropertyId)"
        sSQL = sSQL & " Where "
        ' A strict less-than excludes sOldPropertyNumber itself.
        sSQL = sSQL & "(T_Property.mpropertynumber  < '" & Replace(sOldPropertyNumber, "'", "''") & "')"
        sSQL = sSQL & " AND ((T_Property.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_Description.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_DeededOwner.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_PartyProperty.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_Party.meffStatus = 'A')"
        sSQL = sSQL & " AND (T_TaxDetail.meffStatus = 'A')"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN T_Property.mbegTaxYear AND T_Property.mendTaxYear)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN T_Description.mbegTaxYear AND T_Description.mendTaxYear)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_DeededOwner.mbegEffDate AND T_DeededOwner.mendEffDate)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_PartyProperty.mbegEffDate AND T_PartyProperty.mendEffDate)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & Parser.parseTimeStamp(dtEffdate)
        sSQL = sSQL & " BETWEEN T_Party.mbegEffDate AND T_Party.mendEffDate)"

        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN T_TaxDetail.mbegTaxYear AND T_TaxDetail.mendTaxYear)"

        sSQL = sSQL & ")"

        ' The descending order makes TOP 1 return the largest number below sOldPropertyNumber.
        sSQL = sSQL & " Order By T_Property.mpropertyNumber DESC "

        logSQLStatement("test", Now, "getPrevRealPropertyNumber", sSQL)

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, , , lErrNo, sErrDescr) Then
            getPrevRealPropertyNumber = True
        End If
    End Function

    ''' <summary>
    ''' Runs the reactivateProperty stored procedure with named parameters for the tax year and
    ''' property number. Success is taken from execBoolean.
    ''' </summary>
    Public Function reactivatePropertySP(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        ' The property number is quote-doubled before it is embedded, and the year goes in as a
        ' bare integer.
        sSQL = "Execute reactivateProperty @EffTaxYear = " & lEffTaxYear & ", @RePropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "'"

        logSQLStatement("test", Now, "reactivatePropertySP", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            reactivatePropertySP = True
        End If

    End Function

    ''' <summary>
    ''' Recursively doubles every single quote in sitem, starting the search at iPosition. Example:
    ''' "O'B" finds the quote at position 2 and becomes "O''B". The search then resumes at 4, finds
    ''' nothing and returns. Because iPosition is ByRef and the last InStr returns 0, the caller's
    ''' variable ends at 0.
    ''' </summary>
    Public Function parseQuote(ByVal sitem As String, Optional ByRef iPosition As Integer = 1) As String
        ' If iPosition is beyond the string's length, or sitem is empty, InStr returns 0 and the
        ' string comes back unchanged.
        iPosition = InStr(iPosition, sitem, "'")
        If iPosition = 0 Then
            parseQuote = sitem
        Else
            ' The quote at iPosition is kept and a second quote is inserted right after it.
            sitem = Mid(sitem, 1, iPosition) & "'" & Mid(sitem, iPosition + 1)
            ' Skipping two positions steps past both quotes, so the inserted quote is not found
            ' again, which prevents endless recursion.
            iPosition = iPosition + 2
            parseQuote = parseQuote(sitem, iPosition)
        End If
    End Function

    ''' <summary>
    ''' Counts active T_Property rows that have the given property number and whose tax-year range
    ''' contains the built value. The count lands in sData.
    ''' </summary>
    Public Function countPropertyNumberByTaxYear(ByRef iTransferTaxYear As Integer, ByRef sPropertyNumber As String, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' Any runtime error jumps to lErrTrap, which copies Err into the ByRef outputs and returns
        ' False.
        On Error GoTo lErrTrap

        Dim sSQL As String

        countPropertyNumberByTaxYear = False
        sSQL = " Select "
        sSQL = sSQL & "Count( * )"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Property"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mpropertyNumber = "
        sSQL = sSQL & "'" & Replace(sPropertyNumber, "'", "''") & "'"
        sSQL = sSQL & " AND meffStatus = "
        sSQL = sSQL & "'A'"
        ' The year is written as a quoted string with 99999 appended, so 2024 becomes '202499999'
        ' for the BETWEEN test against mbegTaxyear and mendTaxYear.
        sSQL = sSQL & " AND '" & iTransferTaxYear & "99999'"
        sSQL = sSQL & " BETWEEN mbegTaxyear AND mendTaxYear"
        logSQLStatement("test", Now, "countPropertyNumberByTaxYear", sSQL)

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, , , lErrNo, sErrDescr) Then
            countPropertyNumberByTaxYear = True
        End If

        Exit Function
' The function result is not set here, so an error leaves it at its default of False.
lErrTrap:
        lErrNo = Err.Number
        sErrDescr = Err.Description

    End Function

    ''' <summary>
    ''' Deletes the T_MVPTSTTaxBillSpecial rows that hang off this property's tax bills covering
    ''' lEffTaxYear.
    ''' </summary>
    Private Function deleteMVPTSTTaxBillSpecialByPropertyNumber(ByVal lEffTaxYear As Integer, ByVal bCreateLender As Boolean, ByVal sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        sSQL = ""
        sSQL = sSQL & "Delete "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTTaxBillSpecial"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "mMVPTSTTaxBillId IN "
        sSQL = sSQL & "( Select "
        sSQL = sSQL & "mMVPTSTTaxBillId"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_MVPTSTTaxBill"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(mpropertyNumber = '" & Replace(sPropertyNumber, "'", "''") & "')"
        sSQL = sSQL & " AND (" & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"
        ' When bCreateLender is set, only bills with a nonzero mlenderProcessType are included.
        ' Otherwise every bill for the property and year qualifies.
        If bCreateLender Then sSQL = sSQL & " AND (mlenderProcessType <> " & 0 & ")"
        sSQL = sSQL & ")"
        logSQLStatement("test", Now, "deleteMVPTSTTaxBillSpecialByPropertyNumber", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            deleteMVPTSTTaxBillSpecialByPropertyNumber = True
        End If


    End Function

    ''' <summary>
    ''' Stamps mprocessedDate on the T_PropertyEvent rows that match the event id, the property id
    ''' and the tax year together.
    ''' </summary>
    Public Function updatePropertyEvent(ByVal lEventId As Integer, ByVal lPropertyId As Integer, ByVal iTaxYear As Integer, ByVal dtProcessedDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        updatePropertyEvent = False

        sSQL = "Update "
        sSQL = sSQL & "T_PropertyEvent"
        sSQL = sSQL & " Set mprocessedDate = " & Parser.parseTimeStamp(dtProcessedDate)
        sSQL = sSQL & " Where "
        ' All three keys must match. If any one differs, no row is updated, yet execBoolean can
        ' still report success.
        sSQL = sSQL & "meventId = " & lEventId & " AND "
        sSQL = sSQL & "mpropertyid = " & lPropertyId & " AND "
        sSQL = sSQL & "mtaxyear = " & iTaxYear

        logSQLStatement("test", Now, "updatePropertyEvent", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            updatePropertyEvent = True
        End If

    End Function

    ''' <summary>
    ''' Reads the highest meventid in T_PropertyEvent into sData as a single value. Under SQL
    ''' aggregate rules, an empty table yields NULL rather than a row-less result.
    ''' </summary>
    Public Function getMaxEventID(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        sSQL = ""
        sSQL = sSQL & " Select "
        ' Max is an aggregate without GROUP BY, so exactly one row is returned.
        sSQL = sSQL & "Max"
        sSQL = sSQL & "(meventid)"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PropertyEvent"

        logSQLStatement("test", Now, "getMaxEventID", sSQL)

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, , , lErrNo, sErrDescr) Then
            getMaxEventID = True
        End If

    End Function

    ''' <summary>
    ''' Fetches the T_PropertyEvent rows for one event, property and tax year. The columns are
    ''' returned in the order listed here into sData.
    ''' </summary>
    Public Function getPropertyEventByEventIdPropertyIdAndTaxYear(ByVal lEventId As Integer, ByVal lPropertyId As Integer, ByVal iTaxYear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String

        getPropertyEventByEventIdPropertyIdAndTaxYear = False

        sSQL = " Select "
        sSQL = sSQL & "meventId, mpropertyId, muserId, meventType, "
        sSQL = sSQL & "meventDate, mtaxyear, mprocessedDate, "
        sSQL = sSQL & "meffDate"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_PropertyEvent"
        sSQL = sSQL & " Where "
        sSQL = sSQL & "(meventId  = " & lEventId & ") AND "
        sSQL = sSQL & "(mpropertyId = " & lPropertyId & ") AND "
        sSQL = sSQL & "(mtaxYear = " & iTaxYear & ")"
        logSQLStatement("test", Now, "getPropertyEventByEventIdPropertyIdAndTaxYear", sSQL)

        If moPersist.execFillArray(sSQL, sData, Integer.MaxValue, , , lErrNo, sErrDescr) Then
            getPropertyEventByEventIdPropertyIdAndTaxYear = True
        End If
    End Function

    ''' <summary>
    ''' Only runs the baseTran constructor; Tran adds no setup of its own here.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Inserts one T_Counter row from the given values. It returns True only when execBoolean
    ''' succeeds. sMask is ByRef but is only read.
    ''' </summary>
    Public Function insertCounter(ByVal lCounterId As Integer, ByVal iSysType As Integer, ByVal lCounter As Integer, ByRef sMask As String, ByVal lBegTaxYear As Integer, ByVal lEndTaxYear As Integer, ByVal sEffStatus As String, ByVal dtBegEffDate As Date, ByVal dtEndEffDate As Date, ByVal sUserId As String, ByVal dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        'Create Insert Clause
        Dim sSQL As String

        ' Insert property data into T_Counter
        sSQL = "Insert " & " Into " & "T_Counter"
        sSQL = sSQL & "(mcounterId, msysType, mcounter, mmask, mbegTaxYear, "
        sSQL = sSQL & "mendTaxYear, meffStatus, mbegEffDate, mendEffDate, muserId, mchangeTimeStamp)"
        sSQL = sSQL & " Values ("
        sSQL = sSQL & lCounterId & ", "
        sSQL = sSQL & iSysType & ", "
        sSQL = sSQL & lCounter & ", "
        ' The string values are quote-doubled, while the numeric values are concatenated bare. The
        ' values list must keep the same order as the column list above.
        sSQL = sSQL & "'" & Replace(sMask, "'", "''") & "', "
        sSQL = sSQL & lBegTaxYear & ", "
        sSQL = sSQL & lEndTaxYear & ", "
        sSQL = sSQL & "'" & Replace(sEffStatus, "'", "''") & "', "
        ' Each date goes through Parser.parseTimeStamp, so all three timestamps use the same SQL
        ' date format as the other methods here.
        sSQL = sSQL & Parser.parseTimeStamp(dtBegEffDate) & ", "
        sSQL = sSQL & Parser.parseTimeStamp(dtEndEffDate) & ", "
        sSQL = sSQL & "'" & Replace(sUserId, "'", "''") & "', "
        sSQL = sSQL & Parser.parseTimeStamp(dtChangeTimeStamp)
        sSQL = sSQL & ")"

        logSQLStatement("test", Now, "insertCounter", sSQL)

        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            insertCounter = True
        End If
    End Function

End Class

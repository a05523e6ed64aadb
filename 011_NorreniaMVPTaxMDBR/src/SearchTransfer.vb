Option Explicit On

Imports Norrenia.MVPTax.MD.CS
Public Class SearchTransfer

    Private msSearchCriteriaType As String
    Private Const msDEEDEDOWNER As String = "D" '*** Search Types.
    Private Const msPARTY As String = "PA"
    Private Const msALL As String = "A"
    Private Const msPROPERTY As String = "PR"

    Private mcolSearchCriteria As Collection
    Private mpropertyId As Integer
    Private mtransferDate As Date
    Private mtransferType As Integer
    Private mrecordedDate As Date
    Private mpropertyNumber As String
    Private mpropertyType As Integer
    Private minstrumentType As Integer
    Private minstrumentDate As Date
    Private minstrumentNumber As String
    Private mmapNumber As String
    Private mlegalDescription As String
    Private mdeededOwner As String
    Private msec As String
    Private mtownship As String
    Private mrange As String
    Private msubdivision As String
    Private mlot As String
    Private msubLot As String
    Private mtransferHistoryId As Integer
    Private mtransferToId As Integer
    Private mlandValue As Integer
    Private mimprovementValue As Integer
    Private mrecordedBook As String
    Private mrecordedBookType As Integer
    Private mrecordedPage As String
    Private mtransStatus As String
    Private Const msDEFAULTORDERBYFIELD As String = "Property Number"
    Private mcolSearchTransferHistory As New Collection
    Private moErrorHandler As ErrorHandler
    Private Const msOBJECTNAME As String = "SearchTransfer"

    Public Property colSearchCriteria() As Collection
        Get
            colSearchCriteria = mcolSearchCriteria
        End Get
        Set(ByVal Value As Collection)
            mcolSearchCriteria = Value
        End Set
    End Property

    Public Property transferHistoryId() As Integer
        Get
            transferHistoryId = mtransferHistoryId
        End Get
        Set(ByVal Value As Integer)
            mtransferHistoryId = Value
        End Set
    End Property

    Public Property transferToId() As Integer
        Get
            transferToId = mtransferToId
        End Get
        Set(ByVal Value As Integer)
            mtransferToId = Value
        End Set
    End Property

    Public Property propertyId() As Integer
        Get
            propertyId = mpropertyId
        End Get
        Set(ByVal Value As Integer)
            mpropertyId = Value
        End Set
    End Property

    Public Property propertyType() As Integer
        Get
            propertyType = mpropertyType
        End Get
        Set(ByVal Value As Integer)
            mpropertyType = Value
        End Set
    End Property

    Public Property transferDate() As Date
        Get
            transferDate = mtransferDate
        End Get
        Set(ByVal Value As Date)
            mtransferDate = Value
        End Set
    End Property

    Public Property transferType() As Integer
        Get
            transferType = mtransferType
        End Get
        Set(ByVal Value As Integer)
            mtransferType = Value
        End Set
    End Property

    Public Property recordedDate() As Date
        Get
            recordedDate = mrecordedDate
        End Get
        Set(ByVal Value As Date)
            mrecordedDate = Value
        End Set
    End Property

    Public Property landValue() As Integer
        Get
            landValue = mlandValue
        End Get
        Set(ByVal Value As Integer)
            mlandValue = Value
        End Set
    End Property

    Public Property improvementValue() As Integer
        Get
            improvementValue = mimprovementValue
        End Get
        Set(ByVal Value As Integer)
            mimprovementValue = Value
        End Set
    End Property

    Public Property recordedBook() As String
        Get
            recordedBook = mrecordedBook
        End Get
        Set(ByVal Value As String)
            mrecordedBook = Value
        End Set
    End Property

    Public Property transStatus() As String
        Get
            transStatus = mtransStatus
        End Get
        Set(ByVal Value As String)
            mtransStatus = Value
        End Set
    End Property

    Public Property recordedBookType() As Integer
        Get
            recordedBookType = mrecordedBookType
        End Get
        Set(ByVal Value As Integer)
            mrecordedBookType = Value
        End Set
    End Property

    Public Property recordedPage() As String
        Get
            recordedPage = mrecordedPage
        End Get
        Set(ByVal Value As String)
            mrecordedPage = Value
        End Set
    End Property

    Public Property propertyNumber() As String
        Get
            propertyNumber = mpropertyNumber
        End Get
        Set(ByVal Value As String)
            mpropertyNumber = Value
        End Set
    End Property

    Public Property mapNumber() As String
        Get
            mapNumber = mmapNumber
        End Get
        Set(ByVal Value As String)
            mmapNumber = Value
        End Set
    End Property

    Public Property deededOwnerName() As String
        Get
            deededOwnerName = mdeededOwner
        End Get
        Set(ByVal Value As String)
            mdeededOwner = Value
        End Set
    End Property

    Public Property instrumentType() As Integer
        Get
            instrumentType = minstrumentType
        End Get
        Set(ByVal Value As Integer)
            minstrumentType = Value
        End Set
    End Property

    Public Property instrumentDate() As Date
        Get
            instrumentDate = minstrumentDate
        End Get
        Set(ByVal Value As Date)
            minstrumentDate = Value
        End Set
    End Property

    Public Property instrumentNumber() As String
        Get
            instrumentNumber = minstrumentNumber
        End Get
        Set(ByVal Value As String)
            minstrumentNumber = Value
        End Set
    End Property

    Public Property sec() As String
        Get
            sec = msec
        End Get
        Set(ByVal Value As String)
            msec = Value
        End Set
    End Property

    Public Property township() As String
        Get
            township = mtownship
        End Get
        Set(ByVal Value As String)
            mtownship = Value
        End Set
    End Property

    Public Property range() As String
        Get
            range = mrange
        End Get
        Set(ByVal Value As String)
            mrange = Value
        End Set
    End Property

    Public Property subdivision() As String
        Get
            subdivision = msubdivision
        End Get
        Set(ByVal Value As String)
            msubdivision = Value
        End Set
    End Property

    Public Property lot() As String
        Get
            lot = mlot
        End Get
        Set(ByVal Value As String)
            mlot = Value
        End Set
    End Property

    Public Property legalDescription() As String
        Get
            legalDescription = mlegalDescription
        End Get
        Set(ByVal Value As String)
            mlegalDescription = Value
        End Set
    End Property

    Public Property subLot() As String
        Get
            subLot = msubLot
        End Get
        Set(ByVal Value As String)
            msubLot = Value
        End Set
    End Property

    '**************************************************************
    'Name:buildResultSet
    '**************************************************************
    Private Function buildResultSet(ByRef sResultSet(,) As String, ByRef iRow As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo buildResultSet_Error

        buildResultSet = gbFALSE

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Transaction Date"
        sResultSet(1, iRow) = 2500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Transaction Status"
        sResultSet(1, iRow) = 3500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = msDEFAULTORDERBYFIELD
        sResultSet(1, iRow) = 3500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        Select Case msSearchCriteriaType
            Case msDEEDEDOWNER, msPROPERTY
                '*** Redim the size of the result set to accomidate one more line.
                ReDim Preserve sResultSet(2, iRow)

                '*** Add the column to the end of the result set.
                sResultSet(0, iRow) = "Deeded Owner"
                sResultSet(1, iRow) = 5000
                sResultSet(2, iRow) = iRow
                '*** Increment the row counter.
                iRow = iRow + 1
            Case msPARTY, msALL

                '*** Redim the size of the result set to accomidate one more line.
                ReDim Preserve sResultSet(2, iRow)

                '*** Add the column to the end of the result set.
                sResultSet(0, iRow) = "Deeded Owner"
                sResultSet(1, iRow) = 5000
                sResultSet(2, iRow) = iRow
                '*** Increment the row counter.
                iRow = iRow + 1

                '*** Redim the size of the result set to accomidate one more line.
                ReDim Preserve sResultSet(2, iRow)

                '*** Add the column to the end of the result set.
                sResultSet(0, iRow) = "Party Name"
                sResultSet(1, iRow) = 5000
                sResultSet(2, iRow) = iRow
                '*** Increment the row counter.
                iRow = iRow + 1

        End Select


        If msSearchCriteriaType = msPARTY Or msSearchCriteriaType = msALL Then

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Street No"
            sResultSet(1, iRow) = 700
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Street Name"
            sResultSet(1, iRow) = 2150
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "City"
            sResultSet(1, iRow) = 1800
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "State"
            sResultSet(1, iRow) = 600
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Zipcode"
            sResultSet(1, iRow) = 950
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Country"
            sResultSet(1, iRow) = 650
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

        End If


        If msSearchCriteriaType = msDEEDEDOWNER Or msSearchCriteriaType = msALL Then

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Loc Street No"
            sResultSet(1, iRow) = 700
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Loc Street Name"
            sResultSet(1, iRow) = 2150
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Loc City"
            sResultSet(1, iRow) = 1800
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Loc State"
            sResultSet(1, iRow) = 600
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

            '*** Redim the size of the result set to accomidate one more line.
            ReDim Preserve sResultSet(2, iRow)

            '*** Add the column to the end of the result set.
            sResultSet(0, iRow) = "Loc Zipcode"
            sResultSet(1, iRow) = 950
            sResultSet(2, iRow) = iRow
            '*** Increment the row counter.
            iRow = iRow + 1

        End If

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Transfer Type"
        sResultSet(1, iRow) = 3200
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Property Description"
        sResultSet(1, iRow) = 3600
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Recording/Ticket Date"
        sResultSet(1, iRow) = 1500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Instrument Type"
        sResultSet(1, iRow) = 3000
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Ticket Number"
        sResultSet(1, iRow) = 1500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Initials"
        sResultSet(1, iRow) = 1500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Liber"
        sResultSet(1, iRow) = 4000
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Folio"
        sResultSet(1, iRow) = 1500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Land Value"
        sResultSet(1, iRow) = 2500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        '*** Redim the size of the result set to accomidate one more line.
        ReDim Preserve sResultSet(2, iRow)

        '*** Add the column to the end of the result set.
        sResultSet(0, iRow) = "Improvement Value"
        sResultSet(1, iRow) = 3500
        sResultSet(2, iRow) = iRow
        '*** Increment the row counter.
        iRow = iRow + 1

        buildResultSet = gbTRUE

        Exit Function

buildResultSet_Error:

        '*** Log the Error in the Error Log. ***
        If Not (basErrorHandling.validateError(moErrorHandler,  _
                                               lErrNo, _
                                               sErrDescr,  _
                                               "buildResultSet", _
                                               msOBJECTNAME) = gbTRUE) Then
            '*** Send the Error to the Immediate window if in debug mode. ***
            debugPrint("Error In buildResultSet of Class SearchTransfer - '" & CStr(lErrNo) & "'. '" & sErrDescr)
        End If

        '*** Exit ***
        Exit Function

    End Function

    '**************************************************************
    'Name: checkForSearchCriteriaType
    '**************************************************************
    Private Sub checkForSearchCriteriaType(ByRef sData(,) As String)
        Dim lStartLevel As Integer
        Dim lEndLevel As Integer
        Dim iIndex As Integer
        Dim bDeededOwner As Boolean
        Dim bParty As Boolean
        Dim bProperty As Boolean

        lStartLevel = LBound(sData, 2)
        lEndLevel = UBound(sData, 2)

        For iIndex = lStartLevel To lEndLevel
            If sData(0, iIndex) = "T_Party" Or sData(0, iIndex) = "T_PartyProperty" Then
                bParty = gbTRUE
            ElseIf sData(0, iIndex) = "T_DeededOwner" Then
                bDeededOwner = gbTRUE
            Else
                bProperty = gbTRUE
            End If
        Next

        '*** Figure out which type of search.  If more than one then choose the ALL type.
        If bParty And (bDeededOwner Or bProperty) Then
            msSearchCriteriaType = msALL
        ElseIf bParty Then
            msSearchCriteriaType = msPARTY
        ElseIf bDeededOwner Then
            msSearchCriteriaType = msDEEDEDOWNER
        ElseIf bProperty Then
            msSearchCriteriaType = msPROPERTY
        Else
            msSearchCriteriaType = msALL
        End If

    End Sub

    '**************************************************************
    'Name:nextSet
    'Description: The nextSet function will use the
    '             database code to return a collection of information
    '             that is made up of multiple search classes.  The next
    '             set of tables is based on transfer history records and needed classes
    '             instead of just a single class.
    '**************************************************************
    Public Function nextSet(ByRef colSearchResults As Collection, _
                            ByVal lResultLimit As Integer, _
                            ByRef bMoreRecords As Boolean, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo nextSet_Error

        nextSet = gbFALSE

        '*** The results array.
        Dim asResultSet(,) As String

        If goTranConnect.tran.nextTransferHistorySet(asResultSet, _
                                                 lResultLimit, _
                                                 bMoreRecords, _
                                                 lErrNo, _
                                                 sErrDescr) = gbFALSE Then Exit Function

        If unPack(asResultSet, lErrNo, sErrDescr) = gbTRUE Then
            colSearchResults = mcolSearchTransferHistory
            nextSet = gbTRUE
            Exit Function
        End If

        Exit Function

nextSet_Error:

        '*** Log the Error in the Error Log. ***
        If Not (basErrorHandling.validateError(moErrorHandler, _
                                               lErrNo, _
                                               sErrDescr, _
                                               "nextSet", _
                                               msOBJECTNAME) = gbTRUE) Then
            '*** Send the Error to the Immediate window if in debug mode. ***
            debugPrint("Error In Method nextSet of SearchTransfer - '" & CStr(lErrNo) & "'. '" & sErrDescr)
        End If

        '*** Exit ***
        Exit Function

    End Function

    '**************************************************************
    'Name:search
    'Description: The search function will take in the given criteria based on
    '             the information in the Criteria collection.  Then will call
    '             the database code to return a collection of information
    '             that is made up of multiple search classes.  This search is used
    '             to produce a generic search for the province of Property Transfer.
    '**************************************************************
    Public Function search(ByVal iTaxYear As Integer, _
                           ByVal dtEffDate As Date, _
                           ByRef sData(,) As String, _
                           ByVal lResultLimit As Integer, _
                           ByRef sDisplayView(,) As String, _
                           ByRef colResultSet As Collection, _
                           ByRef bCaseSensitive As Boolean, _
                           ByRef bMoreRecords As Boolean, _
                           ByVal bCannotUseAdvancedWildCard As Boolean, _
                           Optional ByRef sOrderBy As String = "", _
                           Optional ByVal iOrderByType As Integer = 0, _
                           Optional ByRef lErrNo As Integer = 0, _
                           Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo search_Error
        Dim iRow As Integer
        Dim lTaxYear As Integer
        '*** Reset the searchCriteria Type.
        checkForSearchCriteriaType(sData)


        '*** Build the display view at this point.
        If buildResultSet(sDisplayView, iRow, lErrNo, sErrDescr) = gbFALSE Then Exit Function

        Dim sSearch As String = buildSearchString(iTaxYear, dtEffDate, sData, sOrderBy, bCaseSensitive, bCannotUseAdvancedWildCard, lErrNo, sErrDescr)

        If InStr(1, sSearch, "T_TRANSFERHISTORY.MTRANSFERSTATUS = 'P' AND T_TRANSFERHISTORY.MTRANSFERSTATUS = 'S' AND T_TRANSFERHISTORY.MTRANSFERSTATUS = 'O'", CompareMethod.Text) > 0 Then
            sSearch = Replace(sSearch, "T_TRANSFERHISTORY.MTRANSFERSTATUS = 'P' AND T_TRANSFERHISTORY.MTRANSFERSTATUS = 'S' AND T_TRANSFERHISTORY.MTRANSFERSTATUS = 'O'", " (T_TRANSFERHISTORY.MTRANSFERSTATUS = 'P' or T_TRANSFERHISTORY.MTRANSFERSTATUS = 'S' or T_TRANSFERHISTORY.MTRANSFERSTATUS = 'O') ", 1, -1, CompareMethod.Text)
        End If

        If InStr(1, sSearch, "T_TRANSFERHISTORY.MTRANSFERSTATUS = 'C' AND T_TRANSFERHISTORY.MTRANSFERSTATUS = 'S' AND T_TRANSFERHISTORY.MTRANSFERSTATUS = 'O'", CompareMethod.Text) > 0 Then
            sSearch = Replace(sSearch, "T_TRANSFERHISTORY.MTRANSFERSTATUS = 'C' AND T_TRANSFERHISTORY.MTRANSFERSTATUS = 'S' AND T_TRANSFERHISTORY.MTRANSFERSTATUS = 'O'", " (T_TRANSFERHISTORY.MTRANSFERSTATUS = 'C' or T_TRANSFERHISTORY.MTRANSFERSTATUS = 'S' or T_TRANSFERHISTORY.MTRANSFERSTATUS = 'O') ", 1, -1, CompareMethod.Text)
        End If

        If goCalendar.effTaxYearByTaxYear(iTaxYear, lTaxYear, lErrNo, sErrDescr) = gbFALSE Then Exit Function

        If goTranConnect.setContext(gbFALSE, lErrNo, sErrDescr) = gbFALSE Then Exit Function
        '*** Free the collection before doing a search.
        Call BasBr.freeCollection(mcolSearchTransferHistory)

        If goTranConnect.tran.searchTransferHistory(sSearch, _
                                                lTaxYear, dtEffDate, _
                                                sData, _
                                                lResultLimit, _
                                                bMoreRecords, _
                                                sOrderBy, _
                                                iOrderByType, _
                                                lErrNo, _
                                                sErrDescr) = gbFALSE Then Exit Function

        If unPack(sData, lErrNo, sErrDescr) = gbTRUE Then
            colResultSet = mcolSearchTransferHistory
            search = gbTRUE
            Exit Function
        End If

        Exit Function

search_Error:

        '*** Log the Error in the Error Log. ***
        If Not (basErrorHandling.validateError(moErrorHandler, _
                                           lErrNo, _
                                           sErrDescr, _
                                           "search", _
                                           msOBJECTNAME) = gbTRUE) Then
            '*** Send the Error to the Immediate window if in debug mode. ***
            debugPrint("Error In Method search of SearchTransfer - '" & CStr(lErrNo) & "'. '" & sErrDescr)
        End If

        '*** Exit ***
        Exit Function

    End Function

    '**************************************************************
    'Name:unPack
    'Description: The unPack function will unpack the search
    '             class data so that is can be converted to single
    '             objects so that the search can utilize multiple
    '             tables of information.
    '**************************************************************
    Public Function unPack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo unPack_Error
        Dim iIndex As Integer
        Dim lLBound As Integer
        Dim lUBound As Integer
        Dim obj As SearchTransfer

        unPack = gbFALSE

        lLBound = LBound(sData, 2)
        lUBound = UBound(sData, 2)

        For iIndex = lLBound To lUBound
            '*** Create a new collection that adds an object of the type of the code.
            obj = New SearchTransfer
            With obj
                .transferDate = sData(1, iIndex)
                .transferType = CShort(sData(2, iIndex))
                .recordedDate = sData(3, iIndex)
                .recordedBook = sData(5, iIndex)
                .recordedBookType = CShort(sData(4, iIndex))
                .recordedPage = sData(6, iIndex)
                .landValue = sData(21, iIndex)
                .improvementValue = sData(22, iIndex)
                .instrumentDate = sData(7, iIndex)
                .instrumentType = CShort(sData(8, iIndex))
                .instrumentNumber = sData(9, iIndex)
                .propertyId = sData(0, iIndex)
                .propertyNumber = sData(10, iIndex)

                If .propertyNumber = "0" Then
                    .propertyNumber = sData(25, iIndex)
                End If
                .propertyType = CShort(sData(12, iIndex))
                .mapNumber = sData(11, iIndex)
                .deededOwnerName = sData(13, iIndex)
                .legalDescription = sData(14, iIndex)
                .sec = sData(15, iIndex)
                .township = sData(16, iIndex)
                .range = sData(17, iIndex)
                .subdivision = sData(18, iIndex)
                .lot = sData(19, iIndex)
                .subLot = sData(20, iIndex)
                .transferHistoryId = sData(23, iIndex)
                .transferToId = sData(24, iIndex)
                .transStatus = sData(26, iIndex)
                '*** Add the collection to the current group of col searches.
                mcolSearchTransferHistory.Add(obj)

            End With
        Next

        unPack = gbTRUE

        Exit Function

unPack_Error:

        '*** Log the Error in the Error Log. ***
        If Not (basErrorHandling.validateError(moErrorHandler, _
                                               lErrNo, _
                                               sErrDescr, _
                                               "unPack", _
                                               msOBJECTNAME) = gbTRUE) Then
            '*** Send the Error to the Immediate window if in debug mode. ***
            debugPrint("Error In unPack of Class SearchTransfer - '" & CStr(lErrNo) & "'. '" & sErrDescr)
        End If

        '*** Exit ***
        Exit Function

    End Function

    '**************************************************************
    'Name:buildSearchString
    'Description: The buildSearchString function will build the seach
    '             string based on the information passed in.
    '**************************************************************
    Private Function buildSearchString(ByVal iTaxYear As Integer, _
                                       ByVal dtEffDate As Date, _
                                       ByRef sData(,) As String, _
                                       ByRef sOrderBy As String, _
                                       ByRef bCaseSensitive As Boolean, _
                                       ByVal bCannotUseAdvancedWildCard As Boolean, _
                                       Optional ByRef lErrNo As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As String
        Dim bConnected As Boolean
        Dim sSearch As String = ""
        Dim iIndex As Integer
        Dim sTableName As String
        Dim sField As String
        Dim sOperator As String
        Dim sSearchValue As String
        Dim sCriteriaType As String

        If myStringUBound(sData, 2) >= 0 Then
            sSearch = sSearch & " Where "
        End If

        '*** Build the criteria collection.
        If mcolSearchCriteria Is Nothing Then
            If queryCriteria(iTaxYear, dtEffDate, lErrNo, sErrDescr) = gbFALSE Then Exit Function
        End If

        '*** Parse the data that is in the result set.
        For iIndex = LBound(sData, 2) To UBound(sData, 2)
            '*** Check if the connected flag has been flipped on.
            If bConnected Then
                sSearch = sSearch & " AND "
            End If

            sTableName = sData(0, iIndex)
            sField = sData(1, iIndex)
            sSearchValue = parseQuote(sData(2, iIndex), 1)

            If sField = "mtransferType" And sSearchValue = "0" Then
                If bConnected Then
                    sSearch = Mid(sSearch, 1, (Len(sSearch) - Len(" AND ")))
                End If
            Else
                sOperator = String.Empty
                sCriteriaType = mcolSearchCriteria.Item(sTableName & sField).criteriaType

                '*** Build the conditions, but first parse off the quotes.
                If buildSQLConstruct(sTableName & "." & sField, _
                                     sSearchValue, _
                                     sOperator, _
                                     sCriteriaType, _
                                     bCaseSensitive, _
                                     bCannotUseAdvancedWildCard) = True Then
                    sSearch = sSearch & sOperator
                End If

                '*** The first time through it hits this the bConnected flag is flipped on.
                bConnected = gbTRUE
            End If
        Next

        If sOrderBy = String.Empty Then
            sOrderBy = msDEFAULTORDERBYFIELD
        End If

        If Trim(sSearch) = "Where" Then
            sSearch = ""
        End If

        If bCaseSensitive Then
            buildSearchString = sSearch
        Else
            buildSearchString = sSearch.ToUpper
        End If

    End Function

    '**************************************************************
    'Name:queryCriteria
    'Description: The queryCriteria function will query back the
    '             current information from the database based on
    '             the old searchCriteria class.
    '**************************************************************
    Public Function queryCriteria(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim objCriteria As New SearchCriteria

        '*** Get all of the fields defined for this transfer.
        objCriteria.searchType = 4
        queryCriteria = gbFALSE
        If objCriteria.getAllInfo(iTaxYear, lErrNo, sErrDescr) = gbTRUE Then
            '*** Build the filter for the collection.
            mcolSearchCriteria = objCriteria.colSearchCriteria
            queryCriteria = gbTRUE
        End If
        objCriteria = Nothing

    End Function

End Class

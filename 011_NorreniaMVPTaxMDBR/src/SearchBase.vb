Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS


''' <summary>
''' Template for a search: search calls buildResultSet, buildSearchString, searchForItems and unPack
''' in that order, and a subclass supplies the display columns, the data call and the row-to-object
''' conversion.
''' </summary>
Public MustInherit Class SearchBase
    Protected mcolSearchCriteria As Collection 'collection of Searchcriteria Objects'

    Protected moErrorHandler As ErrorHandler
    ''' <summary>
    ''' Handed to SearchCriteria.searchType so that only this search's criteria rows are loaded; a
    ''' subclass sets it in its constructor, for example 1 in SearchDeededowner.
    ''' </summary>
    Protected miSearctType As Integer = 0
    ''' <summary>
    ''' buildSearchString puts this into the caller's ByRef sOrderBy when the caller passes an empty
    ''' string, so both the caller and searchForItems see it.
    ''' </summary>
    Protected msDEFAULTORDERBYFIELD As String  'FIELD Name
    Protected msOBJECTNAME As String = ""

    ''' <summary>
    ''' search replaces this with a new Collection just before unPack adds one object per result
    ''' row, then returns this same collection as colSearchResults.
    ''' </summary>
    Protected mcolSearchItems As Collection 'collection of search item objects'
    Protected MustOverride Function buildResultSet(ByRef sResultSet(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

    ''' <summary>
    ''' This base version returns False, so a subclass that does not override it makes search stop
    ''' after the where clause is built.
    ''' </summary>
    Protected Overridable Function searchForItems(ByVal sWhereClause As String, _
                                                  ByVal lEffTaxYear As Integer, _
                                                  ByVal dtEffdate As Date, _
                                                  ByRef sData(,) As String, _
                                                  ByVal lResultLimit As Integer, _
                                                  ByRef bMoreRecords As Boolean, _
                                                  Optional ByRef sOrderBy As String = "", _
                                                  Optional ByVal iOrderByType As Integer = 0, _
                                                  Optional ByRef lErrNo As Integer = 0, _
                                                  Optional ByRef sErrDescr As String = "") As Boolean
        Return False
    End Function

    Protected MustOverride Function unPack(ByRef sData(,) As String, _
                                           Optional ByRef lErrNo As Integer = 0, _
                                           Optional ByRef sErrDescr As String = "") As Boolean

    ''' <summary>
    ''' Returns False and leaves mcolSearchCriteria as it was when getAllInfo fails; the error comes
    ''' back through lErrNo and sErrDescr.
    ''' </summary>
    Public Function queryCriteria(ByVal iTaxYear As Integer, _
                                  ByVal dtEffDate As Date, _
                                  Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean

        Dim oSearchCriteria As New SearchCriteria
        oSearchCriteria.searchType = Me.miSearctType

        If oSearchCriteria.getAllInfo(iTaxYear, lErrNo, sErrDescr) Then
            Me.mcolSearchCriteria = oSearchCriteria.colSearchCriteria
            queryCriteria = True
        End If

        oSearchCriteria = Nothing
    End Function

    Public Property colSearchCriteria() As Collection
        Get
            colSearchCriteria = Me.mcolSearchCriteria
        End Get

        Set(ByVal Value As Collection)
            Me.mcolSearchCriteria = Value
        End Set
    End Property

    Protected Function buildSearchString(ByVal iTaxYear As Integer, _
                                         ByVal dtEffDate As Date, _
                                         ByRef sData(,) As String, _
                                         ByRef sOrderBy As String, _
                                         ByRef bCaseSensitive As Boolean, _
                                         ByVal bCannotUseAdvancedWildCard As Boolean, _
                                         Optional ByRef lErrNo As Integer = 0, _
                                         Optional ByRef sErrDescr As String = "") As String

        Dim bFlag As Boolean

        Dim iCount As Integer
        Dim sqlString As String
        Dim sTable As String
        Dim sField As String
        Dim sKey As String
        Dim sValue As String
        Dim sSearchCriteriaType As String
        Dim sSearchString As String = String.Empty

        ' The prefix is added only when myStringUBound reports a second-dimension upper bound of
        ' zero or more, that is, when at least one criterion column is present.
        If myStringUBound(sData, 2) >= 0 Then
            sSearchString = sSearchString & " Where "
        End If

        If mcolSearchCriteria Is Nothing Then
            ' On a failed load the function exits with no string assigned and returns Nothing,
            ' which search's comparison treats as equal to String.Empty, so no query runs.
            If queryCriteria(iTaxYear, dtEffDate, lErrNo, sErrDescr) = False Then
                Exit Function
            End If
        End If

        ' sData holds one column per criterion: table name in row 0, field name in row 1, a key in
        ' row 2 and the entered value in row 3.
        For iCount = LBound(sData, 2) To UBound(sData, 2)
            ' bFlag becomes True only after a construct has been appended, so AND goes only
            ' between accepted constructs and never before the first.
            If bFlag = True Then
                sSearchString = sSearchString & " AND "
            End If

            sTable = sData(0, iCount)
            sField = sData(1, iCount)
            sKey = sData(2, iCount)
            sValue = parseQuote(sData(3, iCount), 1)

            sqlString = vbNullString

            ' The key is table plus field, matching how getAllInfo keyed the collection; a pair
            ' with no criteria row makes the Collection indexer throw, and nothing here catches
            ' it.
            sSearchCriteriaType = mcolSearchCriteria(sTable & sField).criteriaType

            ' Trim around the column keeps stored padding from affecting the match;
            ' buildSQLConstruct builds the comparison from the criteria type and returns False to
            ' skip this criterion.
            If buildSQLConstruct("Trim(" & sTable & "." & sField & ")", sValue, sqlString, sSearchCriteriaType, bCaseSensitive, bCannotUseAdvancedWildCard) Then
                sSearchString = sSearchString & sqlString
                bFlag = True
            End If
        Next iCount

        If sOrderBy = String.Empty Then sOrderBy = msDEFAULTORDERBYFIELD
        If bCaseSensitive Then
            buildSearchString = sSearchString
        Else
            ' Without case sensitivity the whole clause is upper-cased, keywords, names and values
            ' alike, so " Where Trim(Owner.Name) ..." becomes " WHERE TRIM(OWNER.NAME) ...".
            buildSearchString = sSearchString.ToUpper
        End If

    End Function

    ''' <summary>
    ''' Each step reports through lErrNo and sErrDescr, and the first False ends the search with
    ''' False; on success sDisplayView holds the column layout and colSearchResults holds the result
    ''' objects.
    ''' </summary>
    Public Overridable Function search(ByVal iTaxYear As Integer, _
                                       ByVal dtEffDate As Date, _
                                       ByRef sData(,) As String, _
                                       ByVal lResultLimit As Integer, _
                                       ByRef sDisplayView(,) As String, _
                                       ByRef colSearchResults As Collection, _
                                       ByRef bCaseSensitive As Boolean, _
                                       ByRef bMoreRecords As Boolean, _
                                       ByVal bCannotUseAdvancedWildCard As Boolean, _
                                       Optional ByRef sOrderBy As String = "", _
                                       Optional ByVal iOrderByType As Integer = 0, _
                                       Optional ByRef lErrNo As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As Boolean


        Dim lTaxYear As Integer


        search = False

        ' The layout is built before any query, so a subclass that cannot supply it prevents the
        ' database call.
        If Me.buildResultSet(sDisplayView, lErrNo, sErrDescr) = False Then Exit Function

        Dim sWhereClause As String
        sWhereClause = Me.buildSearchString(iTaxYear, dtEffDate, sData, sOrderBy, bCaseSensitive, bCannotUseAdvancedWildCard, lErrNo, sErrDescr)

        If sWhereClause = String.Empty Then Exit Function

        ' searchForItems receives this effective tax year, not iTaxYear.
        If goCalendar.effTaxYearByTaxYear(iTaxYear, lTaxYear, lErrNo, sErrDescr) = False Then Exit Function
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function
        ' The sData array that carried the criteria goes on to searchForItems, and unPack then
        ' reads the result rows from it.
        If Me.searchForItems(sWhereClause, lTaxYear, dtEffDate, sData, lResultLimit, bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr) = False Then Exit Function

        ' A new collection each time keeps items from an earlier search out of these results.
        mcolSearchItems = New Collection

        If Me.unPack(sData, lErrNo, sErrDescr) = False Then Exit Function

        colSearchResults = mcolSearchItems


        search = True

    End Function

End Class

''' <summary>
''' The msearchType codes of T_SearchCriteria: 0 the property search (the type SearchBase starts
''' with, edited through SearchProperty.queryCriteria), 1 deeded owner, 2 party, 3 remittance,
''' 4 transfer.
''' </summary>
Public Enum enuSearctType
    EDITSEARCH = 0
    SEARCH_PARTY = 2
End Enum

Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.PS

Partial Public Class SearchCriteria
    Inherits Base


    ''' <summary>
    ''' Filled by getAllInfo and keyed by criteriaTable followed by criteriaName;
    ''' SearchBase.buildSearchString looks criteria up with the same table-plus-field key.
    ''' </summary>
    Private mcolSearchCriteria As New Collection
    Public theSearchProperty As SearchProperty
    Public theSearchDeededOwner As SearchDeededowner
    Public theSearchParty As SearchParty

    ''' <summary>
    ''' Each InitializeProperty call registers a property name with a default value, and the
    ''' properties below read and write mColProperties by those same names, so a renamed key must be
    ''' changed in both places.
    ''' </summary>
    Public Sub New()
        msOBJECTNAME = "SearchCriteria"

        msEffectiveDating = "Date"
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")

        InitializeProperty("id", 0, "msearchCriteriaId")
        InitializeProperty("searchType", 0, "msearchType")

        InitializeProperty("criteriaTable", "", "mcriteriaTable")
        InitializeProperty("criteriaName", "", "mcriteriaName")
        InitializeProperty("criteriaDescription", "", "mcriteriaDescription")
        InitializeProperty("criteriaType", "", "mcriteriaType")
        InitializeProperty("criteriaLength", 0, "mcriteriaLength")

    End Sub


    ''' <summary>
    ''' Stored under the key "id", not under the property's own name.
    ''' </summary>
    Public Property searchCriteriaId() As Integer
        Get
            searchCriteriaId = mColProperties.item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.item("id") = Value
        End Set

    End Property

    Public Property colSearchCriteria() As Collection
        Get
            colSearchCriteria = Me.mcolSearchCriteria
        End Get

        Set(ByVal Value As Collection)
            Me.mcolSearchCriteria = Value
        End Set
    End Property

    Public Property searchType() As Integer
        Get
            searchType = mColProperties.item("searchType")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.item("searchType") = Value
        End Set
    End Property

    Public Property criteriaTable() As String
        Get
            criteriaTable = mColProperties.item("criteriaTable")
        End Get
        Set(ByVal Value As String)
            mColProperties.item("criteriaTable") = Value
        End Set
    End Property

    Public Property criteriaLength() As Integer
        Get
            criteriaLength = mColProperties.item("criteriaLength")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.item("criteriaLength") = Value
        End Set
    End Property

    Public Property criteriaType() As String
        Get
            criteriaType = mColProperties.item("criteriaType")
        End Get
        Set(ByVal Value As String)
            mColProperties.item("criteriaType") = Value
        End Set
    End Property

    Public Property criteriaDescription() As String
        Get
            criteriaDescription = mColProperties.item("criteriaDescription")
        End Get
        Set(ByVal Value As String)
            mColProperties.item("criteriaDescription") = Value
        End Set
    End Property

    Public Property criteriaName() As String
        Get
            criteriaName = mColProperties.item("criteriaName")
        End Get
        Set(ByVal Value As String)
            mColProperties.item("criteriaName") = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the criteria rows for Me.searchType, in the effective tax year that matches iTaxYear,
    ''' into mcolSearchCriteria as one new SearchCriteria per row; searchType must be set first, as
    ''' SearchBase.queryCriteria does.
    ''' </summary>
    Public Function getAllInfo(ByVal iTaxYear As Integer, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        Dim oData As DataTable
        Dim oRow As DataRow

        getAllInfo = False

        Dim iTaxRollYear As Integer
        Dim oSCrit As SearchCriteria
        Dim sWhereClause(,) As String
        Dim iCount As Integer

        Try

            ' A failed year mapping returns False before any data call is made.
            If goCalendar.effTaxYearByTaxYear(iTaxYear, iTaxRollYear, lErrno, sErrDescr) = False Then Exit Function

            goTranConnect.setContext(False, 0, "")

            If goTranConnect.tran.getAllSearchCriteria(Me.searchType, iTaxRollYear, sWhereClause, oData, lErrno, sErrDescr) Then
                ' The collection is cleared before it is refilled because Collection.Add throws on
                ' a key already present, so a second load would otherwise fail on its first row.
                mcolSearchCriteria.Clear()
                For Each oRow In oData.Rows
                    oSCrit = New SearchCriteria

                    ' Unpack fills oSCrit from the row; a False result here or a duplicate
                    ' table-plus-name key within one load raises an exception, and with no Catch
                    ' it leaves this method and reaches the caller.
                    If Me.Unpack(oSCrit, sWhereClause, oRow, iCount, lErrno, sErrDescr) Then
                        mcolSearchCriteria.Add(oSCrit, oSCrit.criteriaTable & oSCrit.criteriaName)
                    Else
                        Throw New Exception("Problem Unpacking")
                    End If
                Next

            End If


            getAllInfo = True
            oSCrit = Nothing
        Finally

        End Try

    End Function

End Class

Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
''' <summary>
''' Deeded-owner search: gives SearchBase its type code, default order, display columns, data call
''' and row conversion, and turns each result row into a SearchDeededowner whose properties hold
''' that row.
''' </summary>
Public Class SearchDeededowner
    Inherits SearchBase


    Private mdeededOwnerId As Integer

    Private mdeededOwnerName As String
    Private mpropertyNumber As String
    Private mpropertyNum1 As String
    Private mpropertyNum2 As String
    Private mpropertyStatus As String
    Private mpropertyType As Integer
    Private mlegalDescription As String

    Public Sub New()

        ' Created here as well as in search, so nextSet can add rows even on an object where
        ' search has not run.
        mcolSearchItems = New Collection
        ' Code 1 selects the deeded-owner criteria rows in SearchCriteria.getAllInfo.
        miSearctType = 1
        ' Matches the caption of the first display column built in buildResultSet.
        msDEFAULTORDERBYFIELD = "Deeded Owner"
        msOBJECTNAME = "SearchDeededOwner"


    End Sub

    Public Property deededOwnerId() As Integer
        Get
            deededOwnerId = Me.mdeededOwnerId
        End Get

        Set(ByVal Value As Integer)
            Me.mdeededOwnerId = Value
        End Set
    End Property

    Public Property deededOwnerName() As String
        Get
            deededOwnerName = Me.mdeededOwnerName
        End Get

        Set(ByVal Value As String)
            Me.mdeededOwnerName = Value
        End Set
    End Property

    Public Property legalDescription() As String
        Get
            legalDescription = Me.mlegalDescription
        End Get

        Set(ByVal Value As String)
            Me.mlegalDescription = Value
        End Set
    End Property

    Public Property propertyNumber() As String
        Get
            propertyNumber = Me.mpropertyNumber
        End Get

        Set(ByVal Value As String)
            Me.mpropertyNumber = Value
        End Set
    End Property

    Public Property propertyNum1() As String
        Get
            propertyNum1 = Me.mpropertyNum1
        End Get

        Set(ByVal Value As String)
            Me.mpropertyNum1 = Value
        End Set
    End Property

    Public Property propertyNum2() As String
        Get
            propertyNum2 = Me.mpropertyNum2
        End Get

        Set(ByVal Value As String)
            Me.mpropertyNum2 = Value
        End Set
    End Property

    Public Property propertyStatus() As String
        Get
            propertyStatus = Me.mpropertyStatus
        End Get

        Set(ByVal Value As String)
            Me.mpropertyStatus = Value
        End Set
    End Property

    Public Property propertyType() As Integer
        Get
            propertyType = Me.mpropertyType
        End Get

        Set(ByVal Value As Integer)
            Me.mpropertyType = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a 3-by-4 array with one column per display column: row 0 holds the caption, and rows
    ''' 1 and 2 hold numeric strings, with row 2 numbering the columns 1 to 4. Always returns True.
    ''' </summary>
    Protected Overrides Function buildResultSet(ByRef sResultSet(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        buildResultSet = False

        ReDim sResultSet(2, 3)

        sResultSet(0, 0) = "Deeded Owner"
        sResultSet(1, 0) = CStr(8600)
        sResultSet(2, 0) = CStr(1)

        sResultSet(0, 1) = "Property Number"
        sResultSet(1, 1) = CStr(5550)
        sResultSet(2, 1) = CStr(2)

        sResultSet(0, 2) = "Property Status"
        sResultSet(1, 2) = CStr(5550)
        sResultSet(2, 2) = CStr(3)

        sResultSet(0, 3) = "Property Description"
        sResultSet(1, 3) = CStr(3600)
        sResultSet(2, 3) = CStr(4)


        buildResultSet = True

    End Function

    Protected Overrides Function searchForItems(ByVal sWhereClause As String, _
                                                ByVal lEffTaxYear As Integer, _
                                                ByVal dtEffdate As Date, _
                                                ByRef sData(,) As String, _
                                                ByVal lResultLimit As Integer, _
                                                ByRef bMoreRecords As Boolean, _
                                                Optional ByRef sOrderBy As String = "", _
                                                Optional ByVal iOrderByType As Integer = 0, _
                                                Optional ByRef lErrNo As Integer = 0, _
                                                Optional ByRef sErrDescr As String = "") As Boolean

        ' The where clause, effective tax year and order settings pass straight through; the data
        ' call fills sData and bMoreRecords, and a False result leaves this function returning
        ' False.
        If goTranConnect.tran.searchDeededOwner(sWhereClause, lEffTaxYear, dtEffdate, sData, lResultLimit, bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr) Then
            searchForItems = True
        End If

    End Function

    Protected Overrides Function unPack(ByRef sData(,) As String, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean

        Dim iCount As Integer
        Dim oSearchDeededOwner As SearchDeededowner

        Try
            ' Each column of sData is one result row of eight fields: id, owner name, property
            ' number, property type, legal description, propertyNum1, propertyNum2 and status.
            For iCount = LBound(sData, 2) To UBound(sData, 2)
                oSearchDeededOwner = New SearchDeededowner


                With oSearchDeededOwner
                    ' With Option Strict Off the string converts implicitly to Integer; a
                    ' non-numeric or empty value throws, and the Catch sends the exception to
                    ' errHandle, so unPack returns False.
                    .deededOwnerId = sData(0, iCount)
                    .deededOwnerName = sData(1, iCount)
                    .propertyNumber = sData(2, iCount)
                    ' CShort limits the value to -32768 through 32767, so "40000" raises an
                    ' overflow that ends in the same Catch.
                    .propertyType = CShort(sData(3, iCount))
                    .legalDescription = sData(4, iCount)
                    .propertyNum1 = sData(5, iCount)
                    .propertyNum2 = sData(6, iCount)
                    .propertyStatus = sData(7, iCount)

                End With
                ' Items added before a failing row stay in mcolSearchItems.
                mcolSearchItems.Add(oSearchDeededOwner)

            Next iCount
            unPack = True
        Catch e As Exception
            Call errHandle(e)
        Finally
            oSearchDeededOwner = Nothing

        End Try


    End Function

    ''' <summary>
    ''' Asks the data layer through nextDeededOwnerSet for another set of deeded-owner rows, passing
    ''' lResultLimit, and converts them the same way search does.
    ''' </summary>
    Public Function nextSet(ByRef colSearchResults As Collection, _
                            ByVal lResultLimit As Integer, _
                            ByRef bMoreRecords As Boolean, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData(,) As String


        nextSet = False

        ' The data call fills sData and bMoreRecords; on False the error is returned in lErrNo and
        ' sErrDescr.
        If goTranConnect.tran.nextDeededOwnerSet(sData, lResultLimit, bMoreRecords, lErrNo, sErrDescr) = False Then Exit Function

        ' Unlike search, this does not replace mcolSearchItems first, so the new rows are appended
        ' to those already held and colSearchResults receives the whole accumulated collection.
        If Me.unPack(sData, lErrNo, sErrDescr) = False Then Exit Function

        colSearchResults = mcolSearchItems

        nextSet = True

    End Function

End Class

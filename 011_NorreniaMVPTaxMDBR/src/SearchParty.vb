' Holds one party's name and mailing-address fields and also runs party searches, turning the
' two-dimensional string array returned by the transaction layer into a collection of SearchParty
' items. search builds the display layout with buildResultSet, builds SQL with buildSearchString,
' maps the tax year to the year used for calculation tables, sets the transaction context, and
' then calls one of two transaction searches, chosen by whether the SQL mentions MPARTYTYPE.
' unPack appends to the shared mcolSearchItems field. search replaces that collection before
' unpacking, while nextSet does not, so each later page is added to the items already returned.
' searchPartyByPartyId is a separate lookup from a party id to the property numbers of its linked
' properties.
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS
Imports System.Data.OracleClient
Public Class SearchParty
    Inherits SearchBase


    ''' <summary>
    ''' Backing fields for the public properties. unPack fills each one from a row of the search
    ''' data, so each holds the returned text unchanged, except the party id, which is converted to
    ''' Integer.
    ''' </summary>
    Private mpartyId As Integer
    Private mname As String
    Private mfirstName As String
    Private mmiddleInitial As String
    Private mlastName As String
    Private mstreetName As String
    Private mstreetNumber As String
    Private mstreetDirection As String
    Private mstreetSuffix As String
    Private mcity As String
    Private mstate As String
    Private mzipCode As String
    Private mcountry As String
    Private mattentionLine As String
    Private msoundexId As String
    Private maddressLine1 As String
    Private maddressLine2 As String
    Private maddressLine3 As String
    Private maddressLine4 As String
    Private msPanHouseNum As String
    Private mhouseFraction As String
    Private mSpanHouseFraction As String

    Public Property SpanHouseFraction() As String
        Get
            SpanHouseFraction = mSpanHouseFraction
        End Get
        Set(ByVal Value As String)
            mSpanHouseFraction = Value
        End Set
    End Property
    Public Property houseFraction() As String
        Get
            houseFraction = mhouseFraction
        End Get
        Set(ByVal Value As String)
            mhouseFraction = Value
        End Set
    End Property
    Public Property sPanHouseNum() As String
        Get
            sPanHouseNum = msPanHouseNum
        End Get
        Set(ByVal Value As String)
            msPanHouseNum = Value
        End Set
    End Property
    Public Property addressLine1() As String
        Get
            ' VB names are not case-sensitive, so assigning to AddressLine1 sets the return value
            ' of this addressLine1 getter; the same holds for Name in the name getter.
            AddressLine1 = maddressLine1
        End Get
        Set(ByVal Value As String)
            maddressLine1 = Value
        End Set
    End Property
    Public Property addressLine2() As String
        Get
            AddressLine2 = maddressLine2
        End Get
        Set(ByVal Value As String)
            maddressLine2 = Value
        End Set
    End Property
    Public Property addressLine3() As String
        Get
            AddressLine3 = maddressLine3
        End Get
        Set(ByVal Value As String)
            maddressLine3 = Value
        End Set
    End Property
    Public Property addressLine4() As String
        Get
            addressLine4 = maddressLine4
        End Get
        Set(ByVal Value As String)
            maddressLine4 = Value
        End Set
    End Property
    Public Property soundexId() As String
        Get
            soundexId = msoundexId
        End Get
        Set(ByVal Value As String)
            msoundexId = Value
        End Set
    End Property
    Public Property attentionLine() As String
        Get
            attentionLine = mattentionLine
        End Get
        Set(ByVal Value As String)
            mattentionLine = Value
        End Set
    End Property
    Public Property PartyId() As Integer
        Get
            PartyId = mpartyId
        End Get
        Set(ByVal Value As Integer)
            mpartyId = Value
        End Set
    End Property
    ' A.1).b)) declare property, zipCode under property declarations
    Public Property zipCode() As String
        Get
            zipCode = mzipCode
        End Get
        Set(ByVal Value As String)
            mzipCode = Value
        End Set
    End Property
    ' A.1).b)) declare property, country under property declarations
    Public Property country() As String
        Get
            country = mcountry
        End Get
        Set(ByVal Value As String)
            mcountry = Value
        End Set
    End Property
    ' A.1).b)) declare property, state under property declarations
    Public Property state() As String
        Get
            state = mstate
        End Get
        Set(ByVal Value As String)
            mstate = Value
        End Set
    End Property
    ' A.1).b)) declare property, city under property declarations
    Public Property city() As String
        Get
            city = mcity
        End Get
        Set(ByVal Value As String)
            mcity = Value
        End Set
    End Property
    ' A.1).b)) declare property, streetSuffix under property declarations
    Public Property streetSuffix() As String
        Get
            streetSuffix = mstreetSuffix
        End Get
        Set(ByVal Value As String)
            mstreetSuffix = Value
        End Set
    End Property
    ' A.1).b)) declare property, streetDirection under property declarations
    Public Property streetDirection() As String
        Get
            streetDirection = mstreetDirection
        End Get
        Set(ByVal Value As String)
            mstreetDirection = Value
        End Set
    End Property
    ' A.1).b)) declare property, streetNumber under property declarations
    Public Property streetNumber() As String
        Get
            streetNumber = mstreetNumber
        End Get
        Set(ByVal Value As String)
            mstreetNumber = Value
        End Set
    End Property
    ' A.1).b)) declare property, streetName under property declarations
    Public Property streetName() As String
        Get
            streetName = mstreetName
        End Get
        Set(ByVal Value As String)
            mstreetName = Value
        End Set
    End Property
    Public Property name() As String
        Get
            Name = mname
        End Get
        Set(ByVal Value As String)
            mname = Value
        End Set
    End Property
    ' A.1).b)) declare property, firstName under property declarations
    Public Property firstName() As String
        Get
            firstName = mfirstName
        End Get
        Set(ByVal Value As String)
            mfirstName = Value
        End Set
    End Property
    ' A.1).b)) declare property, middleInitial under property declarations
    Public Property middleInitial() As String
        Get
            middleInitial = mmiddleInitial
        End Get
        Set(ByVal Value As String)
            mmiddleInitial = Value
        End Set
    End Property
    ' A.1).b)) declare property, lastName under property declarations
    Public Property lastName() As String
        Get
            lastName = mlastName
        End Get
        Set(ByVal Value As String)
            mlastName = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the base-class state a search needs: an empty result collection, the party search type,
    ''' the default order-by label and the object name used by the base class.
    ''' </summary>
    Sub New()
        MyBase.New()
        mcolSearchItems = New Collection()
        miSearctType = enuSearctType.SEARCH_PARTY
        msDEFAULTORDERBYFIELD = "Party Name"
        msOBJECTNAME = "SearchParty"
    End Sub

#Region "resultSet - 80"
    ''' <summary>
    ''' Fills the caller's array with the display-column layout that search hands back as
    ''' sDisplayView. It always returns True once the array is filled.
    ''' </summary>
    Protected Overrides Function buildResultSet(ByRef sResultSet(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' Define the available fields for the entity
        buildResultSet = False
        ' The bounds (2, 11) give three descriptor rows for twelve columns. Row 0 is the caption.
        ' Row 1 is a number turned into text on assignment, so Name gets "7500". Row 2 is the
        ' 1-based column order. Adding a column means raising the second bound and keeping row 2
        ' sequential.
        ReDim sResultSet(2, 11)
        sResultSet(0, 0) = "Name"
        ' name
        sResultSet(1, 0) = 7500
        sResultSet(2, 0) = 1
        sResultSet(0, 1) = "Street No"
        'strtno
        sResultSet(1, 1) = 700
        sResultSet(2, 1) = 2
        sResultSet(0, 2) = "Street Name"
        ' strtnme
        sResultSet(1, 2) = 2150
        sResultSet(2, 2) = 3
        sResultSet(0, 3) = "City"
        ' city
        sResultSet(1, 3) = 1800
        sResultSet(2, 3) = 4
        sResultSet(0, 4) = "State"
        ' state
        sResultSet(1, 4) = 600
        sResultSet(2, 4) = 5
        sResultSet(0, 5) = "Zipcode"
        ' zipcode
        sResultSet(1, 5) = 950
        sResultSet(2, 5) = 6
        sResultSet(0, 6) = "Country"
        ' country
        sResultSet(1, 6) = 650
        sResultSet(2, 6) = 7
        sResultSet(0, 7) = "Attention Line"
        ' attnln
        sResultSet(1, 7) = 3000
        sResultSet(2, 7) = 8
        sResultSet(0, 8) = "Address Line1"
        ' adline1
        sResultSet(1, 8) = 3000
        sResultSet(2, 8) = 9
        sResultSet(0, 9) = "Address Line2"
        ' adline2
        sResultSet(1, 9) = 3000
        sResultSet(2, 9) = 10
        sResultSet(0, 10) = "Address Line3"
        ' adline3
        sResultSet(1, 10) = 3000
        sResultSet(2, 10) = 11
        sResultSet(0, 11) = "Address Line4"
        ' adline4
        sResultSet(1, 11) = 3000
        sResultSet(2, 11) = 12
        buildResultSet = True
    End Function
#End Region

#Region "search - 18"
    ' Inputs:   iTaxYear, dtEffDate, lResultLimit, sOrderBy
    '           iOrderByType bCaseSensitive, bMoreRecords
    ' Outputs:  sErrDescr, lErrNo, ColSearchResults, sDisplayView
    ' Revisions:
    '           12/05/2002 added   iOrderByType

    Public Overloads Overrides Function search(ByVal iTaxYear As Integer, _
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
        Dim sSQL As String
        Dim iTaxYearCalcTable As Integer
        Const cFunctionName As String = "search"
        ' Every failed step leaves the result False, with lErrNo and sErrDescr as set by the
        ' failing call, and the nested Ifs stop at the first failure.
        search = False
        Try
            If Me.buildResultSet(sDisplayView, lErrNo, sErrDescr) = True Then
                ' An empty SQL string is treated as failure, and no query is run.
                sSQL = buildSearchString(iTaxYear, dtEffDate, sData, sOrderBy, bCaseSensitive, bCannotUseAdvancedWildCard, lErrNo, sErrDescr)
                If sSQL <> String.Empty Then
                    ' iTaxYearCalcTable is filled here and passed to the transaction search in
                    ' place of the requested tax year.
                    If goCalendar.effTaxYearByTaxYear(iTaxYear, iTaxYearCalcTable, lErrNo, sErrDescr) = True Then
                        ' Start a transaction
                        If goTranConnect.setContext(False, lErrNo, sErrDescr) = True Then
                            ' InStr returns 0 when the text is absent, and uppercasing makes the
                            ' test ignore case. For example, SQL containing "mPartyType" becomes
                            ' "MPARTYTYPE", InStr returns a position above 0, and the
                            ' by-party-type search runs instead.
                            If InStr(1, sSQL.ToUpper, "MPARTYTYPE") = 0 Then
                                ' The transaction search fills sData and bMoreRecords through
                                ' ByRef; lResultLimit caps the rows returned, and sOrderBy and
                                ' iOrderByType are passed through unchanged.
                                If goTranConnect.tran.searchParty(sSQL, iTaxYearCalcTable, dtEffDate, sData, lResultLimit, bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr) = True Then
                                    ' A fresh collection is created before unPack, because unPack
                                    ' only appends; without this, a new search would return the
                                    ' previous search's items plus the new ones.
                                    mcolSearchItems = New Collection()
                                    If Me.unPack(sData, lErrNo, sErrDescr) = True Then
                                        ' The caller receives the same collection object that
                                        ' nextSet later appends to.
                                        colSearchResults = mcolSearchItems
                                        search = True
                                    End If
                                End If
                            Else
                                If goTranConnect.tran.searchPartyByPartyType(sSQL, iTaxYearCalcTable, dtEffDate, sData, lResultLimit, bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr) = True Then
                                    mcolSearchItems = New Collection()
                                    If Me.unPack(sData, lErrNo, sErrDescr) = True Then
                                        colSearchResults = mcolSearchItems
                                        search = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Exceptions, including a failed CInt inside unPack, end up here, and search returns
            ' False.
            errHandle(ex)
        Finally
        End Try
    End Function
#End Region

#Region "unPack - 21"
    ' Inputs:   lErrNo, sErrDescr, sData
    ' Outputs:  sErrDescr, lErrNo
    Protected Overrides Function unPack(ByRef sData(,) As String, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean
        ' Each row is indexed by a giFILLSEARCHPARTY member, so the transaction layer's column
        ' order must match those constants.
        Dim i As Integer
        Dim oSearchParty As SearchParty

        ' Each column of sData (dimension 2) is one party. Dimension 1 is indexed by
        ' giFILLSEARCHPARTY, so every listed field must be present in each row.
        For i = LBound(sData, 2) To UBound(sData, 2)
            ' A new instance is made for each row. Its constructor gives it its own empty
            ' collection, which it never uses as a result item.
            oSearchParty = New SearchParty
            With oSearchParty
                .attentionLine = sData(giFILLSEARCHPARTY.giSPYATTENTIONLINE, i)
                .city = sData(giFILLSEARCHPARTY.giSPYCITY, i)
                .firstName = sData(giFILLSEARCHPARTY.giSPYFIRSTNAME, i)
                .lastName = sData(giFILLSEARCHPARTY.giSPYLASTNAME, i)
                .middleInitial = sData(giFILLSEARCHPARTY.giSPYMIDDLEINITIAL, i)
                .name = sData(giFILLSEARCHPARTY.giSPYOWNERNAME, i)
                ' CInt throws on empty or non-numeric text. unPack has no Try, so the exception
                ' goes to the caller's handler, or out of nextSet, which has none.
                .PartyId = CInt(sData(giFILLSEARCHPARTY.giSPYPARTYID, i))
                .soundexId = sData(giFILLSEARCHPARTY.giSPYSOUNDEXID, i)
                .state = sData(giFILLSEARCHPARTY.giSPYSTATE, i)
                .streetDirection = sData(giFILLSEARCHPARTY.giSPYSTREETDIRECTION, i)
                .streetName = sData(giFILLSEARCHPARTY.giSPYSTREETNAME, i)
                .streetNumber = sData(giFILLSEARCHPARTY.giSPYSTREETNUMBER, i)
                .sPanHouseNum = sData(giFILLSEARCHPARTY.giSPYPANHOUSENUM, i)
                .SpanHouseFraction = sData(giFILLSEARCHPARTY.giSPYSPANHOUSEFRACTION, i)
                .houseFraction = sData(giFILLSEARCHPARTY.giSPYHOUSEFRACTION, i)
                .streetSuffix = sData(giFILLSEARCHPARTY.giSPYSTREETSUFFIX, i)
                ' A.1).c)) Map zipcode to sData
                .zipCode = sData(giFILLSEARCHPARTY.giSPYZIPCODE, i)
                ' A.1).d)) Map country to sData
                .country = sData(giFILLSEARCHPARTY.giSPYCOUNTRY, i)
                ' The mail address rows feed addressLine1 through addressLine4, which
                ' buildResultSet shows as Address Line1 to Line4.
                .addressLine1 = sData(giFILLSEARCHPARTY.giSPYMAILADDRESS1, i)
                .addressLine2 = sData(giFILLSEARCHPARTY.giSPYMAILADDRESS2, i)
                .addressLine3 = sData(giFILLSEARCHPARTY.giSPYMAILADDRESS3, i)
                .addressLine4 = sData(giFILLSEARCHPARTY.giSPYMAILADDRESS4, i)
                ' Add the item to the collection of search result items
            End With
            ' Items are appended to Me.mcolSearchItems, not to a new collection, so whoever calls
            ' unPack decides whether the results start fresh.
            Me.mcolSearchItems.Add(oSearchParty)
        Next i
        ' Returns True whenever the loop finishes; a row that fails to convert throws instead of
        ' returning False.
        unPack = True
        oSearchParty = Nothing
    End Function
#End Region

#Region "nextSet - 17"
    ''' <summary>
    ''' Fetches the next page of the current party search. No query or filters are passed, so the
    ''' set being continued is whatever goTranConnect.tran holds.
    ''' </summary>
    Public Function nextSet(ByRef colSearchResults As Collection, _
                            ByVal lResultLimit As Integer, _
                            ByRef bMoreRecords As Boolean, _
                                     Optional ByRef lErrNo As Integer = 0, _
                                     Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String
        Const cFunctionName As String = "nextset"
        nextSet = False
        ' sData and bMoreRecords come back through ByRef. bMoreRecords tells the caller whether
        ' another nextSet call can return more rows.
        If goTranConnect.tran.nextPartySet(sData, lResultLimit, bMoreRecords, lErrNo, sErrDescr) = True Then
            ' Add the search results to the collection
            If Me.unPack(sData, lErrNo, sErrDescr) = True Then
                ' Because mcolSearchItems was not reset, this is the collection from search grown
                ' by the new page. A caller that kept the collection from search sees the same
                ' object.
                colSearchResults = Me.mcolSearchItems
                nextSet = True
            End If
        Else
            ' Leaves the function with nextSet still False; lErrNo and sErrDescr are as set by
            ' nextPartySet.
            Exit Function
        End If
    End Function
#End Region

#Region "searchPartyByPartyId - 76"
    ' Input Parms:
    '               lPartyId
    '               iTaxYear
    ' Output Parms:
    '               sData(,)
    Function searchPartyByPartyId(ByVal lPartyId As Integer, _
                                  ByVal iTaxYear As Integer, _
                                  ByRef sData(,) As String, _
                                  Optional ByRef lErrNo As Integer = 0, _
                                  Optional ByRef sErrDescr As String = "") As Boolean
        ' sSrcData holds the property rows linked to the party; sData returns one property number
        ' per column in row 0.
        Dim sSrcData(,) As String
        Dim dtEffDate As Date
        Dim i As Integer
        Dim oPartyProperty As PartyProperty
        Dim oRealProperty As RealProperty
        Const cFunctionName As String = "searchPartyByPartyId"
        Dim lCurrUserId As Integer = 0
        Dim sCurrUser As String = ""
        '5.1.2) Get the applicable date
        goOSInfo.getCurrentTimeStamp(lCurrUserId, sCurrUser)
        dtEffDate = goOSInfo.dtCurrTimeStamp
        oPartyProperty = New PartyProperty
        oRealProperty = New RealProperty
        Try
            ' No Try branch handles a False result, so the function then returns False with the
            ' error values from getPropertyIdByPartyId.
            If oPartyProperty.getPropertyIdByPartyId(lPartyId, dtEffDate, sSrcData, lErrNo, sErrDescr) = True Then
                ' sSrcData has the matching PropertyIds
                For i = LBound(sSrcData, 2) To UBound(sSrcData, 2)
                    With oRealProperty
                        ' One RealProperty object is reused for every id, and only its propertyId
                        ' is reset each pass.
                        .propertyId = CInt(sSrcData(giFILLPROPERTIES.giPPROPERTYID, i))
                        ' property Number
                        If .getPropertyNumberByPropertyId(iTaxYear, lErrNo, sErrDescr) = True Then
                            ' Preserve may change only the last dimension, so sData grows to i + 1
                            ' columns. If the lookup for i = 1 of three ids fails, column 1 is
                            ' skipped, and the resize at i = 2 leaves sData(0, 1) as Nothing.
                            ReDim Preserve sData(0, i)
                            sData(0, i) = .propertyNumber
                            ' True once any property number is found, even if other lookups fail;
                            ' False if none succeed.
                            searchPartyByPartyId = True
                        End If
                    End With
                Next i
            End If
        Catch ex As Exception
            errHandle(ex)
        Finally
            ' Both helper objects are released in Finally, so this also runs after errHandle.
            oPartyProperty = Nothing
            oRealProperty = Nothing
        End Try
    End Function
#End Region
End Class

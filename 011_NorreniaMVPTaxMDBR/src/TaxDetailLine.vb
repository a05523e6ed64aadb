''' <summary>
''' Holds one tax detail line as named values in the inherited mColProperties collection, which the
''' constructor registers through InitializeProperty, and fetches related rows into DataTables the
''' caller passes in through goTranConnect.tran. Each typed property reads or writes one key of that
''' collection, and most setters raise HasChanged only when the new value differs from the stored
''' one. Most lookup functions follow one pattern: set a context on goTranConnect, run one tran
''' query that fills the ByRef table and error outputs, then report success as a Boolean. PaidStatus
''' is the one value kept in a private field instead of the collection.
''' </summary>
Public Class TaxDetailLine
    Inherits Base

    Public Sub New()

        ' Both are inherited settings; this class uses "Date" for effective dating where
        ' TaxSchedules uses "TaxYear".
        msOBJECTNAME = "TaxDetailLine"
        msEffectiveDating = "Date"

        ' Every numeric key starts at 0, and the third argument pairs each key with a second name,
        ' which only FundCode and FundType below go without.
        InitializeProperty("id", 0, "mtaxDetailLineId")
        InitializeProperty("TaxYear", 0, "mTaxYear")
        InitializeProperty("TaxDetailID", 0, "mtaxDetailId")
        InitializeProperty("TaxDetailID2", 0, "mtaxDetailId2")
        InitializeProperty("PropertyID", 0, "mpropertyId")
        InitializeProperty("TAXSETDETAILSID", 0, "MTAXSETDETAILSID")
        InitializeProperty("TAXBASIS", 0, "MTAXBASIS")
        InitializeProperty("FundFlatTax", 0, "mfundFlatTax")
        InitializeProperty("FundNetTax", 0, "mfundNetTax")
        InitializeProperty("ERNDISCOUNT", 0, "MERNDISCOUNT")
        InitializeProperty("ACCRUEIP", 0, "MACCRUEIP")
        ' The fund's code and type have no column in T_TaxDetailLine: they are kept, not saved.
        InitializeProperty("FundCode", 0)
        InitializeProperty("FundType", "")
        ' PaidStatus starts from this fixed number in its own field, so it never passes through
        ' InitializeProperty or the collection.
        _paidStatus = 15590

    End Sub

    Private _paidStatus As Integer

    ''' <summary>
    ''' The collection key stays "id" under the TaxDetailLineID name, and this setter writes without
    ''' comparing and never sets HasChanged, so assigning an id does not by itself mark the line
    ''' changed.
    ''' </summary>
    Public Property TaxDetailLineID() As Integer
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores only on a real change: if TaxDetailID holds 5, assigning 5 does nothing, while
    ''' assigning 7 sets HasChanged and stores 7. The checked setters below follow the same
    ''' compare-then-store pattern, and none of them ever clears HasChanged.
    ''' </summary>
    Public Property TaxDetailID() As Integer
        Get
            Return mColProperties.Item("TaxDetailID")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TaxDetailID") <> Value Then
                HasChanged = True
                mColProperties.Item("TaxDetailID") = Value
            End If
        End Set
    End Property
    Public Property TaxDetailID2() As Integer
        Get
            Return mColProperties.Item("TaxDetailID2")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TaxDetailID2") <> Value Then
                HasChanged = True
                mColProperties.Item("TaxDetailID2") = Value
            End If
        End Set
    End Property

    Public Property PropertyID() As Integer
        Get
            Return mColProperties.Item("PropertyID")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PropertyID") <> Value Then
                HasChanged = True
                mColProperties.Item("PropertyID") = Value
            End If
        End Set
    End Property

    Public Property FundCode() As Integer
        Get
            Return mColProperties.Item("FundCode")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("FundCode") <> Value Then
                HasChanged = True
                mColProperties.Item("FundCode") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter and the comparison both go through ToString, which works from the start because
    ''' the constructor seeds this key with an empty string rather than 0.
    ''' </summary>
    Public Property FundType() As String
        Get
            Return mColProperties.Item("FundType").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("FundType").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("FundType") = Value
            End If
        End Set
    End Property
    Public Property FundFlatTax() As Decimal
        Get
            Return mColProperties.Item("FundFlatTax")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("FundFlatTax") <> Value Then
                HasChanged = True
                mColProperties.Item("FundFlatTax") = Value
            End If
        End Set
    End Property
    Public Property FundNetTax() As Decimal
        Get
            Return mColProperties.Item("FundNetTax")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("FundNetTax") <> Value Then
                HasChanged = True
                mColProperties.Item("FundNetTax") = Value
            End If
        End Set
    End Property

    Public Property ErnDiscount() As Decimal
        Get
            Return mColProperties.Item("ERNDISCOUNT")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("ERNDISCOUNT") <> Value Then
                HasChanged = True
                mColProperties.Item("ERNDISCOUNT") = Value
            End If
        End Set
    End Property

    Public Property AccrueIP() As Decimal
        Get
            Return mColProperties.Item("ACCRUEIP")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("ACCRUEIP") <> Value Then
                HasChanged = True
                mColProperties.Item("ACCRUEIP") = Value
            End If
        End Set
    End Property

    Public Property TaxYear() As Integer
        Get
            Return mColProperties.Item("TaxYear")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TaxYear") <> Value Then
                HasChanged = True
                mColProperties.Item("TaxYear") = Value
            End If
        End Set
    End Property
    Public Property TaxBasis() As Integer
        Get
            Return mColProperties.Item("TAXBASIS")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TAXBASIS") <> Value Then
                HasChanged = True
                mColProperties.Item("TAXBASIS") = Value
            End If
        End Set
    End Property
    Public Property TaxSetDetailsID() As Integer
        Get
            Return mColProperties.Item("TAXSETDETAILSID")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TAXSETDETAILSID") <> Value Then
                HasChanged = True
                mColProperties.Item("TAXSETDETAILSID") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns True whenever the query call succeeds, even if it fills no rows. When setContext or
    ''' the query returns False, no Return runs and Visual Basic yields the Boolean default False.
    ''' lErrNo and sErrDescr are passed ByRef to both calls, so whatever those calls write reaches
    ''' the caller.
    ''' </summary>
    Public Function GetInfo(ByVal mPropertyId As Int32, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then

            If goTranConnect.tran.getTaxDetailLineByPropertyId(mPropertyId, dtEffDate, dttable, lErrNo, sErrDescr) Then
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Unlike GetInfo, success also needs at least one row, so False covers both a successful query
    ''' with an empty table and a failed call. The reason string goes to the query unchanged.
    ''' </summary>
    Public Function GetBillingAdjustments(ByVal dtTimeFrom As Date, ByVal dtTimeTo As Date, ByVal iEffTaxYear As Integer, ByRef dttable As DataTable, ByVal sTaxDetailReason As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then

            If goTranConnect.tran.getBillingAdjForReport(dtTimeFrom, dtTimeTo, iEffTaxYear, dttable, sTaxDetailReason, lErrNo, sErrDescr) Then
                If dttable.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If

            End If
        End If
    End Function
    ''' <summary>
    ''' The three ids and the date range go to one query. The result is True only when that query
    ''' succeeds and returns at least one row, and every other path falls through to False.
    ''' </summary>
    Public Function GetNominalShorts(ByVal iTSDid1 As Integer, ByVal iTSDid2 As Integer, ByVal iTSDid3 As Integer, ByVal dateFrom As Date, ByVal dateTo As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then

            If goTranConnect.tran.getNominalShorts(iTSDid1, iTSDid2, iTSDid3, dateFrom, dateTo, dtTable, lErrNo, sErrDescr) Then
                If dtTable.Rows.Count > 0 Then
                    Return True
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Follows the same rule as GetNominalShorts: True needs a successful query and a non-empty
    ''' table, and anything else falls through to False.
    ''' </summary>
    Public Function GetTDLId(ByVal mPropertyId As Int32, ByVal mTaxYear As Int32, ByVal mTSDId As Int32, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then

            If goTranConnect.tran.getTDLineId(mPropertyId, mTaxYear, mTSDId, dtEffDate, dttable, lErrNo, sErrDescr) Then
                If dttable.Rows.Count > 0 Then
                    Return True
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Filters only by property and tax year, with no effective date, and uses the same rule that
    ''' an empty table counts as False.
    ''' </summary>
    Public Function GetTDLForPropTaxYear(ByVal mPropertyId As Int32, ByVal mTaxYear As Int32, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then

            If goTranConnect.tran.getTDLForPropTaxYear(mPropertyId, mTaxYear, dttable, lErrNo, sErrDescr) Then
                If dttable.Rows.Count > 0 Then
                    Return True
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Exits early instead of nesting, but the outcome matches GetBillingAdjustments. A failed
    ''' setContext leaves the default False, and so does an empty table. sNSIds goes to the query as
    ''' a single string, unchanged.
    ''' </summary>
    Public Function GetNShortsPayDistListingRpt(ByVal iPropertyID As Int32, ByVal dtDate As Date, ByVal sNSIds As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.tran.getNShortsPayDistLisRpt(iPropertyID, dtDate, sNSIds, dateFrom, dateTo, dtTable, lErrNo, sErrDescr) Then
            If dtTable.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Unlike the other lookups here, no setContext call comes before the query, so
    ''' goTranConnect.tran is used in whatever state it already has. True still needs at least one
    ''' row.
    ''' </summary>
    Public Function GetTDLsForTDId(ByVal mTaxDetailID As Int32, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If goTranConnect.tran.getTDLsForTDId(mTaxDetailID, dtEffDate, dttable, lErrNo, sErrDescr) Then
            If dttable.Rows.Count > 0 Then
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Plain field access with no change check, so setting PaidStatus never marks HasChanged.
    ''' </summary>
    Public Property PaidStatus() As Integer
        Get
            Return Me._paidStatus
        End Get
        Set(ByVal value As Integer)
            Me._paidStatus = value
        End Set
    End Property

End Class

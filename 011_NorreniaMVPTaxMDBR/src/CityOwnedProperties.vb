''' <summary>
''' Holds one city-owned property record as named fields kept in the inherited mColProperties
''' collection, and loads such records through the transaction connection. The constructor registers
''' each field name with a starting value, and every typed property below reads and writes that same
''' key. getInfo maps a tax year to its effective tax year, queries one property and unpacks the
''' result into colCityOwned. getAllCityOwnedByPropertyID only fills a DataTable with the property's
''' history. Both loaders need goTranConnect.setContext to succeed before tran is used, and both
''' report failure by returning False with the error details in their ByRef arguments.
''' </summary>
Public Class CityOwnedProperties
    Inherits Norrenia.MVPTax.MD.BR.Base

    ''' <summary>
    ''' Filled only by getInfo, which replaces it with a new Collection once context and year lookup
    ''' succeed, so earlier contents are gone even if the query then fails.
    ''' </summary>
    Private mcolCityOwnedProperties As Collection

    ''' <summary>
    ''' Each key registered here must match exactly the key a property below uses; the second
    ''' argument is the starting value, 0 for the numeric fields and an empty string for
    ''' Description.
    ''' </summary>
    Sub New()
        msOBJECTNAME = "CityOwnedProperties"
        msEffectiveDating = "TaxYear"
        Call InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Call InitializeProperty("endTaxYear", 0, "mendTaxYear")
        Call InitializeProperty("Id", 0, "mcityOwnedPropertiesId")
        Call InitializeProperty("PropertyId", 0, "mpropertyId")
        Call InitializeProperty("OwnerStatus", 0, "mownerStatus")
        Call InitializeProperty("UseCode", 0, "museCode")
        Call InitializeProperty("OwnershipMode", 0, "mownershipMode")
        Call InitializeProperty("ReportingAgency", 0, "mreporting_agency")
        Call InitializeProperty("ResponsibleAgency", 0, "mresponsible_agency")
        Call InitializeProperty("Description", "", "mdescription")
    End Sub

    Public Property colCityOwned() As Collection
        Get
            colCityOwned = mcolCityOwnedProperties
        End Get
        Set(ByVal Value As Collection)
            mcolCityOwnedProperties = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored under the key "Id", not under the property's own name.
    ''' </summary>
    Public Property CityOwnedPropertiesId() As Integer
        Get
            CityOwnedPropertiesId = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Id") = Value
        End Set
    End Property

    Public Property PropertyId() As Integer
        Get
            PropertyId = mColProperties.Item("PropertyId")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("PropertyId") = Value
        End Set
    End Property

    Public Property OwnerStatus() As Integer
        Get
            OwnerStatus = mColProperties.Item("OwnerStatus")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("OwnerStatus") = Value
        End Set
    End Property

    Public Property UseCode() As Integer
        Get
            UseCode = mColProperties.Item("UseCode")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("UseCode") = Value
        End Set
    End Property

    Public Property OwnershipMode() As Integer
        Get
            OwnershipMode = mColProperties.Item("OwnershipMode")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("OwnershipMode") = Value
        End Set
    End Property

    Public Property ReportingAgency() As Integer
        Get
            ReportingAgency = mColProperties.Item("ReportingAgency")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("ReportingAgency") = Value
        End Set
    End Property

    Public Property ResponsibleAgency() As Integer
        Get
            ResponsibleAgency = mColProperties.Item("ResponsibleAgency")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("ResponsibleAgency") = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mColProperties.Item("Description")
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("Description") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns False as soon as any step fails, with lErrno and sErrDescr filled by the failing
    ''' call; dtTable gets the queried rows either way.
    ''' </summary>
    Public Function getInfo(ByVal lPropertyId As Integer, ByVal iTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim rowindex As Integer
        Dim effTaxYear As Integer
        Dim arr(,) As String
        On Error GoTo ErrorHandler
        Dim tmpCityOwned As CityOwnedProperties
        getInfo = False
        If Not goTranConnect.setContext(False, lErrno, sErrDescr) Then Exit Function
        ' The query below uses the effective tax year mapped from iTaxYear, not iTaxYear itself.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, effTaxYear, lErrno, sErrDescr) Then Exit Function
        mcolCityOwnedProperties = New Collection
        If goTranConnect.tran.getCityOwnedProperty(lPropertyId, effTaxYear, arr, dtTable, lErrno, sErrDescr) Then
            ' rowindex is never assigned, so only row 0 is unpacked: with three rows returned, the
            ' collection ends up holding one object. Zero rows still returns True, with an empty
            ' collection.
            If dtTable.Rows.Count > 0 Then
                tmpCityOwned = New CityOwnedProperties
                If Me.Unpack(tmpCityOwned, arr, dtTable.Rows(rowindex), rowindex, lErrno, sErrDescr) Then
                    ' Keyed by the unpacked object's Id, so callers can fetch it by that key.
                    mcolCityOwnedProperties.Add(tmpCityOwned, tmpCityOwned.Id)
                Else
                    Exit Function
                End If
            End If
        Else
            Exit Function
        End If
        getInfo = True
        Exit Function
' Any runtime error after On Error lands here while getInfo is still False, so the caller sees a
' failure with details set through validateError.
ErrorHandler:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' No tax-year mapping and no unpacking happen here; colCityOwned is left untouched. Returns
    ''' True whenever the history query succeeds, even with zero rows.
    ''' </summary>
    Public Function getAllCityOwnedByPropertyID(ByVal lPropertyID As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim arr(,) As String
        On Error GoTo ErrorHandler
        getAllCityOwnedByPropertyID = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getCityOwnedPropertyHistory(lPropertyID, arr, dtTable, lErrNo, sErrDescr) Then Exit Function
        If dtTable.Rows.Count > 0 Then
        End If
        getAllCityOwnedByPropertyID = True
        Exit Function
' As in getInfo, the result is still False at this point.
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getAllCityOwnedByPropertyID", msOBJECTNAME)
        Exit Function
    End Function

End Class

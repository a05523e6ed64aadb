' PartyProperty links a party to a real property by tax year. Most of its values live in the base
' class's mColProperties collection, under the keys registered in the constructor. Child links go
' in colPartyProperty, keyed by party type. getInfo turns a tax year into a calendar cycle and
' loads the links for the attached property. storeInfo finds or creates a Party in a collection
' the caller supplies and passes the details on to it. The obtain methods and partyFlagExists hand
' their work to theParty. Most methods report failure through a False result, with lErrNo and
' sErrDescr filled by validateError.
Imports Norrenia.MVPTax.MD.CS
Public Class PartyProperty : Inherits Base
    ''' <summary>
    ''' Child links keyed by CStr of their partyType. getInfo fills this collection and clone copies
    ''' it.
    ''' </summary>
    Private mcolPartyProperty As New Collection
    Private mlSaveBegTaxYear As Integer
    Private mtheProperty As RealProperty
    ''' <summary>
    ''' Starts as an empty Party, so the theParty getter and setter have an object to read before
    ''' any party is attached.
    ''' </summary>
    Private mtheParty As New Party
    ''' <summary>
    ''' Kept outside mColProperties, so setting it never raises HasChanged.
    ''' </summary>
    Private miChangeFromTransfer As Integer
    ''' <summary>
    ''' Registers each value under a key with a default: 0 for the numbers and an empty string for
    ''' the two object slots. The accessors below read and write these keys, and dating is by tax
    ''' year.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "PartyProperty"
        msEffectiveDating = "TaxYear"
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("id", 0, "mpartyPropertyId")
        InitializeProperty("partyId", 0, "mpartyId")
        InitializeProperty("propertyId", 0, "mpropertyId")
        InitializeProperty("theParty", "", "")
        InitializeProperty("theProperty", "", "")
        InitializeProperty("partyType", 0, "mpartyType")
        InitializeProperty("mypartyPropertyId", 0, "mypartyPropertyId")
    End Sub
    Public Property ChangeFromTransfer() As Integer
        Get
            Return miChangeFromTransfer
        End Get
        Set(ByVal value As Integer)
            miChangeFromTransfer = value
        End Set
    End Property
    ''' <summary>
    ''' Sets HasChanged only when the new id differs from the stored one, but always writes the
    ''' value.
    ''' </summary>
    Public Property partyId() As Integer
        Get
            Return mColProperties.item("partyId")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties.item("partyId") Then
                MyBase.HasChanged = True
            End If
            mColProperties.item("partyId") = Value
        End Set
    End Property

    ''' <summary>
    ''' A Nothing value is ignored. A real value also copies its propertyId into this link, which
    ''' raises HasChanged only if that id differs.
    ''' </summary>
    Public Property theProperty() As RealProperty
        Get
            Return mColProperties.item("theProperty")
        End Get
        Set(ByVal Value As RealProperty)
            If Not Value Is Nothing Then
                mColProperties.item("theProperty") = Value
                propertyId = Value.propertyId
            End If
        End Set
    End Property
    Public Property propertyId() As Integer
        Get
            Return mColProperties.item("propertyId")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties.item("propertyId") Then
                MyBase.HasChanged = True
            End If
            mColProperties.item("propertyId") = Value
        End Set
    End Property
    ''' <summary>
    ''' The link's own id is stored under the "id" key.
    ''' </summary>
    Public Property partyPropertyId() As Integer
        Get
            Return mColProperties.item("id")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties.item("id") Then
                MyBase.HasChanged = True
            End If
            mColProperties.item("id") = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the mtheParty field, not the "theParty" slot registered in the constructor.
    ''' partyId follows the new party only when the ids differ. For example, with both ids at 5 the
    ''' object is still replaced but nothing is flagged. Nothing is accepted and stored.
    ''' </summary>
    Public Property theParty() As Party
        Get
            Return mtheParty
        End Get
        Set(ByVal Value As Party)
            If Not Value Is Nothing Then
                If mtheParty.partyId <> Value.partyId Then
                    MyBase.HasChanged = True
                    partyId = Value.partyId
                End If
            End If
            mtheParty = Value
        End Set
    End Property
    Public Property partyType() As Integer
        Get
            Return mColProperties.item("partyType")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties.item("partyType") Then
                MyBase.HasChanged = True
            End If
            mColProperties.item("partyType") = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter replaces the whole child collection rather than merging into it.
    ''' </summary>
    Public Property colPartyProperty() As Collection
        Get
            Return mcolPartyProperty
        End Get
        Set(ByVal value As Collection)
            mcolPartyProperty = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a new PartyProperty and copies values and child links into it. Children are cloned
    ''' recursively through this same method. On error the result stays Nothing and validateError
    ''' receives the details.
    ''' </summary>
    Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As PartyProperty
        On Error GoTo ErrorHandler

        Dim opartyProperty As New PartyProperty
        With opartyProperty
            .BegEffDate = Me.BegEffDate
            .BegTaxYear = Me.BegTaxYear
            .ChangeTimeStamp = Me.ChangeTimeStamp

            Dim oApartyProperty As PartyProperty
            For Each oApartyProperty In Me.colPartyProperty
                ' Child links are cloned one by one and added under the same type keys that
                ' getInfo uses.
                .colPartyProperty.Add(oApartyProperty.clone(lErrNo, sErrDescr), CStr(oApartyProperty.partyType))
            Next

            .EndEffDate = Me.EndEffDate
            .EndTaxYear = Me.EndTaxYear
            .partyPropertyId = Me.partyPropertyId
            .partyType = Me.partyType
            ' theParty and theProperty are assigned, not cloned, so the copy shares those objects
            ' with this one. partyId is only set through the theParty setter; propertyId is copied
            ' directly, and theProperty only when one is attached.
            .theParty = Me.theParty
            .propertyId = Me.propertyId
            ' The slot still holds the constructor's empty string when no property is attached.
            ' This check keeps the RealProperty getter from being called in that case.
            If TypeOf mColProperties.item("theProperty") Is RealProperty Then
                .theProperty = Me.theProperty
            End If

            ' Copied after the setters above, so any HasChanged they raised is overwritten with
            ' the source's flag.
            .HasChanged = Me.HasChanged
            .IsDeleted = Me.IsDeleted
            ' A copy is always marked new, whatever the source's state.
            .IsNew = True
        End With
        Return opartyProperty
        Exit Function
ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME) Then
        End If
    End Function
    ''' <summary>
    ''' Needs theProperty attached with a non-zero propertyId. The tax year becomes a calendar
    ''' cycle, the link rows are fetched, and each unpacked row is added to colPartyProperty under
    ''' its type key. Rows that fail to unpack are skipped, and the result is still True. Keys that
    ''' already exist are never replaced.
    ''' </summary>
    Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        getInfo = False
        Dim lCalendarCycle As Integer
        Dim dtClassTable As DataTable

        ' With no property id the method returns False without touching the connection.
        If theProperty.propertyId = 0 Then
            Exit Function
        End If

        ' The connection context must be set before tran is used.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lCalendarCycle, lErrNo, sErrDescr) Then Exit Function
        Dim iLoop As Integer
        Dim sData(,) As String

        If Not goTranConnect.tran.getPartyProperty(theProperty.propertyId, lCalendarCycle, sData, dtClassTable, lErrNo, sErrDescr) Then Exit Function
        Dim oApartyproperty As PartyProperty
        ' Types 680 and 654 may occur more than once, so each row gets a numbered key from a
        ' counter. For example, the first 680 row becomes 10001 and the second 10002; the first
        ' 654 row becomes 20001. The counters restart on each call, so a repeated call produces
        ' the same keys and checkCollection skips those rows.
        Dim iseniorSalesAssistancecode As Integer = 10000
        Dim iregularPartyTypeCode As Integer = 20000
        For iLoop = 0 To dtClassTable.Rows.Count - 1
            oApartyproperty = New PartyProperty
            If Unpack(oApartyproperty, sData, dtClassTable.Rows(iLoop), iLoop, lErrNo, sErrDescr) Then
                ' The child's Party gets its id directly, bypassing the theParty setter.
                oApartyproperty.theParty.partyId = oApartyproperty.partyId
                If oApartyproperty.partyType = 680 Then 'other claimant
                    iseniorSalesAssistancecode = iseniorSalesAssistancecode + 1
                    ' The child's partyType itself is overwritten with the numbered key, so clone
                    ' re-keys it by that number.
                    oApartyproperty.partyType = iseniorSalesAssistancecode
                    If Not checkCollection(Me.colPartyProperty, CStr(iseniorSalesAssistancecode)) Then
                        Me.colPartyProperty.Add(oApartyproperty, CStr(iseniorSalesAssistancecode))
                    End If
                ElseIf oApartyproperty.partyType = 654 Then 'Personal Representative
                    iregularPartyTypeCode = iregularPartyTypeCode + 1
                    oApartyproperty.partyType = iregularPartyTypeCode
                    If Not checkCollection(Me.colPartyProperty, CStr(iregularPartyTypeCode)) Then
                        Me.colPartyProperty.Add(oApartyproperty, CStr(iregularPartyTypeCode))
                    End If
                Else
                    ' All other types keep one link per type; a later row of the same type is
                    ' dropped.
                    If Not checkCollection(Me.colPartyProperty, CStr(oApartyproperty.partyType)) Then
                        Me.colPartyProperty.Add(oApartyproperty, CStr(oApartyproperty.partyType))
                    End If
                End If


            End If
        Next iLoop
        Return True
        Exit Function
ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
        End If
    End Function
    Function removeAllParties() As Boolean
        On Error GoTo ErrorHandler


        Exit Function

ErrorHandler:    'Disposition of Routine Error
        Call RaiseError1(9999, "PartyProperty:removeAllParties Method")
    End Function
    ''' <summary>
    ''' Loads the party as of the end date of the calendar component for the tax year. Unlike the
    ''' other methods it has no error handler, so exceptions reach the caller.
    ''' </summary>
    Private Function getParty(ByRef oPartyProperty As PartyProperty, ByVal lCalendarCycle As Integer, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        getParty = False
        Dim dtOwnershipDate As Date
        If Not goCalendar.getCalendarComponentEndDate(iTaxYear, dtOwnershipDate, lErrNo, sErrDescr) Then Exit Function ' Assume easements were, owned at end of tax year.
        If Not oPartyProperty.theParty.getInfo(dtOwnershipDate, lCalendarCycle, lErrNo, sErrDescr) Then Exit Function
        getParty = True
        Exit Function
    End Function
    ''' <summary>
    ''' Asks the transaction layer for the property ids tied to a party at dtEffDate; the rows come
    ''' back in sData.
    ''' </summary>
    Function getPropertyIdByPartyId(ByVal lPartyId As Integer, ByVal dtEffDate As Date, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        getPropertyIdByPartyId = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getPropertyIdByPartyIdFromPartyProperty(lPartyId, dtEffDate, sData, lErrNo, sErrDescr) Then Exit Function

        Return True
        Exit Function
ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getPropertyIdByPartyId", msOBJECTNAME) Then
        End If
    End Function

    ''' <summary>
    ''' A partyId of 0 creates a fresh Party and sets bNewParty. Any other id loads that party as of
    ''' dtEffDate. Either way the theParty setter runs, so this link's partyId follows the party.
    ''' bNewParty is never reset to False here.
    ''' </summary>
    Private Function attachNewParty(ByVal dtEffDate As Date, ByVal lCalendarCycle As Integer, ByVal iPartyType As Integer, ByVal lPartyId As Integer, Optional ByRef bNewParty As Boolean = False, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        attachNewParty = False
        If lPartyId = 0 Then
            bNewParty = True
            theParty = New Party
            If Not theParty.createNew(lErrNo, sErrDescr) Then Exit Function
        Else
            theParty = New Party
            theParty.partyId = lPartyId
            If Not theParty.getInfo(dtEffDate, lCalendarCycle, lErrNo, sErrDescr) Then Exit Function
        End If
        Return True
        Exit Function
ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "attachNewParty", msOBJECTNAME) Then
        End If
    End Function
    ''' <summary>
    ''' Reuses the Party keyed by CStr(lPartyId) in colParty when one exists. Otherwise it attaches
    ''' one with calendar cycle 1 and adds it to colParty. That key is the id the party holds after
    ''' attachNewParty, which for a new party may differ from the key looked up. The shared
    ''' collection lets repeated calls for one party reach the same object.
    ''' </summary>
    Function storeInfo(ByVal dtEffDate As Date, _
                            ByRef colParty As Collection, _
                            ByVal iPartyType As Integer, _
                            ByVal sName As String, _
                            ByVal sNameSuffix As String, _
                            ByVal sAttnLine As String, _
                            ByVal sStreetNumber As String, _
                            ByVal sStreetDir As String, _
                            ByVal sStreetName As String, _
                            ByVal sStreetSuffix As String, _
                            ByVal sZipCode As String, _
                            ByVal sCity As String, _
                            ByVal sState As String, _
                            ByVal sCountry As String, _
                            ByVal iGovEmployee As Integer, _
                            ByVal iBankruptcy As Integer, _
                            ByVal sSocSecNo As String, _
                            ByVal sPhoneNo As String, _
                            ByVal sOptPhoneNo As String, _
                            ByVal iOptPhoneType As Integer, _
                            ByVal sEmailAddress As String, _
                            ByVal sFirstName As String, _
                            ByVal sMiddleInit As String, _
                            ByVal sLastName As String, _
                            ByVal iBusAddress As Integer, _
                            ByRef sStreetSuffixDirection As String, _
                            ByRef sSecondaryAddress As String, _
                            ByRef lreasonForChangeId As Integer, _
                            ByRef sReasonForChangeDescr As String, _
                                Optional ByVal lPartyId As Integer = 0, _
                                Optional ByRef bPartyChanged As Boolean = False, _
                                Optional ByRef bNewParty As Boolean = False, _
                                Optional ByRef iNSFValue As Integer = 0, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler
        If Not (checkCollection(colParty, CStr(lPartyId))) Then
            If Not (attachNewParty(dtEffDate, 1, iPartyType, lPartyId, bNewParty, lErrNo, sErrDescr)) Then Exit Function
            colParty.Add(theParty, CStr(theParty.partyId))
        Else
            ' Goes through the setter, so this link's partyId is synced to the reused party.
            theParty = colParty(CStr(lPartyId))
        End If

        ' The details and lPartyId are passed to Party.storeInfo, which does the actual store.
        If Not theParty.storeInfo(sName, sNameSuffix, sAttnLine, sStreetNumber, sStreetDir, sStreetName, sStreetSuffix, sZipCode, sCity, sState, sCountry, iGovEmployee, iBankruptcy, sSocSecNo, sPhoneNo, sOptPhoneNo, iOptPhoneType, sEmailAddress, sFirstName, sMiddleInit, sLastName, iBusAddress, sStreetSuffixDirection, sSecondaryAddress, lreasonForChangeId, sReasonForChangeDescr, lPartyId, iNSFValue, lErrNo, sErrDescr, "") Then Exit Function

        ' Reports the Party's own change flag after its storeInfo, not this link's flag.
        bPartyChanged = theParty.HasChanged
        Return True
        Exit Function
ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "storeInfo", msOBJECTNAME) Then
        End If
    End Function

    ''' <summary>
    ''' Passes the request to theParty and returns True only if that call succeeds.
    ''' </summary>
    Function obtainRefundInformation(ByRef sPartyName As String, ByRef sPartyAddress As String, ByRef sPartyAddress2 As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        If Not theParty.obtainRefundInformation(sPartyName, sPartyAddress, sPartyAddress2, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Return True
        Exit Function
ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "obtainRefundInformation", msOBJECTNAME) Then
        End If
    End Function
    ''' <summary>
    ''' Same pattern as obtainRefundInformation, also returning the party id through lPartyId.
    ''' </summary>
    Function obtainCertifyPersonalPropertyInformation(ByRef lPartyId As Integer, ByRef sPartyName As String, ByRef sPartyAddress As String, ByRef sPartyAddress2 As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        If Not theParty.obtainCertifyPersonalPropertyInformation(lPartyId, sPartyName, sPartyAddress, sPartyAddress2, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Return True
        Exit Function
ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "obtainCertifyPersonalPropertyInformation", msOBJECTNAME) Then
        End If
    End Function
    ''' <summary>
    ''' Has no error handler, so exceptions from theParty.flagExists reach the caller. A False from
    ''' it leaves the result False.
    ''' </summary>
    Function partyFlagExists(ByVal iFlagType As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        partyFlagExists = False

        If theParty.flagExists(iFlagType, lErrNo, sErrDescr) Then
            partyFlagExists = True
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Passes the request to theParty and returns True only if that call succeeds.
    ''' </summary>
    Function obtainExtractInformation(ByRef sPartyName As String, ByRef sPartyAddress As String, ByRef sPartyCity As String, ByRef sPartyState As String, ByRef sPartyZipCode As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        If Not theParty.obtainExtractInformation(sPartyName, sPartyAddress, sPartyCity, sPartyState, sPartyZipCode, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Return True
        Exit Function
ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "obtainExtractInformation", msOBJECTNAME) Then
        End If
    End Function
    ''' <summary>
    ''' Reads and writes the "isNew" slot of mColProperties.
    ''' </summary>
    Public Overrides Property IsNew() As Boolean
        Get
            Return mColProperties.item("isNew")
        End Get
        Set(ByVal value As Boolean)
            mColProperties.item("isNew") = value
        End Set
    End Property
    ''' <summary>
    ''' Uses this link's own propertyId rather than theProperty, and fills the caller's table for
    ''' the calendar cycle of iTaxYear. It returns True only when at least one row comes back. Zero
    ''' rows return False without an error being recorded.
    ''' </summary>
    Public Function getPartyPropertyInfo(ByRef dtTable As DataTable, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        getPartyPropertyInfo = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        Dim lCalendarCycle As Integer
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lCalendarCycle, lErrNo, sErrDescr) Then Exit Function

        Dim sData(,) As String
        If Not goTranConnect.tran.getPartyPropertyByPropertyIdIntoTable(propertyId, lCalendarCycle, sData, dtTable, lErrNo, sErrDescr) Then Exit Function

        If dtTable.Rows.Count > 0 Then
            Return True
        End If
        Exit Function

ErrorHandler:    'Disposition of Routine Error
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getPartyPropertyInfo", msOBJECTNAME) Then
        End If
    End Function
End Class

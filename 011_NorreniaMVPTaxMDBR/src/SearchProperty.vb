''' <summary>
''' Runs property searches through the transaction layer and turns the returned string rows into a
''' collection of SearchProperty objects, each holding owner, mailing, site and district values in
''' plain properties. A search first classifies the criteria rows by table name into a search type
''' kept in msSearchCriteriaType. From that type it builds the heading list for the result grid,
''' then builds a WHERE clause from the criteria using a criteria collection that is loaded on first
''' need. The effective tax year and the transaction context are resolved next, the query runs
''' through goTranConnect.tran, and unPack or unPackReal appends one new object per returned row to
''' mcolSearchProperty, which is handed back to the caller. Later pages come from nextSet or
''' nextRealSet, and the real-property fast-find path sends party type, name and tax set id to a
''' separate call instead of using the WHERE clause.
''' </summary>
Public Class SearchProperty
    ''' <summary>
    ''' Default sort that buildSearchString writes into an empty sOrderBy, and also the first
    ''' heading that buildResultSet adds to the grid description.
    ''' </summary>
    Private Const msDEFAULTORDERBYFIELD As String = "Property Number"
    ''' <summary>
    ''' Passed to validateError by each error handler in this class, together with msOBJECTNAME and
    ''' the name of the failing method.
    ''' </summary>
    Private moErrorHandler As MVPTax.MD.CS.ErrorHandler
    Private Const msOBJECTNAME As String = "SearchProperty"

    ''' <summary>
    ''' Search type code set by checkForSearchCriteriaType or checkForSearchCriteriaRealFastSearch.
    ''' buildResultSet and the searchReal branch read it, so a classifier has to run before them on
    ''' each search.
    ''' </summary>
    Private msSearchCriteriaType As String

    ''' <summary>
    ''' Search type codes held in msSearchCriteriaType: deeded owner, party, all (mixed criteria or
    ''' none), and property-only criteria.
    ''' </summary>
    Private Const msDEEDEDOWNER As String = "D"
    Private Const msPARTY As String = "PA"
    Private Const msALL As String = "A"
    Private Const msPROPERTY As String = "PR"

    ''' <summary>
    ''' Only the fast-find classifier sets this type, when party and deeded owner criteria appear
    ''' without property criteria. searchReal and searchRealCom send this type to
    ''' searchRealPropertySP rather than building a clause.
    ''' </summary>
    Private Const msDEEDEDOWNER_TAXSET As String = "DT"

    ''' <summary>
    ''' Column names that buildSearchStringDeededTaxSet recognizes in the criteria rows. A row with
    ''' any other column name makes it return False.
    ''' </summary>
    Private Const msPARTYTYPEFIELD As String = "mpartyType"
    Private Const msNAMEFIELD As String = "mname"
    Private Const msTAXSETIDFIELD As String = "mtaxSetId"

    ''' <summary>
    ''' Criteria definitions loaded on first need by queryCriteria. They are looked up by table name
    ''' joined directly to column name, so "T_Party" and "mname" give the key "T_Partymname".
    ''' </summary>
    Private mcolSearchCriteria As Collection
    ''' <summary>
    ''' Result objects built by the unpack methods. Nothing in this class clears it, so each unpack
    ''' on the same instance appends to the earlier results, and callers receive this same
    ''' collection instance every time.
    ''' </summary>
    Private mcolSearchProperty As New Collection
    ''' <summary>
    ''' One-letter status strings written to Status by the unpack methods. The trimmed, upper-cased
    ''' status column is compared against them.
    ''' </summary>
    Private Const miSTATEDELETEFLAG As String = "D"
    Private Const miSTATEACTIVE As String = "A"
    Private Const miSTATEINACTIVE As String = "I"

    ''' <summary>
    ''' Per-result values filled by the unpack methods. Fields an unpack method does not assign keep
    ''' their defaults: Nothing for strings, 0 for numbers and the minimum Date.
    ''' </summary>
    Private mpropertyId As Integer
    Private mpropertyType As Integer
    Private mpropertyNumber As String
    Private mpropertyNum1 As String
    Private mpropertyNum2 As String
    Private mmapNumber As String
    Private mpoliticalTownship As Integer
    Private mlegalDescription As String
    Private mdeededOwnerName As String
    Private mpartyName As String

    Private mlocStrNo As String
    Private mstatus As String
    Private mlocStrDir As String
    Private mlocStrName As String
    Private mlocStrSuffix As String
    Private mlocCity As String
    Private mlocState As String
    Private mlocZipCode As String

    Private msec As String
    Private mqtrSec As String
    Private mqtrQtrSec As String
    Private mtownship As String
    Private mrange As String
    Private msubdivision As String
    Private mlot As String
    Private mstreetName As String
    Private mstreetNumber As String
    Private mstreetDirection As String
    Private mstreetSuffix As String
    Private mcity As String
    Private mstate As String
    Private mzipCode As String
    Private mcountry As String
    Private mstateCharterNumber As String
    Private mstateEmployerId As String
    Private mfederalEmployerId As String
    Private mfederalIndustryCode As Integer
    Private msocialSecurityNumber As String
    Private mvendorLicenseNumber As String
    Private mincorporationDate As Date
    Private mstartDateOfBusiness As Date
    Private mtypeOfFiler As Integer
    Private mformFiled As Integer
    Private msupplementalFormsFiled As String
    Private mbusinessTypeCode As Integer
    Private mterminationReason As Integer
    Private mtaxsetId As Integer

    Private mAddress1 As String
    Private mAddress2 As String
    Private mAddress3 As String
    Private mAddress4 As String


    Private msiteAddress1 As String
    Private msiteAddress2 As String
    Private msiteAddress3 As String
    Private msiteAddress4 As String
    Private msiteUnit As String
    Private mgroundRent As String
    Private mcensusTract As String
    Private mresidentialReg As String
    Private mleadPaint As String
    Private mmultiFamily As String
    Private mVacantHouse As String
    Private msiteCountry As Integer
    Private mattentionLine As String
    Private mcongressionalDist As String
    Private mcouncilmanicdist As String
    Private mlegislativeDist As String
    Private mhouseFraction As String
    Private mSpanHouseFraction As String
    Private mspanHouseNum As String
    Private msiteStreetNumberSuffix As String
    Private msiteStreetNumberSuffix2 As String
    Private msiteStreetNumber1 As String
    Private mprojectCode As String
    Private mSplBenCode As String

    Public Property SplBenCode() As String
        Get
            SplBenCode = mSplBenCode
        End Get
        Set(ByVal Value As String)
            mSplBenCode = Value
        End Set
    End Property

    Public Property projectCode() As String
        Get
            projectCode = mprojectCode
        End Get
        Set(ByVal Value As String)
            mprojectCode = Value
        End Set
    End Property

    Public Property siteStreetNumber1() As String
        Get
            siteStreetNumber1 = msiteStreetNumber1
        End Get
        Set(ByVal Value As String)
            msiteStreetNumber1 = Value
        End Set
    End Property

    Public Property siteStreetNumberSuffix2() As String
        Get
            siteStreetNumberSuffix2 = msiteStreetNumberSuffix2
        End Get
        Set(ByVal Value As String)
            msiteStreetNumberSuffix2 = Value
        End Set
    End Property

    Public Property siteStreetNumberSuffix() As String
        Get
            siteStreetNumberSuffix = msiteStreetNumberSuffix
        End Get
        Set(ByVal Value As String)
            msiteStreetNumberSuffix = Value
        End Set
    End Property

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
            sPanHouseNum = mspanHouseNum
        End Get
        Set(ByVal Value As String)
            mspanHouseNum = Value
        End Set
    End Property

    Public Property legislativeDist() As String
        Get
            legislativeDist = mlegislativeDist
        End Get
        Set(ByVal Value As String)
            mlegislativeDist = Value
        End Set
    End Property


    Public Property councilmanicdist() As String
        Get
            councilmanicdist = mcouncilmanicdist
        End Get
        Set(ByVal Value As String)
            mcouncilmanicdist = Value
        End Set
    End Property

    Public Property CongressionalDist() As String
        Get
            CongressionalDist = mcongressionalDist
        End Get
        Set(ByVal Value As String)
            mcongressionalDist = Value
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


    Public Property VacantHouse() As String
        Get
            VacantHouse = mVacantHouse
        End Get
        Set(ByVal Value As String)
            mVacantHouse = Value
        End Set
    End Property

    ''' <summary>
    ''' SiteCountry is an Integer, so the unpack methods rely on implicit conversion when they
    ''' assign string column 17 to it; an empty or non-numeric value raises an error there.
    ''' </summary>
    Public Property SiteCountry() As Integer
        Get
            SiteCountry = msiteCountry
        End Get
        Set(ByVal Value As Integer)
            msiteCountry = Value
        End Set
    End Property

    Public Property MultiFamily() As String
        Get
            MultiFamily = mmultiFamily
        End Get
        Set(ByVal Value As String)
            mmultiFamily = Value
        End Set
    End Property

    Public Property LeadPaint() As String
        Get
            LeadPaint = mleadPaint
        End Get
        Set(ByVal Value As String)
            mleadPaint = Value
        End Set
    End Property

    Public Property CensusTract() As String
        Get
            CensusTract = mcensusTract
        End Get
        Set(ByVal Value As String)
            mcensusTract = Value
        End Set
    End Property

    Public Property ResidentialReg() As String
        Get
            ResidentialReg = mresidentialReg
        End Get
        Set(ByVal Value As String)
            mresidentialReg = Value
        End Set
    End Property

    Public Property GroundRent() As String
        Get
            GroundRent = mgroundRent
        End Get
        Set(ByVal Value As String)
            mgroundRent = Value
        End Set
    End Property


    Public Property SiteUnit() As String
        Get
            SiteUnit = msiteUnit
        End Get
        Set(ByVal Value As String)
            msiteUnit = Value
        End Set
    End Property


    Public Property Address4() As String
        Get
            Address4 = mAddress4
        End Get
        Set(ByVal Value As String)
            mAddress4 = Value
        End Set
    End Property

    Public Property Address3() As String
        Get
            Address3 = mAddress3
        End Get
        Set(ByVal Value As String)
            mAddress3 = Value
        End Set
    End Property

    Public Property Address2() As String
        Get
            Address2 = mAddress2
        End Get
        Set(ByVal Value As String)
            mAddress2 = Value
        End Set
    End Property
    Public Property Address1() As String
        Get
            Address1 = mAddress1
        End Get
        Set(ByVal Value As String)
            mAddress1 = Value
        End Set
    End Property

    Public Property SiteAddress4() As String
        Get
            SiteAddress4 = msiteAddress4
        End Get
        Set(ByVal Value As String)
            msiteAddress4 = Value
        End Set
    End Property

    Public Property SiteAddress3() As String
        Get
            SiteAddress3 = msiteAddress3
        End Get
        Set(ByVal Value As String)
            msiteAddress3 = Value
        End Set
    End Property
    Public Property SiteAddress2() As String
        Get
            SiteAddress2 = msiteAddress2
        End Get
        Set(ByVal Value As String)
            msiteAddress2 = Value
        End Set
    End Property

    Public Property SiteAddress1() As String
        Get
            SiteAddress1 = msiteAddress1
        End Get
        Set(ByVal Value As String)
            msiteAddress1 = Value
        End Set
    End Property

    Public Property Status() As String
        Get
            Status = mstatus
        End Get
        Set(ByVal Value As String)
            mstatus = Value
        End Set
    End Property

    Public Property partyName() As String
        Get
            partyName = mpartyName
        End Get
        Set(ByVal Value As String)
            mpartyName = Value
        End Set
    End Property

    Public Property zipCode() As String
        Get
            zipCode = mzipCode
        End Get
        Set(ByVal Value As String)
            mzipCode = Value
        End Set
    End Property

    Public Property state() As String
        Get
            state = mstate
        End Get
        Set(ByVal Value As String)
            mstate = Value
        End Set
    End Property

    Public Property city() As String
        Get
            city = mcity
        End Get
        Set(ByVal Value As String)
            mcity = Value
        End Set
    End Property

    Public Property country() As String
        Get
            country = mcountry
        End Get
        Set(ByVal Value As String)
            mcountry = Value
        End Set
    End Property

    Public Property streetSuffix() As String
        Get
            streetSuffix = mstreetSuffix
        End Get
        Set(ByVal Value As String)
            mstreetSuffix = Value
        End Set
    End Property

    Public Property streetDirection() As String
        Get
            streetDirection = mstreetDirection
        End Get
        Set(ByVal Value As String)
            mstreetDirection = Value
        End Set
    End Property

    Public Property streetNumber() As String
        Get
            streetNumber = mstreetNumber
        End Get
        Set(ByVal Value As String)
            mstreetNumber = Value
        End Set
    End Property

    Public Property streetName() As String
        Get
            streetName = mstreetName
        End Get
        Set(ByVal Value As String)
            mstreetName = Value
        End Set
    End Property
    Public Property deededOwnerName() As String
        Get
            deededOwnerName = mdeededOwnerName
        End Get
        Set(ByVal Value As String)
            mdeededOwnerName = Value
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
    Public Property politicalTownship() As Integer
        Get
            politicalTownship = mpoliticalTownship
        End Get
        Set(ByVal Value As Integer)
            mpoliticalTownship = Value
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
    Public Property propertyNumber() As String
        Get
            propertyNumber = mpropertyNumber
        End Get
        Set(ByVal Value As String)
            mpropertyNumber = Value
        End Set
    End Property

    Public Property propertyNum1() As String
        Get
            propertyNum1 = mpropertyNum1
        End Get
        Set(ByVal Value As String)
            mpropertyNum1 = Value
        End Set
    End Property

    Public Property propertyNum2() As String
        Get
            propertyNum2 = mpropertyNum2
        End Get
        Set(ByVal Value As String)
            mpropertyNum2 = Value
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
    Public Property propertyId() As Integer
        Get
            propertyId = mpropertyId
        End Get
        Set(ByVal Value As Integer)
            mpropertyId = Value
        End Set
    End Property
    Public Property locStrNo() As String
        Get
            locStrNo = mlocStrNo
        End Get
        Set(ByVal Value As String)
            mlocStrNo = Value
        End Set
    End Property
    Public Property locStrDir() As String
        Get
            locStrDir = mlocStrDir
        End Get
        Set(ByVal Value As String)
            mlocStrDir = Value
        End Set
    End Property
    Public Property locStrName() As String
        Get
            locStrName = mlocStrName
        End Get
        Set(ByVal Value As String)
            mlocStrName = Value
        End Set
    End Property
    Public Property locStrSuffix() As String
        Get
            locStrSuffix = mlocStrSuffix
        End Get
        Set(ByVal Value As String)
            mlocStrSuffix = Value
        End Set
    End Property
    Public Property locCity() As String
        Get
            locCity = mlocCity
        End Get
        Set(ByVal Value As String)
            mlocCity = Value
        End Set
    End Property
    Public Property locState() As String
        Get
            locState = mlocState
        End Get
        Set(ByVal Value As String)
            mlocState = Value
        End Set
    End Property
    Public Property locZipCode() As String
        Get
            locZipCode = mlocZipCode
        End Get
        Set(ByVal Value As String)
            mlocZipCode = Value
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

    Public Property range() As String
        Get
            range = mrange
        End Get
        Set(ByVal Value As String)
            mrange = Value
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
    Public Property qtrSec() As String
        Get
            qtrSec = mqtrSec
        End Get
        Set(ByVal Value As String)
            mqtrSec = Value
        End Set
    End Property
    Public Property qtrQtrSec() As String
        Get
            qtrQtrSec = mqtrQtrSec
        End Get
        Set(ByVal Value As String)
            mqtrQtrSec = Value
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

    Public Property township() As String
        Get
            township = mtownship
        End Get
        Set(ByVal Value As String)
            mtownship = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a collection here lets buildSearchString and buildSearchStringDeededTaxSet skip
    ''' the queryCriteria load, because they only load when this is Nothing.
    ''' </summary>
    Public Property colSearchCriteria() As Collection
        Get
            colSearchCriteria = mcolSearchCriteria
        End Get
        Set(ByVal Value As Collection)
            mcolSearchCriteria = Value
        End Set
    End Property

    Public Property taxsetId() As Integer
        Get
            taxsetId = mtaxsetId
        End Get
        Set(ByVal Value As Integer)
            mtaxsetId = Value
        End Set
    End Property

    Public Property terminationReason() As Integer
        Get
            terminationReason = mterminationReason
        End Get
        Set(ByVal Value As Integer)
            mterminationReason = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an Integer but exposed as a String. The setter converts with CShort, so an empty
    ''' or non-numeric value, or one outside -32768 to 32767, raises an error. The getter returns
    ''' the number as text, so setting "012" reads back "12".
    ''' </summary>
    Public Property businessTypeCode() As String
        Get
            businessTypeCode = mbusinessTypeCode
        End Get
        Set(ByVal Value As String)
            mbusinessTypeCode = CShort(Value)
        End Set
    End Property

    Public Property supplementalFormsFiled() As String
        Get
            supplementalFormsFiled = msupplementalFormsFiled
        End Get
        Set(ByVal Value As String)
            msupplementalFormsFiled = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same String-over-Integer conversion as businessTypeCode: only text that CShort can
    ''' parse is accepted.
    ''' </summary>
    Public Property formFiled() As String
        Get
            formFiled = mformFiled
        End Get
        Set(ByVal Value As String)
            mformFiled = CShort(Value)
        End Set
    End Property


    ''' <summary>
    ''' Also goes through CShort, so the value must parse as a Short.
    ''' </summary>
    Public Property typeOfFiler() As String
        Get
            typeOfFiler = mtypeOfFiler
        End Get
        Set(ByVal Value As String)
            mtypeOfFiler = CShort(Value)
        End Set
    End Property

    Public Property startDateOfBusiness() As Date
        Get
            startDateOfBusiness = mstartDateOfBusiness
        End Get
        Set(ByVal Value As Date)
            mstartDateOfBusiness = Value
        End Set
    End Property
    Public Property incorporationDate() As Date
        Get
            incorporationDate = mincorporationDate
        End Get
        Set(ByVal Value As Date)
            mincorporationDate = Value
        End Set
    End Property
    Public Property vendorLicenseNumber() As String
        Get
            vendorLicenseNumber = mvendorLicenseNumber
        End Get
        Set(ByVal Value As String)
            mvendorLicenseNumber = Value
        End Set
    End Property
    Public Property socialSecurityNumber() As String
        Get
            socialSecurityNumber = msocialSecurityNumber
        End Get
        Set(ByVal Value As String)
            msocialSecurityNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Also goes through CShort, so a code above 32767 raises an error even though the backing
    ''' field is an Integer.
    ''' </summary>
    Public Property federalIndustryCode() As String
        Get
            federalIndustryCode = mfederalIndustryCode
        End Get
        Set(ByVal Value As String)
            mfederalIndustryCode = CShort(Value)
        End Set
    End Property

    Public Property federalEmployerId() As String
        Get
            federalEmployerId = mfederalEmployerId
        End Get
        Set(ByVal Value As String)
            mfederalEmployerId = Value
        End Set
    End Property
    Public Property stateEmployerId() As String
        Get
            stateEmployerId = mstateEmployerId
        End Get
        Set(ByVal Value As String)
            mstateEmployerId = Value
        End Set
    End Property
    Public Property stateCharterNumber() As String
        Get
            stateCharterNumber = mstateCharterNumber
        End Get
        Set(ByVal Value As String)
            mstateCharterNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Appends one entry per display heading to a 3 by n array, where n is the number of headings.
    ''' Index 0 holds the heading text, index 1 a number tied to that heading, and index 2 the
    ''' entry's own position. Only the last dimension of a preserved array can be resized, so each
    ''' entry grows dimension 2 by one, and iRow ends one past the last entry so that
    ''' buildResultSetRealInfo can continue from it. Starting from iRow 0, a deeded owner search
    ''' ends at 6, a property search at 23, and party, all and tax set searches at 27.
    ''' </summary>
    Private Function buildResultSet(ByRef sResultSet(,) As String, ByRef iRow As Integer, _
      Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        ' ReDim Preserve keeps the earlier entries. The numbers are stored into a String array, so
        ' they are held as text such as "4550".
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = msDEFAULTORDERBYFIELD
        sResultSet(1, iRow) = 4550
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1

        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Status"
        sResultSet(1, iRow) = 3000
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1

        ' Deeded owner and property searches get only the owner heading. Party, all and tax set
        ' searches also get Party Name after it.
        Select Case msSearchCriteriaType
            Case msDEEDEDOWNER, msPROPERTY
                ReDim Preserve sResultSet(2, iRow)
                sResultSet(0, iRow) = "Deeded Owner"
                sResultSet(1, iRow) = 3600
                sResultSet(2, iRow) = iRow
                iRow = iRow + 1
            Case msPARTY, msALL, msDEEDEDOWNER_TAXSET
                ReDim Preserve sResultSet(2, iRow)
                sResultSet(0, iRow) = "Deeded Owner"
                sResultSet(1, iRow) = 3600
                sResultSet(2, iRow) = iRow
                iRow = iRow + 1
                ReDim Preserve sResultSet(2, iRow)
                sResultSet(0, iRow) = "Party Name"
                sResultSet(1, iRow) = 3500
                sResultSet(2, iRow) = iRow
                iRow = iRow + 1

        End Select
        ' Mailing address headings and Property Description are added for every type except the
        ' deeded owner search.
        If msSearchCriteriaType = msPARTY Or _
           msSearchCriteriaType = msALL Or _
           msSearchCriteriaType = msPROPERTY Or _
           msSearchCriteriaType = msDEEDEDOWNER_TAXSET Then
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Street No"
            sResultSet(1, iRow) = 700
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Street Name"
            sResultSet(1, iRow) = 2150
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "City"
            sResultSet(1, iRow) = 1800
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "State"
            sResultSet(1, iRow) = 600
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Zipcode"
            sResultSet(1, iRow) = 950
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Country"
            sResultSet(1, iRow) = 650
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1

            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Attention Line"
            sResultSet(1, iRow) = 850
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Address 1"
            sResultSet(1, iRow) = 850
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Address 2"
            sResultSet(1, iRow) = 850
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Address 3"
            sResultSet(1, iRow) = 850
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Address 4"
            sResultSet(1, iRow) = 850
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1




            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Property Description"
            sResultSet(1, iRow) = 3600
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1



        End If

        ' Site street headings are left out only for the property search.
        If msSearchCriteriaType = msDEEDEDOWNER Or _
           msSearchCriteriaType = msPARTY Or _
           msSearchCriteriaType = msALL Or _
           msSearchCriteriaType = msDEEDEDOWNER_TAXSET Then
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site Street No"
            sResultSet(1, iRow) = 1250
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site Street Name"
            sResultSet(1, iRow) = 1600
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site Unit"
            sResultSet(1, iRow) = 1250
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
        End If
        ' Site city, state, zip and country headings are added for every type except deeded owner.
        If msSearchCriteriaType = msPARTY Or _
           msSearchCriteriaType = msALL Or _
           msSearchCriteriaType = msPROPERTY Or _
           msSearchCriteriaType = msDEEDEDOWNER_TAXSET Then
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site City"
            sResultSet(1, iRow) = 1250
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site State"
            sResultSet(1, iRow) = 1050
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site Zipcode"
            sResultSet(1, iRow) = 1000
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site Country"
            sResultSet(1, iRow) = 850
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1


        End If
        ' The four Site FF address headings are added for the same types as the block above.
        If msSearchCriteriaType = msPARTY Or _
                  msSearchCriteriaType = msALL Or _
                  msSearchCriteriaType = msPARTY Or _
                  msSearchCriteriaType = msPROPERTY Or _
                  msSearchCriteriaType = msDEEDEDOWNER_TAXSET Then
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site FF Address 1"
            sResultSet(1, iRow) = 1250
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site FF Address 2"
            sResultSet(1, iRow) = 1250
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site FF Address 3"
            sResultSet(1, iRow) = 1250
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1
            ReDim Preserve sResultSet(2, iRow)
            sResultSet(0, iRow) = "Site FF Address 4"
            sResultSet(1, iRow) = 1250
            sResultSet(2, iRow) = iRow
            iRow = iRow + 1

        End If
        ' On success iRow is one past the last heading. The error path reports through
        ' validateError and returns False.
        Return True

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "buildResultSet", msOBJECTNAME)
        Return False
    End Function

    ''' <summary>
    ''' Appends twelve real-property headings after those from buildResultSet, starting at the iRow
    ''' it left, so it has to be called second. For a party search the grid grows from 27 to 39
    ''' entries. It does not branch on search type and returns True once all twelve are added.
    ''' </summary>
    Private Function buildResultSetRealInfo(ByRef sResultSet(,) As String, ByRef iRow As Integer, _
     Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean


        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Sub Division"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Ground Rent"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Census Tract"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Residential Reg."
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Vacant House"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Lead Paint"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Multi-Family Dwelling"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1

        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Congressional Dist"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Councilmanaic Dist"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Legeslative Dist"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1
        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Project Code"
        sResultSet(1, iRow) = 750
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1

        ReDim Preserve sResultSet(2, iRow)
        sResultSet(0, iRow) = "Special Benefit"
        sResultSet(1, iRow) = 1000
        sResultSet(2, iRow) = iRow
        iRow = iRow + 1

        Return True

    End Function
    ''' <summary>
    ''' Classifies the criteria by the table name in column 0 of each row. T_Party and
    ''' T_PartyProperty count as party, T_DeededOwner as deeded owner, and any other table as
    ''' property. Party together with either of the others gives all; otherwise the first kind found
    ''' in the order party, deeded owner, property wins. For example, rows on T_DeededOwner and
    ''' T_Property give deeded owner, because all needs a party row.
    ''' </summary>
    Private Sub checkForSearchCriteriaType(ByRef sData(,) As String)
        Dim iIndex As Integer
        Dim bDeededOwner As Boolean
        Dim bParty As Boolean
        Dim bProperty As Boolean

        For iIndex = LBound(sData, 2) To UBound(sData, 2)
            If sData(0, iIndex) = "T_Party" Or sData(0, iIndex) = "T_PartyProperty" Then
                bParty = True
            ElseIf sData(0, iIndex) = "T_DeededOwner" Then
                bDeededOwner = True
            Else
                bProperty = True
            End If
        Next iIndex

        ' An empty row dimension sets no flag and falls through to all.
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
    ''' <summary>
    ''' Classifies like checkForSearchCriteriaType, except that T_TaxDetail rows set their own flag
    ''' instead of counting as property. Party and deeded owner rows with no property row select the
    ''' tax set type and return True, with or without tax detail rows. Every other mix returns
    ''' False. For example, T_Party with T_TaxDetail gives party here, where the plain classifier
    ''' gives all, and T_TaxDetail alone gives all rather than property.
    ''' </summary>
    Public Function checkForSearchCriteriaRealFastSearch(ByRef sData(,) As String) As Boolean
        Dim iIndex As Integer
        Dim bDeededOwner As Boolean
        Dim bParty As Boolean
        Dim bProperty As Boolean
        Dim bTaxSet As Boolean

        checkForSearchCriteriaRealFastSearch = False
        For iIndex = LBound(sData, 2) To UBound(sData, 2)
            If sData(0, iIndex) = "T_Party" Or sData(0, iIndex) = "T_PartyProperty" Then
                bParty = True
            ElseIf sData(0, iIndex) = "T_DeededOwner" Then
                bDeededOwner = True
            ElseIf sData(0, iIndex) = "T_TaxDetail" Then
                bTaxSet = True
            Else
                bProperty = True
            End If
        Next iIndex

        ' For example, rows on T_Party, T_DeededOwner and T_TaxDetail set the party, deeded owner
        ' and tax set flags and no property flag, so this branch picks the tax set type.
        If bParty And bDeededOwner And Not bProperty Then
            msSearchCriteriaType = msDEEDEDOWNER_TAXSET
            checkForSearchCriteriaRealFastSearch = True
        ElseIf (bParty) And (bDeededOwner) And (bTaxSet) And Not bProperty Then
            msSearchCriteriaType = msDEEDEDOWNER_TAXSET
            checkForSearchCriteriaRealFastSearch = True

        ElseIf bParty And (bDeededOwner Or bProperty) Then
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

    End Function
    ''' <summary>
    ''' Loads the criteria definitions for the tax year through a SearchCriteria set to the
    ''' edit-search type, and keeps the resulting collection in mcolSearchCriteria. On failure it
    ''' returns False and leaves the field as it was, so the next build tries the load again.
    ''' </summary>
    Public Function queryCriteria(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
               Optional ByRef lErrNo As Integer = 0, _
               Optional ByRef sErrDescr As String = "") As Boolean

        Dim oSearchCriteria As New SearchCriteria

        With oSearchCriteria
            .searchType = enuSearctType.EDITSEARCH
            If .getAllInfo(iTaxYear, lErrNo, sErrDescr) Then
                mcolSearchCriteria = .colSearchCriteria
                queryCriteria = True
            End If
        End With
        oSearchCriteria = Nothing
    End Function
    ''' <summary>
    ''' Replaces only the first occurrence of sOld in sSource, in place, so "a_b_c" with "_" and "-"
    ''' becomes "a-b_c". If sOld is absent, sSource is unchanged. If sOld is empty, InStr returns
    ''' the start position 1, so sNew is put in front of sSource.
    ''' </summary>
    Private Sub replaceInString(ByRef sSource As String, ByRef sOld As String, ByRef sNew As String)
        Dim lPos As Integer

        lPos = InStr(1, sSource, sOld)
        If lPos > 0 Then
            sSource = Mid(sSource, 1, lPos - 1) & sNew & Mid(sSource, lPos + Len(sOld))
        End If
    End Sub
    ''' <summary>
    ''' Runs a general property search, and the order of steps matters. Classification sets the type
    ''' that buildResultSet needs, buildSearchString loads criteria and may default sOrderBy, and
    ''' the effective tax year and context are resolved before the tran call. unPack then reads the
    ''' same sData array as result rows with at least 51 fields. Any failed step returns False, with
    ''' lErrNo and sErrDescr passed through to the failing call; success returns True and sets
    ''' colResultSet.
    ''' </summary>
    Public Function search(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef sData(,) As String, _
                            ByVal lResultLimit As Integer, ByRef sDisplayView(,) As String, ByRef colResultSet As Collection, _
                            ByRef bCaseSensitive As Boolean, ByRef bMoreRecords As Boolean, _
                            ByVal bCannotUseAdvancedWildCard As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, _
                              Optional ByRef lErrNo As Integer = 0, _
                              Optional ByRef sErrDescr As String = "") As Boolean

        Dim lRow As Integer
        Dim sSearchString As String
        Dim lEffTaxYear As Integer

        On Error GoTo ErrorHandler

        checkForSearchCriteriaType(sData)

        ' The display headings start at lRow 0, so sDisplayView is rebuilt from its first entry on
        ' each call.
        If Not buildResultSet(sDisplayView, lRow, lErrNo, sErrDescr) Then Exit Function

        sSearchString = buildSearchString(iTaxYear, dtEffDate, sData, sOrderBy, _
                                            bCaseSensitive, bCannotUseAdvancedWildCard, lErrNo, sErrDescr)

        ' The clause comes back empty when the criteria array has no rows or the criteria load
        ' failed. Either way the tran layer is not called and the result is False.
        If sSearchString = String.Empty Then Exit Function

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function


        ' The tran call receives the effective tax year rather than iTaxYear, and sOrderBy, which
        ' is "Property Number" if the caller left it empty.
        If goTranConnect.tran.searchProperty(sSearchString, lEffTaxYear, dtEffDate, sData, lResultLimit, _
                                            bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr) Then
            If unPack(sData, lErrNo, sErrDescr) Then
                ' colResultSet becomes the instance collection itself, so objects appended later
                ' by nextSet also appear in the caller's collection.
                colResultSet = mcolSearchProperty
                Return True
            End If
        End If

        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "search", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Real-property version of search: it also appends the twelve real-property headings and
    ''' unpacks with unPackReal. A nonzero bFastFind selects the fast-find classifier. If that gives
    ''' the tax set type and fast find is still on, the party type, name and tax set id pulled from
    ''' the criteria go to searchRealPropertySP, and the WHERE clause is not used. Otherwise the
    ''' clause goes to searchRealProperty together with sPropertyType, sActiveType and bSplBen,
    ''' which only that path forwards.
    ''' </summary>
    Public Function searchReal(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef sData(,) As String, _
                            ByVal lResultLimit As Integer, ByRef sDisplayView(,) As String, ByRef colResultSet As Collection, _
                            ByRef bCaseSensitive As Boolean, ByRef bMoreRecords As Boolean, _
                            ByVal bCannotUseAdvancedWildCard As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, _
                            Optional ByVal bFastFind As Integer = 0, _
                              Optional ByRef lErrNo As Integer = 0, _
                              Optional ByRef sErrDescr As String = "", Optional ByVal sPropertyType As Integer = 0, _
                              Optional ByVal sActiveType As String = "", Optional ByVal bSplBen As Boolean = False) As Boolean

        Dim lRow As Integer
        Dim sSearchString As String
        Dim lEffTaxYear As Integer
        Dim lTaxSetId As Integer
        Dim iPartyType As Integer
        Dim sName As String
        ' The global flag is cleared before classification and again just before
        ' buildSearchString, so a True value checked afterwards was set during that build.
        gbCOMPOUNDSEARCH = False
        On Error GoTo ErrorHandler
        If bFastFind <> 0 Then
            checkForSearchCriteriaRealFastSearch(sData)
        Else
            checkForSearchCriteriaType(sData)
        End If
        If Not buildResultSet(sDisplayView, lRow, lErrNo, sErrDescr) Then Exit Function
        If Not buildResultSetRealInfo(sDisplayView, lRow, lErrNo, sErrDescr) Then Exit Function
        gbCOMPOUNDSEARCH = False
        sSearchString = buildSearchString(iTaxYear, dtEffDate, sData, sOrderBy, bCaseSensitive, bCannotUseAdvancedWildCard, lErrNo, sErrDescr)

        ' A True flag turns fast find off, which sends even a tax set search down the WHERE clause
        ' path.
        If gbCOMPOUNDSEARCH = True Then
            bFastFind = 0

        End If

        ' bFastFind is an Integer combined with And, so any nonzero value counts as on and 0 keeps
        ' this branch from running.
        If (Me.msSearchCriteriaType = msDEEDEDOWNER_TAXSET) And (bFastFind) Then
            ' A criteria column other than the party type, tax set id or name field makes this
            ' return False, which ends the search.
            If Not buildSearchStringDeededTaxSet(iTaxYear, dtEffDate, sData, iPartyType, sName, lTaxSetId, lErrNo, sErrDescr) Then Exit Function
            If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function
            If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
            If goTranConnect.tran.searchRealPropertySP(iPartyType, sName, lTaxSetId, lEffTaxYear, dtEffDate, sData, lResultLimit, bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr) Then
                If unPackReal(sData, lErrNo, sErrDescr) Then
                    colResultSet = mcolSearchProperty
                    Return True
                End If
            End If
        Else
            ' The empty-clause check is made only on this path, because the tax set path does not
            ' use the clause.
            If sSearchString = String.Empty Then Exit Function

            If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

            If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function


            If goTranConnect.tran.searchRealProperty(sSearchString, lEffTaxYear, dtEffDate, sData, lResultLimit, _
                                                bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr, sPropertyType, sActiveType, bSplBen) Then
                If unPackReal(sData, lErrNo, sErrDescr) Then
                    colResultSet = mcolSearchProperty
                    Return True
                End If
            End If
        End If

        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "searchReal", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Fetches a further page through nextPropertySet into a fresh local array, so the caller's
    ''' criteria array is left alone. The page is unpacked with unPackReal, the reader searchReal
    ''' uses. The rows are appended to mcolSearchProperty, so the returned collection also holds the
    ''' objects from earlier pages. bMoreRecords is passed ByRef to the tran call for the caller's
    ''' paging loop.
    ''' </summary>
    Public Function nextRealSet(ByRef colSearchResults As Collection, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, _
                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String

        On Error GoTo ErrorHandler

        nextRealSet = False

        If Not goTranConnect.tran.nextPropertySet(sData, lResultLimit, bMoreRecords,
                                        lErrNo, sErrDescr) Then Exit Function

        If unPackReal(sData, lErrNo, sErrDescr) Then
            colSearchResults = mcolSearchProperty
            Return True
        End If
        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "nextRealSet", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Counterpart of nextRealSet that unpacks with unPack, the reader used by search. New rows are
    ''' appended to the same instance collection that search returned.
    ''' </summary>
    Public Function nextSet(ByRef colSearchResults As Collection, ByVal lResultLimit As Integer, ByRef bMoreRecords As Boolean, _
                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String

        On Error GoTo ErrorHandler

        nextSet = False

        If Not goTranConnect.tran.nextPropertySet(sData, lResultLimit, bMoreRecords, _
                                      lErrNo, sErrDescr) Then Exit Function

        If unPack(sData, lErrNo, sErrDescr) Then
            colSearchResults = mcolSearchProperty
            Return True
        End If
        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "nextSet", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Loads the property associations of one deeded owner into sData. It returns True when at
    ''' least one row has a non-empty first field. The rows are left for the caller and not unpacked
    ''' into objects.
    ''' </summary>
    Public Function SearchPropertyByDeededOwnerId(ByVal lDeededOwnerId As Integer, _
                            ByVal dtEffDate As Date, _
                            ByRef sData(,) As String, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        Dim iIndex As Integer
        On Error GoTo ErrorHandler

        SearchPropertyByDeededOwnerId = False

        If Not goTranConnect.tran.getDeededOwnerPropertyAssociationsById(lDeededOwnerId, sData, lErrNo, sErrDescr) Then Exit Function

        ' The loop keeps scanning after a match. A result whose rows all have an empty first field
        ' returns False even though the tran call succeeded.
        For iIndex = LBound(sData, 2) To UBound(sData, 2)
            If sData(0, iIndex) <> "" Then SearchPropertyByDeededOwnerId = True
        Next iIndex

        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "SearchPropertyByDeededOwnerId", msOBJECTNAME)
        Exit Function

    End Function

    ''' <summary>
    ''' Creates one new SearchProperty per row of sData and appends it to mcolSearchProperty; rows
    ''' run along the second dimension and fields along the first. Text fields are assigned
    ''' directly. propertyId, propertyType and SiteCountry are converted, so a non-numeric value in
    ''' field 0, 1 or 17 raises an error. The handler then reports it, the function returns False,
    ''' and the objects added before the bad row stay in the collection.
    ''' </summary>
    Public Function unPack(ByRef sData(,) As String, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        Dim iIndex As Integer
        Dim oSearchProperty As SearchProperty

        On Error GoTo ErrorHandler

        For iIndex = LBound(sData, 2) To UBound(sData, 2)


            oSearchProperty = New SearchProperty
            With oSearchProperty
                .city = sData(28, iIndex)
                .state = sData(29, iIndex)
                .streetDirection = sData(25, iIndex)
                .streetName = sData(26, iIndex)
                .streetNumber = sData(24, iIndex)
                .streetSuffix = sData(27, iIndex)
                .zipCode = sData(30, iIndex)
                .country = sData(31, iIndex)
                .deededOwnerName = sData(22, iIndex)
                .legalDescription = sData(4, iIndex)
                .locCity = sData(13, iIndex)
                .locState = sData(14, iIndex)
                .locStrDir = sData(10, iIndex)
                .locStrName = sData(7, iIndex)
                .locStrNo = sData(5, iIndex)
                .locStrSuffix = sData(11, iIndex)
                ' The zip and its extension come from fields 15 and 16 joined with a dash, so
                ' "12345" and "6789" give "12345-6789". An empty extension still leaves the dash,
                ' as in "12345-".
                .locZipCode = sData(15, iIndex) & "-" & sData(16, iIndex)
                .SiteCountry = sData(17, iIndex)
                .mapNumber = sData(3, iIndex)
                .partyName = sData(23, iIndex)
                .propertyId = CInt(sData(0, iIndex))
                ' CShort limits the type value to -32768 through 32767 before it is stored in the
                ' Integer property.
                .propertyType = CShort(sData(1, iIndex))
                .propertyNumber = sData(2, iIndex)
                .Address1 = sData(47, iIndex)
                .Address2 = sData(48, iIndex)
                .Address3 = sData(49, iIndex)
                .Address4 = sData(50, iIndex)
                .SiteAddress1 = sData(18, iIndex)
                .SiteAddress2 = sData(19, iIndex)
                .SiteAddress3 = sData(20, iIndex)
                .SiteAddress4 = sData(21, iIndex)
                ' Len returns an Integer used as the condition, so any non-blank field 46 enters
                ' this branch. Only "D", in either case, maps to deleted; every other value and a
                ' blank field map to active. For example, " d " gives "D" and "I" gives "A".
                If Len(Trim(sData(46, iIndex))) Then
                    If UCase(Trim(sData(46, iIndex))) = miSTATEDELETEFLAG Then
                        .Status = miSTATEDELETEFLAG
                    Else
                        .Status = miSTATEACTIVE
                    End If
                Else
                    .Status = miSTATEACTIVE
                End If
                .SiteUnit = sData(12, iIndex)
                .GroundRent = sData(33, iIndex)
                .subdivision = sData(32, iIndex)
                .CensusTract = sData(34, iIndex)
                .ResidentialReg = sData(35, iIndex)
                .LeadPaint = sData(37, iIndex)
                .VacantHouse = sData(36, iIndex)
                .MultiFamily = sData(38, iIndex)
                .subdivision = sData(32, iIndex)

            End With

            ' Each row gets its own object, so later rows cannot overwrite values already stored
            ' for earlier ones.
            mcolSearchProperty.Add(oSearchProperty)
        Next iIndex
        ' The error path falls into CleanUp with the return value still False.
        unPack = True
        GoTo CleanUp

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)

CleanUp:
        oSearchProperty = Nothing

        Exit Function

    End Function

    ''' <summary>
    ''' Maps rows to objects as unPack does, and also reads the real-property fields in columns 51
    ''' to 61 and the site street number parts in columns 6, 8 and 9. Rows therefore need at least
    ''' 62 fields. A conversion failure ends it with False, and the objects added before the bad row
    ''' stay in the collection.
    ''' </summary>
    Public Function unPackReal(ByRef sData(,) As String, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean

        Dim iIndex As Integer
        Dim oSearchProperty As SearchProperty

        On Error GoTo ErrorHandler

        For iIndex = LBound(sData, 2) To UBound(sData, 2)

            oSearchProperty = New SearchProperty
            With oSearchProperty
                ' Field 51 is read only here; unPack does not set the attention line.
                .attentionLine = sData(51, iIndex)
                .city = sData(28, iIndex)
                .state = sData(29, iIndex)
                .streetDirection = sData(25, iIndex)
                .streetName = sData(26, iIndex)
                .streetSuffix = sData(27, iIndex)
                .zipCode = sData(30, iIndex)
                .country = sData(31, iIndex)
                .deededOwnerName = sData(22, iIndex)
                .legalDescription = sData(4, iIndex)
                .locCity = sData(13, iIndex)
                .locState = sData(14, iIndex)
                .locStrDir = sData(10, iIndex)
                .locStrName = sData(7, iIndex)
                .locStrSuffix = sData(11, iIndex)

                ' Fields 6, 8 and 9 feed the site street number parts, which unPack does not set.
                .locStrNo = sData(5, iIndex)
                .siteStreetNumberSuffix = sData(6, iIndex)
                .siteStreetNumberSuffix2 = sData(9, iIndex)
                .siteStreetNumber1 = sData(8, iIndex)

                .locZipCode = sData(15, iIndex) & "-" & sData(16, iIndex)
                .SiteCountry = sData(17, iIndex)
                .mapNumber = sData(3, iIndex)
                .partyName = sData(23, iIndex)
                .propertyId = CInt(sData(0, iIndex))
                .propertyType = CShort(sData(1, iIndex))
                .propertyNumber = sData(2, iIndex)
                .Address1 = sData(47, iIndex)
                .Address2 = sData(48, iIndex)
                .Address3 = sData(49, iIndex)
                .Address4 = sData(50, iIndex)
                .SiteAddress1 = sData(18, iIndex)
                .SiteAddress2 = sData(19, iIndex)
                .SiteAddress3 = sData(20, iIndex)
                .SiteAddress4 = sData(21, iIndex)
                ' Unlike unPack, inactive is kept. After trimming and upper-casing, "D" gives
                ' deleted, "I" gives inactive, and any other value or a blank field gives active.
                If Len(Trim(sData(46, iIndex))) Then
                    If UCase(Trim(sData(46, iIndex))) = miSTATEDELETEFLAG Then
                        .Status = miSTATEDELETEFLAG
                    ElseIf UCase(Trim(sData(46, iIndex))) = miSTATEINACTIVE Then
                        .Status = miSTATEINACTIVE
                    Else
                        .Status = miSTATEACTIVE
                    End If
                Else
                    .Status = miSTATEACTIVE
                End If
                .SiteUnit = sData(12, iIndex)
                .GroundRent = sData(33, iIndex)
                .subdivision = sData(32, iIndex)
                .CensusTract = sData(34, iIndex)
                .ResidentialReg = sData(35, iIndex)
                .LeadPaint = sData(37, iIndex)
                .VacantHouse = sData(36, iIndex)
                .MultiFamily = sData(38, iIndex)
                .subdivision = sData(32, iIndex)

                ' Fields 52 to 60 carry the property number parts, the district values, the house
                ' fraction parts and the project code; unPack reads none of them.
                .propertyNum1 = sData(52, iIndex)
                .propertyNum2 = sData(53, iIndex)
                .CongressionalDist = sData(54, iIndex)
                .councilmanicdist = sData(55, iIndex)
                .legislativeDist = sData(56, iIndex)
                .streetNumber = sData(24, iIndex)
                .SpanHouseFraction = sData(58, iIndex)
                .houseFraction = sData(57, iIndex)
                .sPanHouseNum = sData(59, iIndex)
                .projectCode = sData(60, iIndex)
                ' Field 61 goes through CInt, so an empty or non-numeric value raises an error and
                ' stops the unpack. 15604 or 15605 give "Yes" and any other number gives a single
                ' space; for example, "15605" gives "Yes" and "0" gives " ".
                If CInt(sData(61, iIndex)) = 15604 Or CInt(sData(61, iIndex)) = 15605 Then
                    .SplBenCode = "Yes"
                Else
                    .SplBenCode = " "
                End If
            End With

            mcolSearchProperty.Add(oSearchProperty)
        Next iIndex
        unPackReal = True
        GoTo CleanUp

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPackReal", msOBJECTNAME)

CleanUp:
        oSearchProperty = Nothing

        Exit Function

    End Function

    ''' <summary>
    ''' Builds the WHERE clause from the criteria rows, where field 0 is the table, field 1 the
    ''' column name and field 2 the value. Each value passes through parseQuote, its criteria type
    ''' is looked up under table and column in mcolSearchCriteria, and buildSQLConstruct turns it
    ''' into a fragment for table.column. Fragments are joined with " AND " after a leading " Where
    ''' ", so two rows give " Where " &amp; fragment1 &amp; " AND " &amp; fragment2. If the criteria
    ''' load fails, the function returns no string, which equals String.Empty in the callers' check.
    ''' </summary>
    Private Function buildSearchString(ByVal iTaxYear As Integer, _
                                       ByVal dtEffDate As Date, _
                                        ByRef sData(,) As String, _
                                        ByRef sOrderBy As String, _
                                        ByRef bCaseSensitive As Boolean, _
                                        ByVal bCannotUseAdvancedWildCard As Boolean, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As String
        Dim bAnd As Boolean
        Dim iIndex As Integer
        Dim sTable As String
        Dim sType As String
        Dim sParsedValue As String
        Dim sColName As String
        Dim sTemp As String
        Dim sSearchString As String

        ' The " Where " prefix depends on myStringUBound for the row dimension not being negative,
        ' so an empty criteria array gets no prefix.
        If Not myStringUBound(sData, 2) < 0 Then
            sSearchString = sSearchString & " Where "
        End If
        If mcolSearchCriteria Is Nothing Then
            If Not queryCriteria(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If

        For iIndex = LBound(sData, 2) To UBound(sData, 2)
            If bAnd Then
                sSearchString = sSearchString & " AND "
            End If

            sTable = sData(0, iIndex)
            sColName = sData(1, iIndex)
            sParsedValue = parseQuote(sData(2, iIndex), 1)
            sTemp = String.Empty
            ' Item raises an error when the key is missing, so every table and column pair in the
            ' criteria must exist in the loaded definitions. This function has no handler, so the
            ' error goes to the calling search method's handler.
            sType = mcolSearchCriteria.Item(sTable & sColName).criteriaType

            If buildSQLConstruct(sTable & "." & sColName, sParsedValue, sTemp, sType, bCaseSensitive, bCannotUseAdvancedWildCard) Then
                sSearchString = sSearchString & sTemp
            End If

            ' bAnd is set only after the first row, so " AND " goes between rows and never before
            ' the first one.
            bAnd = True
        Next iIndex

        ' sOrderBy is ByRef, so the default order field also reaches the caller and the tran call.
        If sOrderBy = String.Empty Then sOrderBy = msDEFAULTORDERBYFIELD
        buildSearchString = sSearchString

    End Function

    ''' <summary>
    ''' Instead of building a clause, pulls the three parameters of the tax set search out of the
    ''' criteria rows by column name: the party type through convertStrToInt, the tax set id through
    ''' convertStrToLng, and the name text. The table name is read but does not affect the result. A
    ''' repeated column overwrites the earlier value, so the last row wins. An unrecognized column
    ''' returns False and may leave the outputs partly set.
    ''' </summary>
    Private Function buildSearchStringDeededTaxSet(ByVal iTaxYear As Integer, _
                                       ByVal dtEffDate As Date, _
                                        ByRef sData(,) As String, _
                                        ByRef iPartyType As Integer, _
                                        ByRef sName As String, _
                                        ByRef lTaxSetId As Integer, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean
        Dim iIndex As Integer
        Dim sTable As String
        Dim sColName As String
        Dim sParsedValue As String

        buildSearchStringDeededTaxSet = False
        If mcolSearchCriteria Is Nothing Then
            If Not queryCriteria(iTaxYear, dtEffDate, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If

        For iIndex = LBound(sData, 2) To UBound(sData, 2)

            sTable = sData(0, iIndex)
            sColName = sData(1, iIndex)
            sParsedValue = parseQuote(sData(2, iIndex), 1)

            If sColName = msPARTYTYPEFIELD Then
                iPartyType = convertStrToInt(sParsedValue)
            ElseIf sColName = msTAXSETIDFIELD Then
                lTaxSetId = convertStrToLng(sParsedValue)
            ElseIf sColName = msNAMEFIELD Then
                ' The name keeps the parsed value whether or not checkForWildCards reports
                ' wildcards.
                If checkForWildCards(sParsedValue) Then
                    sName = sParsedValue
                Else
                    sName = sParsedValue
                End If
            Else
                'error
                Exit Function
            End If

        Next iIndex
        buildSearchStringDeededTaxSet = True

    End Function

    ''' <summary>
    ''' Resolves the effective tax year, then asks the tran layer to reactivate the property with
    ''' that number. The error number and text stay in locals, so callers see only True or False. A
    ''' failed year lookup returns False without calling the reactivation.
    ''' </summary>
    Public Function reactivateProperty(ByVal sPropertyNumber As String, _
                            ByVal iTaxYear As Integer) As Boolean

        Dim lEffTaxYear As Integer
        Dim lErrNo As Integer
        Dim sErrDescr As String


        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.reactivatePropertySP(sPropertyNumber, lEffTaxYear, lErrNo, sErrDescr) Then
            reactivateProperty = False
        Else
            reactivateProperty = True
        End If

    End Function

    ''' <summary>
    ''' A lighter unpack that covers only the identity, owner, mailing and location fields. Status,
    ''' the addresses and the real-property fields are not set, and locZipCode takes field 15 alone,
    ''' without the extension. A conversion failure in field 0 or 1 ends it with False, and the
    ''' objects already added stay in the collection.
    ''' </summary>
    Public Function unPackInactive(ByRef sData(,) As String, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean

        Dim iIndex As Integer
        Dim oSearchProperty As SearchProperty

        On Error GoTo ErrorHandler
        For iIndex = LBound(sData, 2) To UBound(sData, 2)
            oSearchProperty = New SearchProperty
            With oSearchProperty
                .city = sData(28, iIndex)
                .state = sData(29, iIndex)
                .streetDirection = sData(25, iIndex)
                .streetName = sData(26, iIndex)
                .streetNumber = sData(24, iIndex)
                .streetSuffix = sData(27, iIndex)
                .zipCode = sData(30, iIndex)
                .country = sData(31, iIndex)
                .deededOwnerName = sData(22, iIndex)
                .legalDescription = sData(4, iIndex)
                .locCity = sData(13, iIndex)
                .locState = sData(14, iIndex)
                .locStrDir = sData(10, iIndex)
                .locStrName = sData(7, iIndex)
                .locStrNo = sData(5, iIndex)
                .locStrSuffix = sData(11, iIndex)
                .locZipCode = sData(15, iIndex)
                .mapNumber = sData(3, iIndex)
                .partyName = sData(23, iIndex)
                .propertyId = CInt(sData(0, iIndex))
                .propertyType = CShort(sData(1, iIndex))
                .propertyNumber = sData(2, iIndex)
            End With
            mcolSearchProperty.Add(oSearchProperty)
        Next iIndex
        unPackInactive = True
        GoTo CleanUp

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPackInactive", msOBJECTNAME)
CleanUp:
        oSearchProperty = Nothing

        Exit Function

    End Function
    ''' <summary>
    ''' Runs the same two paths as searchReal but hands back a plain string array instead of the
    ''' object collection; unPackReal still appends to mcolSearchProperty. The result is indexed row
    ''' first, the reverse of sData. Column 0 takes field 2, column 1 takes field 12, and column 2
    ''' takes field 0 after CInt, stored back as text. On the WHERE clause path the property type,
    ''' active type and special benefit arguments are fixed at 0, "" and False.
    ''' </summary>
    Public Function searchRealCom(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef sData(,) As String, _
                            ByVal lResultLimit As Integer, ByRef sDisplayView(,) As String, ByRef colResultSet(,) As String, _
                            ByRef bCaseSensitive As Boolean, ByRef bMoreRecords As Boolean, _
                            ByVal bCannotUseAdvancedWildCard As Boolean, Optional ByRef sOrderBy As String = "", Optional ByVal iOrderByType As Integer = 0, _
                            Optional ByVal bFastFind As Integer = 0, _
                              Optional ByRef lErrNo As Integer = 0, _
                              Optional ByRef sErrDescr As String = "") As Boolean

        Dim lRow As Integer
        Dim sSearchString As String
        Dim lEffTaxYear As Integer
        Dim lTaxSetId As Integer
        Dim iPartyType As Integer
        Dim sName As String
        Dim lIndex As Integer
        Dim iCount As Integer
        gbCOMPOUNDSEARCH = False

        On Error GoTo ErrorHandler
        If bFastFind <> 0 Then
            checkForSearchCriteriaRealFastSearch(sData)
        Else
            checkForSearchCriteriaType(sData)
        End If
        If Not buildResultSet(sDisplayView, lRow, lErrNo, sErrDescr) Then Exit Function
        If Not buildResultSetRealInfo(sDisplayView, lRow, lErrNo, sErrDescr) Then Exit Function
        gbCOMPOUNDSEARCH = False
        sSearchString = buildSearchString(iTaxYear, dtEffDate, sData, sOrderBy, bCaseSensitive, bCannotUseAdvancedWildCard, lErrNo, sErrDescr)

        ' As in searchReal, a compound search set during the clause build turns fast find off.
        If gbCOMPOUNDSEARCH = True Then
            bFastFind = 0
        End If
        If (Me.msSearchCriteriaType = msDEEDEDOWNER_TAXSET) And (bFastFind) Then
            If Not buildSearchStringDeededTaxSet(iTaxYear, dtEffDate, sData, iPartyType, sName, lTaxSetId, lErrNo, sErrDescr) Then Exit Function

            If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

            If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function



            If goTranConnect.tran.searchRealPropertySP(iPartyType, sName, lTaxSetId, lEffTaxYear, dtEffDate, sData, lResultLimit, bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr) Then
                If unPackReal(sData, lErrNo, sErrDescr) Then
                    ' The loop reads sData rows 0 through iCount - 1. ReDim to (iCount, 4) gives
                    ' iCount + 1 rows and five columns, and only columns 0 to 2 of those rows are
                    ' filled. For example, three result rows give a 4 by 5 array whose last row
                    ' stays empty.
                    iCount = UBound(sData, 2) + 1
                    ReDim colResultSet(iCount, 4)
                    For lIndex = 0 To iCount - 1
                        colResultSet(lIndex, 0) = sData(2, lIndex)
                        colResultSet(lIndex, 1) = sData(12, lIndex)
                        colResultSet(lIndex, 2) = CInt(sData(0, lIndex))
                    Next
                    Return True
                End If
            End If
        Else


            If sSearchString = String.Empty Then Exit Function

            If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

            If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function


            If goTranConnect.tran.searchRealProperty(sSearchString, lEffTaxYear, dtEffDate, sData, lResultLimit, _
                                                bMoreRecords, sOrderBy, iOrderByType, lErrNo, sErrDescr, 0, "", False) Then
                If unPackReal(sData, lErrNo, sErrDescr) Then
                    iCount = UBound(sData, 2) + 1
                    ReDim colResultSet(iCount, 4)
                    For lIndex = 0 To iCount - 1
                        colResultSet(lIndex, 0) = sData(2, lIndex)
                        colResultSet(lIndex, 1) = sData(12, lIndex)
                        colResultSet(lIndex, 2) = CInt(sData(0, lIndex))
                    Next

                    Return True
                End If
            End If
        End If


        Exit Function

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "searchReal", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Fills the caller's DataTable with the fund profile list for the effective year of lTaxYear.
    ''' Here the context is set before the year lookup, the reverse of the order in the search
    ''' methods. Any failed step returns False, and errors raised along the way are reported through
    ''' validateError.
    ''' </summary>
    Public Function getFundProFileList(ByRef dtTable As DataTable, ByVal lTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim lEffTaxYear As Integer

        On Error GoTo ErrorHandler

        getFundProFileList = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goCalendar.effTaxYearByTaxYear(lTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getFundProFileList(dtTable, lEffTaxYear,
                                                    lErrNo, sErrDescr) Then Exit Function
        Return True

ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getFundProFileList", msOBJECTNAME)
        Exit Function
    End Function

End Class

' Holds one site address as named values in the inherited property store, with typed properties
' that read and write those values. For part of the fields, a write sets HasChanged when the new
' value differs from the stored one. The constructor registers every key first, because every
' accessor looks its key up by name. getInfo turns the requested year into an effective tax year,
' queries by the current PropertyId and unpacks each accepted row into a new SiteAddress kept in
' colSiteAddress. getSiteAddressInfo runs a similar query but returns the raw rows in a DataTable,
' and clone builds a copy through the property setters.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.BR.Exceptions
Imports Norrenia.MVPTax.MD.CS.SystemDefaults

''' <summary>
''' Field values live in mColProperties, which comes from Base; this class adds the key names, the
''' typed accessors, the list field and the loading methods.
''' </summary>
Public Class SiteAddress
    Inherits Base
    ''' <summary>
    ''' List of SiteAddress objects built by getInfo, keyed by the string form of each object's Id.
    ''' It stays Nothing until getInfo gets past its tax-year check or a caller assigns it through
    ''' colSiteAddress.
    ''' </summary>
    Dim mcolSiteAddress As Collection

#Region "Constructor"
    Public Sub New()
        ' The object name is also passed to validateError when getSiteAddressInfo fails, so it
        ' labels errors raised from this class.
        msOBJECTNAME = "SiteAddress"
        msEffectiveDating = "TaxYear"
        ' Each call registers a key with its default: 0 for numeric fields and an empty string for
        ' text. The integer getters rely on these defaults; for example, SnumSufx starts as 0, its
        ' ToString gives "0" and Integer.Parse returns 0.
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        ' SiteAddressId below reads and writes this same "Id" entry.
        InitializeProperty("Id", 0, "msite_addressId")
        InitializeProperty("AddrSEQ", 0, "maddrSEQ")
        InitializeProperty("PropertyId", 0, "mpropertyId")
        InitializeProperty("AddrType", "", "maddrType")
        InitializeProperty("StrtNum", "", "mstreetNumber")
        ' SnumSufx, StrtSufx, StrtDir and SnumSufx2 are numeric keys even though they sit among
        ' text address parts, so their accessors parse them as integers.
        InitializeProperty("SnumSufx", 0, "mstreetnumberSuffix")
        InitializeProperty("StrtNum1", "", "mstreetNumber1")
        InitializeProperty("StrtSufx", 0, "mstreetSuffix")
        InitializeProperty("EndNum", "", "mendNum")
        InitializeProperty("EndSufx", "", "mendSufx")
        InitializeProperty("UnitNum", "", "munitNum")
        InitializeProperty("StrtDir", 0, "mstreetDirection")
        InitializeProperty("StrtName", "", "mstreetName")
        InitializeProperty("SnumSufx2", 0, "mstreetnumberSuffix2")
        InitializeProperty("StrtSide", "", "mstrtSide")
        InitializeProperty("StrtCity", "", "mCity")
        InitializeProperty("StrtZip1", "", "mstrtZip1")
        InitializeProperty("StrtZip2", "", "mstrtZip2")
        InitializeProperty("GPSX", 0, "mGPSX")
        InitializeProperty("GPSY", 0, "mGPSY")
        InitializeProperty("GPSZ", 0, "mGPSZ")
        InitializeProperty("ImprCode", "", "mimprCode")
        InitializeProperty("LandSEQ", "", "mlandSEQ")
        InitializeProperty("Censustr", "", "mcensustr")
        InitializeProperty("Censusbk", "", "mcensusbk")
        InitializeProperty("PlanDist", "", "mplanDist")
        InitializeProperty("FloodPL", "", "mfloodPL")
        InitializeProperty("FreeForm1", "", "mfreeForm1")
        InitializeProperty("Code911", "", "mcode911")
        InitializeProperty("ZonCode", "", "mzonCode")
        InitializeProperty("ZonDesc", "", "mZonDesc")
        InitializeProperty("Int1", 0, "mint1")
        InitializeProperty("Int2", 0, "mint2")
        InitializeProperty("Int3", 0, "mint3")
        InitializeProperty("FreeForm2", "", "mfreeForm2")
        InitializeProperty("StrtZip3", "", "mstrtZip3")
        InitializeProperty("StrtZip4", "", "mstrtZip4")
        InitializeProperty("SDAT_PERS_LINE1", "", "msdat_pers_line1")
        InitializeProperty("SDAT_PERS_LINE2", "", "msdat_pers_line2")
        InitializeProperty("SDAT_PERS_LINE3", "", "msdat_pers_line3")
        InitializeProperty("SDAT_PERS_LINE4", "", "msdat_pers_line4")
        ' Country, State and SubDivision default to 0, and both their getters and their setters
        ' parse the stored value as an integer.
        InitializeProperty("Country", 0, "mCountry")
        InitializeProperty("State", 0, "mstate")
        InitializeProperty("SubDivision", 0, "msubdivision")
        InitializeProperty("zip_ckdig", "", "mzip_ckdig")
        InitializeProperty("zip_plus2", "", "mzip_plus2")
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Exposes the list that getInfo fills; assigning it only replaces the list reference and
    ''' touches no stored field or change flag.
    ''' </summary>
    Public Property colSiteAddress() As Collection
        Get
            colSiteAddress = mcolSiteAddress
        End Get
        Set(ByVal Value As Collection)
            mcolSiteAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored under the "Id" key. The getter goes through ToString and Integer.Parse, so a stored
    ''' "123" reads as 123 while non-numeric text throws FormatException. The setter stores without
    ''' touching HasChanged.
    ''' </summary>
    Public Property SiteAddressId() As Integer
        Get
            SiteAddressId = Integer.Parse(mColProperties.Item("Id").ToString())
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Id") = Value
        End Set
    End Property

    ''' <summary>
    ''' getInfo and getSiteAddressInfo both pass PropertyId to their queries as the filter, so it
    ''' must be set before either is called. The getter converts the stored object with
    ''' Convert.ToInt32, and the setter does not mark the object changed.
    ''' </summary>
    Public Property PropertyId() As Integer
        Get
            PropertyId = Convert.ToInt32(mColProperties.Item("PropertyID"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("PropertyId") = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the change-tracked pattern many setters below follow: parse the current value,
    ''' compare it with the new one, set HasChanged only on a difference, and store either way.
    ''' Writing 3 over a stored 3 leaves HasChanged as it was, and this class never clears the flag.
    ''' Because parsing comes first, a non-numeric stored value throws before anything is written.
    ''' </summary>
    Public Property AddrSEQ() As Integer
        Get
            AddrSEQ = Integer.Parse(mColProperties.Item("AddrSEQ").ToString())
        End Get
        Set(ByVal Value As Integer)
            If Integer.Parse(mColProperties.Item("AddrSEQ").ToString()) <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("AddrSEQ") = Value
        End Set
    End Property

    ''' <summary>
    ''' Text setters compare with VB's string &lt;&gt;, which treats Nothing as equal to an empty
    ''' string. Writing Nothing over a stored "" therefore does not set HasChanged, although the
    ''' stored entry is still replaced.
    ''' </summary>
    Public Property AddrType() As String
        Get
            AddrType = mColProperties.Item("AddrType").ToString()
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("AddrType").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("AddrType") = Value
        End Set
    End Property

    Public Property StrtNum() As String
        Get
            StrtNum = mColProperties.Item("StrtNum").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtNum").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtNum") = Value
        End Set
    End Property

    Public Property SnumSufx() As Integer
        Get
            SnumSufx = Integer.Parse(mColProperties.Item("SnumSufx").ToString())
        End Get
        Set(ByVal Value As Integer)
            If Integer.Parse(mColProperties.Item("SnumSufx").ToString()) <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("SnumSufx") = Value
        End Set
    End Property

    Public Property StrtNum1() As String
        Get
            StrtNum1 = mColProperties.Item("StrtNum1").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtNum1").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtNum1") = Value
        End Set
    End Property

    Public Property StrtSufx() As Integer
        Get
            StrtSufx = Integer.Parse(mColProperties.Item("StrtSufx").ToString())
        End Get
        Set(ByVal Value As Integer)
            If Integer.Parse(mColProperties.Item("StrtSufx").ToString()) <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtSufx") = Value
        End Set
    End Property

    ''' <summary>
    ''' EndNum and EndSufx store without comparing, so changing them alone never sets HasChanged.
    ''' The same holds for the GPS, ImprCode, LandSEQ, census, PlanDist, FloodPL, Code911, ZonCode,
    ''' Int and FreeForm2 setters below.
    ''' </summary>
    Public Property EndNum() As String
        Get
            EndNum = mColProperties.Item("EndNum").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("EndNum") = Value
        End Set
    End Property

    Public Property EndSufx() As String
        Get
            EndSufx = mColProperties.Item("EndSufx").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("EndSufx") = Value
        End Set
    End Property

    Public Property UnitNum() As String
        Get
            UnitNum = mColProperties.Item("UnitNum").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("UnitNum").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("UnitNum") = Value
        End Set
    End Property

    Public Property StrtDir() As Integer
        Get
            StrtDir = Integer.Parse(mColProperties.Item("StrtDir").ToString())
        End Get
        Set(ByVal Value As Integer)
            If Integer.Parse(mColProperties.Item("StrtDir").ToString()) <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtDir") = Value
        End Set
    End Property

    Public Property StrtName() As String
        Get
            StrtName = mColProperties.Item("StrtName").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtName").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtName") = Value
        End Set
    End Property

    Public Property SnumSufx2() As Integer
        Get
            SnumSufx2 = Integer.Parse(mColProperties.Item("SnumSufx2").ToString())
        End Get
        Set(ByVal Value As Integer)
            If Integer.Parse(mColProperties.Item("SnumSufx2").ToString()) <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("SnumSufx2") = Value
        End Set
    End Property

    Public Property StrtSide() As String
        Get
            StrtSide = mColProperties.Item("StrtSide").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtSide").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtSide") = Value
        End Set
    End Property

    Public Property StrtCity() As String
        Get
            StrtCity = mColProperties.Item("StrtCity").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtCity").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtCity") = Value
        End Set
    End Property

    Public Property StrtZip1() As String
        Get
            StrtZip1 = mColProperties.Item("StrtZip1").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtZip1").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtZip1") = Value
        End Set
    End Property

    Public Property StrtZip2() As String
        Get
            StrtZip2 = mColProperties.Item("StrtZip2").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtZip2").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtZip2") = Value
        End Set
    End Property

    ''' <summary>
    ''' The GPS values are read through Convert.ToInt32, which accepts either a boxed number or
    ''' numeric text in the stored entry.
    ''' </summary>
    Public Property GPSX() As Integer
        Get
            GPSX = Convert.ToInt32(mColProperties.Item("GPSX"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("GPSX") = Value
        End Set
    End Property

    Public Property GPSY() As Integer
        Get
            GPSY = Convert.ToInt32(mColProperties.Item("GPSY"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("GPSY") = Value
        End Set
    End Property
    Public Property GPSZ() As Integer
        Get
            GPSZ = Convert.ToInt32(mColProperties.Item("GPSZ"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("GPSZ") = Value
        End Set
    End Property

    Public Property ImprCode() As String
        Get
            ImprCode = mColProperties.Item("ImprCode").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("ImprCode") = Value
        End Set
    End Property

    Public Property LandSEQ() As String
        Get
            LandSEQ = mColProperties.Item("LandSEQ").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("LandSEQ") = Value
        End Set
    End Property

    Public Property Censustr() As String
        Get
            Censustr = mColProperties.Item("Censustr").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("Censustr") = Value
        End Set
    End Property

    Public Property Censusbk() As String
        Get
            Censusbk = mColProperties.Item("Censusbk").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("Censusbk") = Value
        End Set
    End Property

    Public Property PlanDist() As String
        Get
            PlanDist = mColProperties.Item("PlanDist").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("PlanDist") = Value
        End Set
    End Property

    Public Property FloodPL() As String
        Get
            FloodPL = mColProperties.Item("FloodPL").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("FloodPL") = Value
        End Set
    End Property

    Public Property FreeForm1() As String
        Get
            FreeForm1 = mColProperties.Item("FreeForm1").ToString
        End Get
        Set(ByVal Value As String)
            ' This is the same change check as the other text setters with the operands reversed;
            ' the outcome is identical.
            If Value <> mColProperties.Item("FreeForm1").ToString Then
                HasChanged = True
            End If
            mColProperties.Item("FreeForm1") = Value
        End Set
    End Property

    Public Property Code911() As String
        Get
            Code911 = mColProperties.Item("Code911").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("Code911") = Value
        End Set
    End Property

    Public Property ZonCode() As String
        Get
            ZonCode = mColProperties.Item("ZonCode").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("ZonCode") = Value
        End Set

    End Property
    ''' <summary>
    ''' ZonDesc is change-tracked even though ZonCode just above is not, so editing only the zoning
    ''' code leaves HasChanged untouched.
    ''' </summary>
    Public Property ZonDesc() As String
        Get
            ZonDesc = mColProperties.Item("ZonDesc").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("ZonDesc").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("ZonDesc") = Value
        End Set
    End Property


    ''' <summary>
    ''' Int1 to Int3 follow the GPS pattern: read through Convert.ToInt32 and written without a
    ''' change check.
    ''' </summary>
    Public Property Int1() As Integer
        Get
            Int1 = Convert.ToInt32(mColProperties.Item("Int1"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Int1") = Value
        End Set
    End Property

    Public Property Int2() As Integer
        Get
            Int2 = Convert.ToInt32(mColProperties.Item("Int2"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Int2") = Value
        End Set
    End Property

    Public Property Int3() As Integer
        Get
            Int3 = Convert.ToInt32(mColProperties.Item("Int3"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Int3") = Value
        End Set
    End Property

    Public Property FreeForm2() As String
        Get
            FreeForm2 = mColProperties.Item("FreeForm2").ToString
        End Get
        Set(ByVal Value As String)
            mColProperties.Item("FreeForm2") = Value
        End Set
    End Property

    Public Property StrtZip3() As String
        Get
            StrtZip3 = mColProperties.Item("StrtZip3").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtZip3").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtZip3") = Value
        End Set
    End Property


    Public Property StrtZip4() As String
        Get
            StrtZip4 = mColProperties.Item("StrtZip4").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("StrtZip4").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("StrtZip4") = Value
        End Set
    End Property


    ''' <summary>
    ''' The four SDAT_PERS_LINE fields are tracked text values whose keys match their property names
    ''' exactly.
    ''' </summary>
    Public Property SDAT_PERS_LINE1() As String
        Get
            SDAT_PERS_LINE1 = mColProperties.Item("SDAT_PERS_LINE1").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("SDAT_PERS_LINE1").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("SDAT_PERS_LINE1") = Value
        End Set
    End Property

    Public Property SDAT_PERS_LINE2() As String
        Get
            SDAT_PERS_LINE2 = mColProperties.Item("SDAT_PERS_LINE2").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("SDAT_PERS_LINE2").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("SDAT_PERS_LINE2") = Value
        End Set
    End Property
    Public Property SDAT_PERS_LINE3() As String
        Get
            SDAT_PERS_LINE3 = mColProperties.Item("SDAT_PERS_LINE3").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("SDAT_PERS_LINE3").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("SDAT_PERS_LINE3") = Value
        End Set
    End Property

    Public Property SDAT_PERS_LINE4() As String
        Get
            SDAT_PERS_LINE4 = mColProperties.Item("SDAT_PERS_LINE4").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("SDAT_PERS_LINE4").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("SDAT_PERS_LINE4") = Value
        End Set
    End Property

    Public Property Country() As Integer
        Get
            Country = Integer.Parse(mColProperties.Item("Country").ToString())
        End Get
        Set(ByVal Value As Integer)
            If Integer.Parse(mColProperties.Item("Country").ToString()) <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("Country") = Value
        End Set
    End Property

    Public Property State() As Integer
        Get
            State = Integer.Parse(mColProperties.Item("State").ToString())
        End Get
        Set(ByVal Value As Integer)
            If Integer.Parse(mColProperties.Item("State").ToString()) <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("State") = Value
        End Set
    End Property

    Public Property SubDivision() As Integer
        Get
            SubDivision = Integer.Parse(mColProperties.Item("SubDivision").ToString())
        End Get
        Set(ByVal Value As Integer)
            If (Value <> Integer.Parse(mColProperties.Item("SubDivision").ToString())) Then
                HasChanged = True
            End If
            mColProperties.Item("SubDivision") = Value
        End Set
    End Property

    ''' <summary>
    ''' zip_ckdig and zip_plus2 are tracked text fields stored apart from StrtZip1 to StrtZip4; each
    ''' write compares only against its own key.
    ''' </summary>
    Public Property zip_ckdig() As String
        Get
            zip_ckdig = mColProperties.Item("zip_ckdig").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("zip_ckdig").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("zip_ckdig") = Value
        End Set
    End Property

    Public Property zip_plus2() As String
        Get
            zip_plus2 = mColProperties.Item("zip_plus2").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("zip_plus2").ToString <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("zip_plus2") = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the addresses of the current PropertyId for the given year. The query receives the
    ''' effective tax year that goCalendar derives, not iTaxYear itself. Failures come back through
    ''' lErrNo and sErrDescr, and exceptions go to ErrHandle with the result left False.
    ''' </summary>
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim rsTmp As DataTable
        Dim SiteAddress As SiteAddress
        Dim i As Integer

        Dim taxyear As Integer
        Dim dataStr(,) As String

        Try
            ' If the year lookup fails, the function returns its default False before the list is
            ' recreated, so colSiteAddress keeps whatever an earlier call left in it.
            If Not goCalendar.effTaxYearByTaxYear(iTaxYear, taxyear, lErrNo, sErrDescr) Then
                Exit Function
            End If

            getInfo = False


            ' From here a fresh empty list replaces the old one, so a later failure leaves an
            ' empty or partly filled list rather than stale entries.
            mcolSiteAddress = New Collection
            ' When the context or the query fails, the function returns False with an empty
            ' collection. lErrNo and sErrDescr tell the caller what happened.
            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                ' The query fills both dataStr and rsTmp; dataStr is then handed to Unpack
                ' together with each row and its index.
                If goTranConnect.tran.getSiteAddressByPropertyId(PropertyId, taxyear, dataStr, rsTmp, lErrNo, sErrDescr) Then
                    For i = 0 To rsTmp.Rows.Count - 1
                        SiteAddress = New Norrenia.MVPTax.MD.BR.SiteAddress
                        ' A row for which Unpack returns False is skipped without changing the
                        ' result. getInfo can therefore return True with fewer objects than rows,
                        ' and Unpack may still have written lErrNo.
                        If Unpack(SiteAddress, dataStr, rsTmp.Rows(i), i, lErrNo, sErrDescr) Then
                            ' Each object is keyed by CStr of its Id; Id 42, for example, gives
                            ' key "42", and passing Nothing for before and after appends in row
                            ' order. Two rows with the same Id make Add throw, which lands in the
                            ' Catch with the list holding only the rows added before that one.
                            mcolSiteAddress.Add(SiteAddress, CStr(SiteAddress.Id), Nothing, Nothing)
                        End If
                    Next
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If
            ' Reached only when the context and query succeed and no exception occurred.
            getInfo = True
        Catch ex As Exception
            ' This method does not itself copy the exception into lErrNo or sErrDescr. The result
            ' stays False because the True assignment above is never reached.
            ErrHandle(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds a copy by setting every property of a new SiteAddress from this one, including the
    ''' Base values such as BegEffDate and UserId. The copy starts at constructor defaults, so each
    ''' tracked setter whose value differs sets HasChanged on it; AddrType "M" against the default
    ''' "" is one example. The list in colSiteAddress is not copied, so the clone's list stays
    ''' Nothing.
    ''' </summary>
    Public Function clone() As SiteAddress
        Dim oClone As New SiteAddress
        With oClone
            .AddrSEQ = AddrSEQ
            .AddrType = AddrType
            .BegEffDate = BegEffDate
            .BegTaxYear = BegTaxYear
            .Censusbk = Censusbk
            .Censustr = Censustr
            .ChangeTimeStamp = ChangeTimeStamp
            .Code911 = Code911
            .Country = Country
            .EffStatus = EffStatus
            .EndEffDate = EndEffDate
            .EndNum = EndNum
            .EndSufx = EndSufx
            .EndTaxYear = EndTaxYear
            .FloodPL = FloodPL
            .FreeForm1 = FreeForm1
            .FreeForm2 = FreeForm2
            .GPSX = GPSX
            .GPSY = GPSY
            .GPSZ = GPSZ
            ' SiteAddressId, assigned further down, also writes the "Id" entry, so that later
            ' assignment is what the entry finally holds.
            .Id = Id
            .ImprCode = ImprCode
            .Int1 = Int1
            .Int2 = Int2
            .Int3 = Int3
            .LandSEQ = LandSEQ
            .PlanDist = PlanDist
            .PropertyId = PropertyId
            .SDAT_PERS_LINE1 = SDAT_PERS_LINE1
            .SDAT_PERS_LINE2 = SDAT_PERS_LINE2
            .SDAT_PERS_LINE3 = SDAT_PERS_LINE3
            .SDAT_PERS_LINE4 = SDAT_PERS_LINE4
            .SiteAddressId = SiteAddressId
            .SnumSufx = SnumSufx
            .SnumSufx2 = SnumSufx2
            .State = State
            .StrtCity = StrtCity
            .StrtDir = StrtDir
            .StrtName = StrtName
            .StrtNum = StrtNum
            .StrtNum1 = StrtNum1
            .StrtSide = StrtSide
            .StrtSufx = StrtSufx
            .StrtZip1 = StrtZip1
            .StrtZip2 = StrtZip2
            .StrtZip3 = StrtZip3
            .StrtZip4 = StrtZip4
            .SubDivision = SubDivision
            .UnitNum = UnitNum
            .UserId = UserId
            .ZonCode = ZonCode
            .ZonDesc = ZonDesc
            .zip_ckdig = zip_ckdig
            .zip_plus2 = zip_plus2
        End With
        clone = oClone
    End Function

    ''' <summary>
    ''' Returns the raw address rows for the current PropertyId in dtTable instead of building
    ''' objects. Unlike getInfo, it sets the connection context before resolving the effective tax
    ''' year and handles errors with On Error GoTo rather than Try.
    ''' </summary>
    Public Function getSiteAddressInfo(ByRef dtTable As DataTable, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrHandler
        Dim lTaxYear As Integer
        Dim dataStr(,) As String

        getSiteAddressInfo = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, lTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not goTranConnect.tran.getSiteAddressByPropertyIdIntoTable(PropertyId, lTaxYear, dataStr, dtTable, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' A query that succeeds but yields no rows still returns False, so a False result alone
        ' does not tell an empty result from a failure.
        If dtTable.Rows.Count > 0 Then
            getSiteAddressInfo = True
        End If

        Exit Function
ErrHandler:
        ' validateError receives the current error number and text along with the method and
        ' object names, and its return becomes lErrNo. The result stays False because only the row
        ' check above sets True.
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getSiteAddressInfo", msOBJECTNAME)
    End Function

#End Region

End Class

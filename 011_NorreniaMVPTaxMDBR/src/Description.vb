' Holds the location address and legal description of a real property for a span of tax years,
' keeping every value in the base class's mColProperties collection under the names registered in
' the constructor. The string setters cut input to fixed maximum lengths and raise HasChanged only
' when the stored value really differs, so the loaders clear the state flags after filling the
' object. Data comes in through getInfo, which resolves the effective tax year and unpacks the
' first row the transaction layer returns, or through unpackForProperty, which reads fixed slots
' of a combined array. The other functions copy the object or hand its address fields to tax bill,
' extract and table callers, with failures reported through lErrNo and sErrDescr.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS

''' <summary>
''' Inherits from Base the members used below without being declared here: effective dating, the
''' change-tracking flags, mColProperties, the error handler and msOBJECTNAME.
''' </summary>
Public Class Description
    Inherits Norrenia.MVPTax.MD.CS.Base

    ''' <summary>
    ''' Registers each property name with its starting value, so every later getter and setter finds
    ''' its key in mColProperties, and sets TaxYear as the effective dating mode. The third argument
    ''' of each call is passed on as written.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "Description"
        msEffectiveDating = "TaxYear"
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")

        ' The stored key is "id", not "descriptionId", so the descriptionId property reads and
        ' writes this entry.
        InitializeProperty("id", 0, "mdescriptionId")
        InitializeProperty("legalDescription", "", "mlegalDescription")
        InitializeProperty("locStrDir", "", "mlocStrDir")
        InitializeProperty("locStrNo", "", "mlocStrNo")
        InitializeProperty("locStrName", "", "mlocStrName")
        InitializeProperty("locStrSuffix", "", "mlocStrSuffix")
        InitializeProperty("locCity", "", "mlocCity")
        InitializeProperty("locState", "", "mlocState")
        InitializeProperty("locZipCode", "", "mlocZipCode")
        InitializeProperty("locDescription", "", "mlocDescription")
        InitializeProperty("theProperty", "", "")        'Don't initialize a class object...always leave nothing
        InitializeProperty("propertyId", 0, "mpropertyId")
        ' locStrNo2 reads and writes this "locAddressStreetNumber2" key rather than a key of its
        ' own name.
        InitializeProperty("locAddressStreetNumber2", "", "mlocStrNo2")
        InitializeProperty("locAddressStreetPreType", "", "mlocStrPreType")
        InitializeProperty("locAddressStreetSuffixDirection", "", "mlocStrSuffixDir")
        InitializeProperty("country", "", "mcountry")
        InitializeProperty("secondaryAddress", "", "msecondaryAddress")

    End Sub

    ''' <summary>
    ''' Unlike the string setters, this setter writes straight through, with no comparison and no
    ''' change to HasChanged.
    ''' </summary>
    Public Property descriptionId() As Integer
        Get
            Dim descriptionIdRet As Integer
            descriptionIdRet = mColProperties("id")
            descriptionId = descriptionIdRet
        End Get
        Set(ByVal value As Integer)
            mColProperties("id") = value
        End Set
    End Property

    Public Property locCity() As String
        Get
            Dim locCityRet As String
            locCityRet = mColProperties("locCity")
            locCity = locCityRet
        End Get
        Set(ByVal sNewValue As String)
            ' Truncation runs before the comparison. A 35-character city keeps its first 30
            ' characters, and if those already match the stored value, HasChanged is left as it
            ' was.
            If Len(sNewValue) > 30 Then sNewValue = Mid(sNewValue, 1, 30)
            If mColProperties("locCity") <> sNewValue Then
                HasChanged = True
                mColProperties("locCity") = sNewValue
            End If
        End Set
    End Property

    Public Property locDescription() As String
        Get
            Dim locDescriptionRet As String
            locDescriptionRet = mColProperties("locDescription")
            locDescription = locDescriptionRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 255 Then sNewValue = Mid(sNewValue, 1, 255)
            If mColProperties("locDescription") <> sNewValue Then
                HasChanged = True
                mColProperties("locDescription") = sNewValue
            End If
        End Set
    End Property

    Public Property locZipCode() As String
        Get
            Dim locZipCodeRet As String
            locZipCodeRet = mColProperties("locZipCode")
            locZipCode = locZipCodeRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 10 Then sNewValue = Mid(sNewValue, 1, 10)
            If mColProperties("locZipCode") <> sNewValue Then
                HasChanged = True
                mColProperties("locZipCode") = sNewValue
            End If
        End Set
    End Property

    Public Property locState() As String
        Get
            Dim locStateRet As String
            locStateRet = mColProperties("locState")
            locState = locStateRet
        End Get
        Set(ByVal sNewValue As String)
            ' The state, street direction and suffix direction fields keep only two characters, so
            ' "Texas" is stored as "Te".
            If Len(sNewValue) > 2 Then sNewValue = Mid(sNewValue, 1, 2)
            If mColProperties("locState") <> sNewValue Then
                HasChanged = True
                mColProperties("locState") = sNewValue
            End If
        End Set
    End Property

    Public Property locStrSuffix() As String
        Get
            Dim locStrSuffixRet As String
            locStrSuffixRet = mColProperties("locStrSuffix")
            locStrSuffix = locStrSuffixRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 5 Then sNewValue = Mid(sNewValue, 1, 5)
            If mColProperties("locStrSuffix") <> sNewValue Then
                HasChanged = True
                mColProperties("locStrSuffix") = sNewValue
            End If
        End Set
    End Property

    Public Property locAddressStreetSuffixDirection() As String
        Get
            Dim locAddressStreetSuffixDirectionRet As String
            locAddressStreetSuffixDirectionRet = mColProperties("locAddressStreetSuffixDirection")
            locAddressStreetSuffixDirection = locAddressStreetSuffixDirectionRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 2 Then sNewValue = Mid(sNewValue, 1, 2)
            If mColProperties("locAddressStreetSuffixDirection") <> sNewValue Then
                HasChanged = True
                mColProperties("locAddressStreetSuffixDirection") = sNewValue
            End If
        End Set
    End Property

    Public Property locStrName() As String
        Get
            Dim locStrNameRet As String
            locStrNameRet = mColProperties("locStrName")
            locStrName = locStrNameRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 30 Then sNewValue = Mid(sNewValue, 1, 30)
            If mColProperties("locStrName") <> sNewValue Then
                HasChanged = True
                mColProperties("locStrName") = sNewValue
            End If
        End Set
    End Property

    Public Property locStrDir() As String
        Get
            Dim locStrDirRet As String
            locStrDirRet = mColProperties("locStrDir")
            locStrDir = locStrDirRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 2 Then sNewValue = Mid(sNewValue, 1, 2)
            If mColProperties("locStrDir") <> sNewValue Then
                HasChanged = True
                mColProperties("locStrDir") = sNewValue
            End If
        End Set
    End Property

    Public Property locAddressStreetPreType() As String
        Get
            Dim locAddressStreetPreTypeRet As String
            locAddressStreetPreTypeRet = mColProperties("locAddressStreetPreType")
            locAddressStreetPreType = locAddressStreetPreTypeRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 14 Then sNewValue = Mid(sNewValue, 1, 14)
            If mColProperties("locAddressStreetPreType") <> sNewValue Then
                HasChanged = True
                mColProperties("locAddressStreetPreType") = sNewValue
            End If
        End Set
    End Property

    Public Property locStrNo() As String
        Get
            Dim locStrNoRet As String
            locStrNoRet = mColProperties("locStrNo")
            locStrNo = locStrNoRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 10 Then sNewValue = Mid(sNewValue, 1, 10)
            If mColProperties("locStrNo") <> sNewValue Then
                HasChanged = True          'Flag that data has changed
                mColProperties("locStrNo") = sNewValue     'Modify property data
            End If
        End Set
    End Property

    Public Property locStrNo2() As String
        Get
            Dim locStrNo2Ret As String
            locStrNo2Ret = mColProperties("locAddressStreetNumber2")
            locStrNo2 = locStrNo2Ret
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 10 Then sNewValue = Mid(sNewValue, 1, 10)
            If mColProperties("locAddressStreetNumber2") <> sNewValue Then
                HasChanged = True          'Flag that data has changed
                mColProperties("locAddressStreetNumber2") = sNewValue     'Modify property data
            End If
        End Set
    End Property


    Public Property legalDescription() As String
        Get
            Dim legalDescriptionRet As String
            legalDescriptionRet = mColProperties("legalDescription")
            legalDescription = legalDescriptionRet
        End Get
        Set(ByVal sNewValue As String)
            ' This has the largest limit in the class, 4000 characters, against 255 for
            ' locDescription and 30 or fewer for the address parts.
            If Len(sNewValue) > 4000 Then sNewValue = Mid(sNewValue, 1, 4000)
            If mColProperties("legalDescription") <> sNewValue Then
                HasChanged = True
                mColProperties("legalDescription") = sNewValue
            End If
        End Set
    End Property

    Public Property theProperty() As RealProperty
        Get
            Dim thePropertyRet As RealProperty
            thePropertyRet = mColProperties("theProperty")
            theProperty = thePropertyRet
        End Get
        Set(ByVal Value As RealProperty)
            ' Passing Nothing is ignored, so an existing link is kept. A non-null property also
            ' copies its propertyId through the propertyId setter, keeping the stored key in step
            ' with the link.
            If Not Value Is Nothing Then
                mColProperties("theProperty") = Value
                propertyId = Value.propertyId
            End If
        End Set
    End Property

    Public Property propertyId() As Integer
        Get
            Dim propertyIdRet As Integer
            ' The getter ignores the stored "propertyId" entry and reads the linked RealProperty
            ' instead, so its value follows whatever theProperty currently holds.
            propertyIdRet = theProperty.propertyId
            propertyId = propertyIdRet
        End Get
        Set(ByVal iNewValue As Integer)
            ' Like descriptionId, this writes without setting HasChanged.
            mColProperties("propertyId") = iNewValue
        End Set
    End Property

    Public Property secondaryAddress() As String
        Get
            Dim secondaryAddressRet As String
            secondaryAddressRet = mColProperties("secondaryAddress")
            secondaryAddress = secondaryAddressRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 30 Then sNewValue = Mid(sNewValue, 1, 30)
            If mColProperties("secondaryAddress") <> sNewValue Then
                HasChanged = True
                mColProperties("secondaryAddress") = sNewValue
            End If
        End Set
    End Property

    Public Property country() As String
        Get
            Dim countryRet As String
            countryRet = mColProperties("country")
            country = countryRet
        End Get
        Set(ByVal sNewValue As String)
            If Len(sNewValue) > 3 Then sNewValue = Mid(sNewValue, 1, 3)
            If mColProperties("country") <> sNewValue Then
                HasChanged = True
                mColProperties("country") = sNewValue
            End If
        End Set
    End Property

    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Description
        'USE: This function will clone a real property description object from an
        '     existing description object
        'RETV: cloned object
        On Error GoTo ERROR_HANDLER
        Dim oDescription As New Description
        With oDescription
            ' Each value goes through the copy's setters, so the same truncation applies, and
            ' those setters may raise HasChanged on the copy. That is why HasChanged is
            ' overwritten with the source's flag once the copy is filled.
            .BegEffDate = BegEffDate
            .BegTaxYear = BegTaxYear
            .ChangeTimeStamp = ChangeTimeStamp
            .descriptionId = descriptionId
            .EffStatus = EffStatus
            .EndEffDate = EndEffDate
            .EndTaxYear = EndTaxYear
            .legalDescription = legalDescription
            .locDescription = locDescription
            .locCity = locCity
            .locState = locState
            .locStrDir = locStrDir
            .locStrName = locStrName
            .locStrNo = locStrNo
            .locStrNo2 = locStrNo2
            .locAddressStreetPreType = locAddressStreetPreType
            .locStrSuffix = locStrSuffix
            .locAddressStreetSuffixDirection = locAddressStreetSuffixDirection
            .locZipCode = locZipCode
            .country = country
            .secondaryAddress = secondaryAddress
            ' The property link (and with it propertyId) is shared, when there is one.
            If TypeOf mColProperties("theProperty") Is RealProperty Then
                .theProperty = theProperty
            End If
            .HasChanged = HasChanged
            .IsDeleted = IsDeleted
            ' The copy is always marked new, whatever the source's state, while IsDeleted,
            ' IsLoaded and HasChanged are carried over.
            .IsNew = True
            .IsLoaded = IsLoaded
        End With
        clone = oDescription
        GoTo ERROR_CONTINUE
ERROR_HANDLER:
        validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
ERROR_CONTINUE:
        ' clone already holds the reference, so clearing the local variable does not clear the
        ' returned object. If an error occurs, clone is never assigned and the caller gets
        ' Nothing.
        oDescription = Nothing
    End Function

    ''' <summary>
    ''' Loads this object from the database for one tax year. The requested year is first mapped to
    ''' its effective year, then the description is fetched for the linked property's Id and
    ''' unpacked into this instance.
    ''' </summary>
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim iEffTaxYear As Integer
        Dim data(,) As String
        Dim dt As DataTable
        On Error GoTo ERROR_HANDLER
        getInfo = False
        ' On failure the calendar call has already filled lErrNo and sErrDescr, so the function
        ' just exits and returns False.
        If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.setContext(lErrNo:=lErrNo, sErrDescr:=sErrDescr) = False Then Exit Function
        ' This reads theProperty.Id, so a RealProperty must be linked before getInfo is called.
        If goTranConnect.tran.getDescription(theProperty.Id, iEffTaxYear, data, dt, lErrNo, sErrDescr) = False Then Exit Function
        ' Only the first row is unpacked. With zero rows, Rows(0) raises, and the handler records
        ' the error while the function returns False.
        If Unpack(Me, data, dt.Rows(0), 0, lErrNo, sErrDescr) = False Then Exit Function
        getInfo = True
        Exit Function
ERROR_HANDLER:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Fills a caller-supplied array with seven address parts. The order is direction, number,
    ''' name, suffix, city, state and zip; the second street number, pre-type, suffix direction,
    ''' country and secondary address are not included.
    ''' </summary>
    Public Function getTaxBillData(ByRef sLocAddress() As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'USE: This obtains the data about the address from the parcel and fills the
        '     7 element array
        'ARGS: sLocAddress      Contains 7 elements of the location address
        'RETV: Returns True if no errors occur
        On Error GoTo ERROR_HANDLER
        getTaxBillData = False
        ' When myUBound reports -1, the array is left untouched and the function still returns
        ' True. An array with fewer than seven slots raises on assignment and returns False
        ' through the handler.
        If myUBound(sLocAddress, 1) <> -1 Then
            sLocAddress(0) = locStrDir
            sLocAddress(1) = locStrNo
            sLocAddress(2) = locStrName
            sLocAddress(3) = locStrSuffix
            sLocAddress(4) = locCity
            sLocAddress(5) = locState
            sLocAddress(6) = locZipCode
        End If
        getTaxBillData = True
        Exit Function
ERROR_HANDLER:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getTaxBillData", msOBJECTNAME)
    End Function

    Public Function unpackForProperty(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'USE: This function will read a set of data and populate this object with the sata
        '     then it will set the IsLoaded Property is True and the HasChanged property
        '     to false.
        'ARGS: sData            The 2 dimensional sData array to be read
        'RETV: Returns True if no errors and objects could be populated
        '      Returns false if errors occur during this process
        Dim x As Integer
        ' x is never assigned, so it stays 0 and every read below takes column 0 of the second
        ' dimension.
        On Error GoTo ERROR_HANDLER

        unpackForProperty = False
        ' The description occupies slots 27 to 48 of the first dimension. Under Option Strict Off
        ' the strings are converted implicitly, so a non-numeric id or year slot raises and ends
        ' in the handler with False.
        descriptionId = sData(27, x)
        BegEffDate = sData(30, x)
        BegTaxYear = sData(28, x)
        EndEffDate = sData(31, x)
        EndTaxYear = sData(29, x)
        legalDescription = sData(32, x)
        locStrDir = sData(33, x)
        locStrNo = sData(34, x)
        locStrName = sData(35, x)
        locStrSuffix = sData(36, x)
        locCity = sData(37, x)
        locState = sData(38, x)
        locZipCode = sData(39, x)
        locDescription = sData(40, x)
        UserId = sData(41, x)
        EffStatus = sData(42, x)
        ChangeTimeStamp = sData(43, x)
        locStrNo2 = sData(44, x)
        locAddressStreetPreType = sData(45, x)
        locAddressStreetSuffixDirection = sData(46, x)
        country = sData(47, x)
        secondaryAddress = sData(48, x)

        ' The setters above raise HasChanged as they fill the object, so the flags are reset only
        ' after every field is loaded.
        IsNew = False
        HasChanged = False
        IsLoaded = True
        unpackForProperty = True
        Exit Function
ERROR_HANDLER:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unPackForProperty", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Hands the location parts to extract callers through ByRef arguments, joining the street
    ''' parts into one string while passing city, state, zip and description through unchanged.
    ''' </summary>
    Public Function obtainExtractInformation(ByRef sLocationAddress As String, ByRef sLocationCity As String, ByRef sLocationState As String, ByRef sLocationZipCode As String, ByRef sLocationDescr As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'USE: This Function read in from the description object the location address
        'ARGS: sLocationAddress         String to recieve the street
        '      sLocationCity            String to recieve the city
        '      sLocationState           String to recieve the state
        '      sLocationZipCode         String to recieve the Zip Code
        '      sLocationDescr           String to receive the Location description
        'RETV: Function returns True if successful and object information is read into
        '      arguments outlined above.  If False, an error has occurred.

        On Error GoTo ERROR_HANDLER

        sLocationAddress = locStrNo
        ' Each step trims before appending, which keeps an empty middle part from leaving a double
        ' space. For number "12", direction "", name "Main" and suffix "St", the steps give "12 ",
        ' then "12 Main", then "12 Main St". An empty suffix leaves a trailing space, as in "12
        ' Main ".
        sLocationAddress = Trim(sLocationAddress) + " " + locStrDir
        sLocationAddress = Trim(sLocationAddress) + " " + locStrName
        sLocationAddress = Trim(sLocationAddress) + " " + locStrSuffix
        sLocationCity = locCity
        sLocationState = locState
        sLocationZipCode = locZipCode
        sLocationDescr = locDescription

        obtainExtractInformation = True
        Exit Function
ERROR_HANDLER:
        validateError(moErrorHandler, lErrNo, sErrDescr, "obtainExtractInformation", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Returns the description rows for a property ID in the caller's table without filling this
    ''' object, so no linked RealProperty is needed.
    ''' </summary>
    Public Function getDescriptionInfo(ByVal mPropertyID As Integer, ByRef dtTable As DataTable, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'USE: This function will obtain the description rows of a property from the database
        '     via a globally created tran object.
        'ARGS: mPropertyID      Used as the Identifier to find the desired property
        '      dtTable          Table to receive the description rows
        '      iTaxYear         The tax year to be read
        'RETV: Returns True if rows were found. False if none or an error has occurred.
        Dim iEffTaxYear As Integer
        Dim data(,) As String
        On Error GoTo ERROR_HANDLER
        getDescriptionInfo = False

        ' Here the context is set before the effective year is looked up, the reverse of the order
        ' in getInfo.
        If goTranConnect.setContext(lErrNo:=lErrNo, sErrDescr:=sErrDescr) = False Then Exit Function

        'Find out what the effective is...
        If goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' The raw array filled by the call is not used; only dtTable matters to the caller.
        If goTranConnect.tran.getDescriptionByPropertyIdIntoTable(mPropertyID, iEffTaxYear, data, dtTable, lErrNo, sErrDescr) = False Then Exit Function

        ' An empty result returns False just as a failed step does.
        If dtTable.Rows.Count > 0 Then
            getDescriptionInfo = True
        Else
            getDescriptionInfo = False
        End If
        Exit Function
ERROR_HANDLER:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getDescriptionInfo", msOBJECTNAME)
    End Function


End Class

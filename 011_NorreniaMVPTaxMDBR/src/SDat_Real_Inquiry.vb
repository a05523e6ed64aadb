''' <summary>
''' State assessment record for one property and tax year. Each field is held by key in
''' mColProperties and read from the row column named for that key in mColDBNames. Keys, property
''' names and column names, numeric suffixes included, must stay in step with one another.
''' </summary>
Public Class SDat_Real_Inquiry
    Inherits Norrenia.MVPTax.MD.BR.Base

#Region "PrivateVariables"
    ''' <summary>
    ''' Each instance gets its own Collection, and only getInfo adds to it.
    ''' </summary>
    Private mcolSDATRealInquiry As New Collection
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Registers every key with a starting value and a column name. The type of each starting value
    ''' also fixes what a null column becomes in unPackme. Keys seeded with 0 reload as 0, and keys
    ''' seeded with " " reload as a single space.
    ''' </summary>
    Public Sub New()
        ' Visual Basic requires MyBase.New to be the first statement of a constructor, so the base
        ' object exists before msOBJECTNAME is set or any key is registered below.
        MyBase.New()
        ' msOBJECTNAME is the object name getInfo passes to validateError, so error reports from
        ' getInfo name this class.
        msOBJECTNAME = "SDat_Real_Inquiry"
        msEffectiveDating = "Date"
        ' The key is "id" while the property is sdatrealinquiryid and the column is
        ' msdatrealinquiryid. The getter and setter reach the value only through the literal "id",
        ' so renaming the key means editing both of them along with this call.
        Call InitializeProperty("id", 0, "msdatrealinquiryid")
        ' This Integer key is seeded with Int32 0 and read from mtaxyear. It is separate from the
        ' String key taxyear_1635 registered further down, and a load fills each key from its own
        ' column only.
        Call InitializeProperty("taxyear", 0, "mtaxyear")
        ' Like the other leading identifier keys, this one is seeded with Int32 0. A null
        ' minterfacecontrolid column therefore takes unPackme's numeric branch, and the key
        ' reloads as 0.
        Call InitializeProperty("interfacecontrolid", 0, "minterfacecontrolid")
        ' rownumber is read from the mrownumber column like any other field. Nothing in this class
        ' assigns or increments it apart from its setter and the load methods.
        Call InitializeProperty("rownumber", 0, "mrownumber")
        ' getInfo caches this object under CStr of this key after unPackme has overwritten it from
        ' the row. Worked case: a null mpropertyid column becomes Int32 0, so the cache entry key
        ' is "0" rather than the id passed to getInfo.
        Call InitializeProperty("propertyid", 0, "mpropertyid")
        ' Only this key and its column are registered in upper case. The getter and setter use
        ' this same upper-case key, while updateData reads the row through a lower-case column
        ' name.
        Call InitializeProperty("OLDLANDUSECODE_442", " ", "MOLDLANDUSECODE_442")
        ' A fresh object reads " " from this and every other space-seeded key. A test for an empty
        ' string or for Nothing is therefore False on unset text fields, and Trim is needed to see
        ' them as blank.
        Call InitializeProperty("utilitieswater_463", " ", "mutilitieswater_463")
        Call InitializeProperty("utilitiessewer_464", " ", "mutilitiessewer_464")
        Call InitializeProperty("locationwaterfront_465", " ", "mlocationwaterfront_465")
        Call InitializeProperty("locationrearlot_466", " ", "mlocationrearlot_466")
        Call InitializeProperty("streetpaved_467", " ", "mstreetpaved_467")
        Call InitializeProperty("streetunpaved_468", " ", "mstreetunpaved_468")
        ' The key is spelled influencommerindust_469 here and in the property, and with the m
        ' prefix in the column name. All three must keep that exact spelling.
        Call InitializeProperty("influencommerindust_469", " ", "minfluencommerindust_469")
        Call InitializeProperty("influencehistorical_470", " ", "minfluencehistorical_470")
        Call InitializeProperty("topographylevel_471", " ", "mtopographylevel_471")
        Call InitializeProperty("topographyrolling_472", " ", "mtopographyrolling_472")
        Call InitializeProperty("shaperectangular_473", " ", "mshaperectangular_473")
        ' Every key from 442 through 474 holds text, so unPackme's Case Else sends a null column
        ' for any of them back to " ".
        Call InitializeProperty("shapeirregular_474", " ", "mshapeirregular_474")
        ' These percent keys back Decimal properties but are seeded with Integer 0. Until a row is
        ' loaded they hold an Int32.
        Call InitializeProperty("countyexemptpercent_892", 0, "mcountyexemptpercent_892")
        ' The key is seeded with Int32 0 although its property is Decimal. The setter compares 0D
        ' against that Int32 numerically, so assigning 0 to a fresh object leaves HasChanged
        ' False.
        Call InitializeProperty("stateexemptpercent_908", 0, "mstateexemptpercent_908")
        Call InitializeProperty("priorexemptcntyperct_937", 0, "mpriorexemptcntyperct_937")
        Call InitializeProperty("priorexemptstpercent_950", 0, "mpriorexemptstpercent_950")
        ' This key backs an Integer property, so the seed type matches. If a load stores a
        ' fractional Decimal such as 1234.5, the getter returns 1234, because Visual Basic
        ' conversion to Integer rounds a half to the even neighbour; 1235.5 would give 1236.
        Call InitializeProperty("preflandvalue_985", 0, "mpreflandvalue_985")
        ' This is one of three circuit breaker value keys, with suffixes 994, 1073 and 1179. Each
        ' has its own column, and the class never copies or compares one against another.
        Call InitializeProperty("circuitbreakervalue_994", 0, "mcircuitbreakervalue_994")
        ' Dates in this record start as strings, with " " as the unset value. None starts as a
        ' DateTime. The DateTime branch in unPackme applies only to a key that an earlier load
        ' filled with a DateTime.
        Call InitializeProperty("dateassessed_1003", " ", "mdateassessed_1003")
        ' dateinspected_1009 and dateinspected_1082 are independent keys with their own columns.
        ' Changing one through its setter leaves the other untouched.
        Call InitializeProperty("dateinspected_1009", " ", "mdateinspected_1009")
        ' This is a text key. A non-text value a load puts here is stored as the row returns it
        ' and only becomes text when the String getter reads it.
        Call InitializeProperty("assessorcode_1015", " ", "massessorcode_1015")
        ' preflandassmt_1028 differs from preferentlandassmt_1197 and preflandassessment_1125 only
        ' by spelling and suffix. Each is its own key and its own column.
        Call InitializeProperty("preflandassmt_1028", 0, "mpreflandassmt_1028")
        ' preferentiallandval_1064 sits beside preflandvalue_985 and preferentlandvalue_1170. The
        ' suffix is what keeps the three apart in both mColProperties and mColDBNames.
        Call InitializeProperty("preferentiallandval_1064", 0, "mpreferentiallandval_1064")
        Call InitializeProperty("circuitbreakervalue_1073", 0, "mcircuitbreakervalue_1073")
        Call InitializeProperty("dateinspected_1082", " ", "mdateinspected_1082")
        ' Despite the mmccyy in its name, this key is plain text. Nothing here parses or checks
        ' its layout, so any string passed to the setter is kept exactly as given.
        Call InitializeProperty("dateassessed_mmccyy_1088", " ", "mdateassessed_mmccyy_1088")
        ' Integer keys seeded 0, such as this one, react to a null column in two ways. unPackme
        ' resets them to 0, while LoadUpdatesInCollection and LoadNewInCollection keep their last
        ' value.
        Call InitializeProperty("totalphaseinvalue_1098", 0, "mtotalphaseinvalue_1098")
        Call InitializeProperty("preflandphaseinval_1116", 0, "mpreflandphaseinval_1116")
        Call InitializeProperty("preflandassessment_1125", 0, "mpreflandassessment_1125")
        Call InitializeProperty("circuitbrphaseinval_1134", 0, "mcircuitbrphaseinval_1134")
        ' landvalue_1152, improvementsvalue_1161 and totalassessment_1188 are stored
        ' independently. The class never derives one from the others, so changing a component
        ' through its setter leaves the total as it was.
        Call InitializeProperty("landvalue_1152", 0, "mlandvalue_1152")
        Call InitializeProperty("improvementsvalue_1161", 0, "mimprovementsvalue_1161")
        Call InitializeProperty("preferentlandvalue_1170", 0, "mpreferentlandvalue_1170")
        Call InitializeProperty("circuitbreakervalue_1179", 0, "mcircuitbreakervalue_1179")
        Call InitializeProperty("totalassessment_1188", 0, "mtotalassessment_1188")
        Call InitializeProperty("preferentlandassmt_1197", 0, "mpreferentlandassmt_1197")
        Call InitializeProperty("circuitbreakerassmt_1206", 0, "mcircuitbreakerassmt_1206")
        Call InitializeProperty("baselandvalue_1215", 0, "mbaselandvalue_1215")
        Call InitializeProperty("baseimprovevalue_1224", 0, "mbaseimprovevalue_1224")
        ' proposedlandvalue_1233 and proposimprovevalue_1242 follow the same Integer pattern but
        ' are spelled differently (proposed versus propos). Each property refers to its key
        ' exactly as written here.
        Call InitializeProperty("proposedlandvalue_1233", 0, "mproposedlandvalue_1233")
        Call InitializeProperty("proposimprovevalue_1242", 0, "mproposimprovevalue_1242")
        ' noticeind_1251 and activitytaxyear_1252 are text keys. activitytaxyear_1252 is distinct
        ' from both the Integer taxyear key and the String taxyear_1635 key.
        Call InitializeProperty("noticeind_1251", " ", "mnoticeind_1251")
        Call InitializeProperty("activitytaxyear_1252", " ", "mactivitytaxyear_1252")
        Call InitializeProperty("description_1256", " ", "mdescription_1256")
        ' dateupdated_1296 is a text key with no tie to ChangeTimeStamp. updateData sets the
        ' timestamp but never writes this key.
        Call InitializeProperty("dateupdated_1296", " ", "mdateupdated_1296")
        ' countyassmtcredit_1304, stateassmtcredit_1313 and municassmtcredit_1322 are Integer
        ' keys, each read from its own column. The class computes no totals across them.
        Call InitializeProperty("countyassmtcredit_1304", 0, "mcountyassmtcredit_1304")
        Call InitializeProperty("stateassmtcredit_1313", 0, "mstateassmtcredit_1313")
        Call InitializeProperty("municassmtcredit_1322", 0, "mmunicassmtcredit_1322")
        Call InitializeProperty("cyclecode_1331", " ", "mcyclecode_1331")
        ' premuniassmtcr_1368 and currentmuniassmtcr_1377 are separate Integer keys, and nothing
        ' in this class copies one into the other.
        Call InitializeProperty("premuniassmtcr_1368", 0, "mpremuniassmtcr_1368")
        Call InitializeProperty("currentmuniassmtcr_1377", 0, "mcurrentmuniassmtcr_1377")
        Call InitializeProperty("currentcrstatuscode_1386", " ", "mcurrentcrstatuscode_1386")
        Call InitializeProperty("precrstatuscode_1387", " ", "mprecrstatuscode_1387")
        ' The three pryear3 keys (1388, 1397, 1406) are Integer keys seeded with 0. Only a load or
        ' their own setters change them.
        Call InitializeProperty("pryear3stateassmtcr_1388", 0, "mpryear3stateassmtcr_1388")
        Call InitializeProperty("pryear3cntyassmtcr_1397", 0, "mpryear3cntyassmtcr_1397")
        Call InitializeProperty("pryear3muniassmtcr_1406", 0, "mpryear3muniassmtcr_1406")
        Call InitializeProperty("criticalareacode_1527", " ", "mcriticalareacode_1527")
        Call InitializeProperty("zoningchangedate_1529", " ", "mzoningchangedate_1529")
        Call InitializeProperty("taxcourtdate_1537", " ", "mtaxcourtdate_1537")
        Call InitializeProperty("appealboarddate_1545", " ", "mappealboarddate_1545")
        ' Keys with the sdate_ prefix keep that prefix in the column name too. The m is added in
        ' front of the whole key, which gives column names beginning msdate_.
        Call InitializeProperty("sdate_valuechangedate_1553", " ", "msdate_valuechangedate_1553")
        Call InitializeProperty("sdate_creditchangedate_1561", " ", "msdate_creditchangedate_1561")
        Call InitializeProperty("sdate_permittype_1569", " ", "msdate_permittype_1569")
        Call InitializeProperty("dwellinggrade_1570", " ", "mdwellinggrade_1570")
        Call InitializeProperty("dwellingconstcode_1571", " ", "mdwellingconstcode_1571")
        Call InitializeProperty("dwellingstorycode_1573", " ", "mdwellingstorycode_1573")
        Call InitializeProperty("dwellingconditcode_1575", " ", "mdwellingconditcode_1575")
        Call InitializeProperty("dwellingtype_1576", " ", "mdwellingtype_1576")
        ' yearbuilt_ccyy_1578 is text seeded " ", so an unset year reads back as a space, not 0.
        ' CInt on an unloaded object's value raises an InvalidCastException rather than returning
        ' 0.
        Call InitializeProperty("yearbuilt_ccyy_1578", " ", "myearbuilt_ccyy_1578")
        Call InitializeProperty("setno_1582", " ", "msetno_1582")
        Call InitializeProperty("subsetno_1587", " ", "msubsetno_1587")
        Call InitializeProperty("landvaluationunit_1592", " ", "mlandvaluationunit_1592")
        Call InitializeProperty("numofdwellingunits_1593", " ", "mnumofdwellingunits_1593")
        Call InitializeProperty("numberofstories_1597", " ", "mnumberofstories_1597")
        Call InitializeProperty("structurearea_1599", " ", "mstructurearea_1599")
        ' landarea_1606, effectivewidth_1619 and effectivedepth_1627 back Decimal properties but
        ' are seeded with Int32 0, like the percent keys. unPackme also resets them to Int32 0
        ' when their column is null.
        Call InitializeProperty("landarea_1606", 0, "mlandarea_1606")
        Call InitializeProperty("landunitofmeasure_1618", " ", "mlandunitofmeasure_1618")
        Call InitializeProperty("effectivewidth_1619", 0, "meffectivewidth_1619")
        Call InitializeProperty("effectivedepth_1627", 0, "meffectivedepth_1627")
        ' This String tax year key is separate from the Integer taxyear key. It starts as " ", so
        ' any comparison with the Integer taxyear needs a conversion that allows for the space.
        Call InitializeProperty("taxyear_1635", " ", "mtaxyear_1635")
        Call InitializeProperty("municipalassessment_1657", 0, "mmunicipalassessment_1657")
        Call InitializeProperty("municipalassmtcr_1684", 0, "mmunicipalassmtcr_1684")
        ' The homeownerpg keys are also Decimal properties seeded with Int32 0. The getter's
        ' conversion makes the first read of a fresh object return 0D.
        Call InitializeProperty("homeownerpgtotalcr_1693", 0, "mhomeownerpgtotalcr_1693")
        Call InitializeProperty("homeownerpgcntyliab_1700", 0, "mhomeownerpgcntyliab_1700")
        Call InitializeProperty("homeownerpgmuniliab_1707", 0, "mhomeownerpgmuniliab_1707")
        ' The _n suffix is part of both the key and the column name, so every lookup for this
        ' field must include it.
        Call InitializeProperty("taxrollindicator_1714_n", " ", "mtaxrollindicator_1714_n")
        Call InitializeProperty("taxrollbillingdate_1715", " ", "mtaxrollbillingdate_1715")
        ' ward_1930 and accountno_1932 are text keys seeded " ". A row with null columns for them
        ' reloads each as a single space through unPackme.
        Call InitializeProperty("ward_1930", " ", "mward_1930")
        Call InitializeProperty("accountno_1932", " ", "maccountno_1932")
        ' activitytype2_1962_n and activity2date_1963 are paired only by name. The class never
        ' reads one when setting the other, and the same holds for the type3 and activity3 keys
        ' below.
        Call InitializeProperty("activitytype2_1962_n", " ", "mactivitytype2_1962_n")
        Call InitializeProperty("activity2date_1963", " ", "mactivity2date_1963")
        Call InitializeProperty("activitytype3_1971_n", " ", "mactivitytype3_1971_n")
        Call InitializeProperty("activity3date_1972", " ", "mactivity3date_1972")
        ' recordcreationdate_1980 and recorddeletiondate_1988 are plain text. Nothing here
        ' compares them with IsDeleted, which the Load methods set to False regardless of these
        ' values.
        Call InitializeProperty("recordcreationdate_1980", " ", "mrecordcreationdate_1980")
        Call InitializeProperty("recorddeletiondate_1988", " ", "mrecorddeletiondate_1988")
        Call InitializeProperty("assessmentcycyr_1996_n", " ", "massessmentcycyr_1996_n")
        ' To add a field, register it here and add a property that uses the same key string. Its
        ' column then has to be present in every row given to unPackme or the Load methods, since
        ' dtRow.Item is read for each mapped key.
        Call InitializeProperty("filerecordtype_2000_n", " ", "mfilerecordtype_2000_n")

    End Sub

#End Region


#Region "properties"
    ''' <summary>
    ''' The override has an empty body, so calling Dispose on this type runs nothing here and does
    ''' not pass on to MyBase.Dispose.
    ''' </summary>
    Public Overrides Sub Dispose()

    End Sub

    ''' <summary>
    ''' The getter hands out the live Collection, not a copy. The setter replaces it, so several
    ''' instances can be given one shared Collection.
    ''' </summary>
    Public Property colSDATRealInquiry() As Collection
        Get
            ' getInfo only ever adds Me, so every entry one instance puts here is that same
            ' object. After loads for property 5 and then property 7, any entries under "5" and
            ' "7" both show property 7's values.
            colSDATRealInquiry = mcolSDATRealInquiry
        End Get
        Set(ByVal Value As Collection)
            ' Once a shared Collection is assigned, each instance's getInfo adds itself into that
            ' one Collection. Objects from several instances then sit together, keyed by property
            ' id.
            mcolSDATRealInquiry = Value
        End Set
    End Property
    ''' <summary>
    ''' The property name differs from its key. It reads and writes "id", the first key registered
    ''' in the constructor.
    ''' </summary>
    Public Property sdatrealinquiryid() As Integer
        Get
            ' The stored object is converted to Integer on each read. An Int32 seed passes
            ' straight through, but a loaded wider number outside the Int32 range raises an
            ' OverflowException here.
            sdatrealinquiryid = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the value already held leaves HasChanged untouched. The collection holds
            ' Object, so this comparison is late-bound. HasChanged is only ever raised in the
            ' setters. unPackme and LoadNewInCollection are what clear it.
            If mColProperties.Item("id") <> Value Then
                ' The flag is raised before the store, and no setter ever lowers it. Setting 5,
                ' then 7, then 5 again leaves HasChanged True even though the value is back where
                ' it started.
                HasChanged = True
                mColProperties.Item("id") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This returns the value unPackme took from the mtaxyear column, not the iTaxYear argument
    ''' getInfo was called with.
    ''' </summary>
    Public Property taxyear() As Integer
        Get
            taxyear = mColProperties.Item("taxyear")
        End Get
        Set(ByVal Value As Integer)
            ' The comparison is late-bound, and the held Int32 0 equals an Integer 0. Assigning 0
            ' to a fresh object therefore leaves HasChanged False.
            If mColProperties.Item("taxyear") <> Value Then
                HasChanged = True
                mColProperties.Item("taxyear") = Value
            End If
        End Set
    End Property
    Public Property interfacecontrolid() As Integer
        Get
            ' The Int32 seed converts directly. A loaded Int64 or Decimal also converts, as long
            ' as it fits the Int32 range.
            interfacecontrolid = mColProperties.Item("interfacecontrolid")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("interfacecontrolid") <> Value Then
                HasChanged = True
                mColProperties.Item("interfacecontrolid") = Value
            End If
        End Set
    End Property
    Public Property rownumber() As Integer
        Get
            rownumber = mColProperties.Item("rownumber")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("rownumber") <> Value Then
                HasChanged = True
                mColProperties.Item("rownumber") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting this after getInfo does not re-key the cache. The entry keeps the key that was
    ''' current when getInfo added it.
    ''' </summary>
    Public Property propertyid() As Integer
        Get
            propertyid = mColProperties.Item("propertyid")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("propertyid") <> Value Then
                HasChanged = True
                mColProperties.Item("propertyid") = Value
            End If
        End Set
    End Property

    Public Property utilitieswater_463() As String
        Get
            ' A fresh object returns " " here. After a load it returns whatever text the column
            ' held, padding included, because this getter does not trim.
            utilitieswater_463 = mColProperties.Item("utilitieswater_463")
        End Get
        Set(ByVal Value As String)
            ' String comparison is exact, so "A" and "A " count as different here, unlike
            ' OLDLANDUSECODE_442.
            If mColProperties.Item("utilitieswater_463") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("utilitieswater_463") = Value
            End If
        End Set
    End Property

    Public Property utilitiessewer_464() As String
        Get
            utilitiessewer_464 = mColProperties.Item("utilitiessewer_464")
        End Get
        Set(ByVal Value As String)
            ' Passing Nothing compares as an empty string, so against the " " seed it counts as a
            ' change, and Nothing is stored in place of the space.
            If mColProperties.Item("utilitiessewer_464") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("utilitiessewer_464") = Value
            End If
        End Set
    End Property

    Public Property locationwaterfront_465() As String
        Get
            locationwaterfront_465 = mColProperties.Item("locationwaterfront_465")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("locationwaterfront_465") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("locationwaterfront_465") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the only property that trims. Reads always come back trimmed, and an edit that
    ''' changes only leading or trailing spaces is ignored.
    ''' </summary>
    Public Property OLDLANDUSECODE_442() As String
        Get
            ' Trim turns the " " seed into "", so unlike the other text properties, an unset code
            ' reads back as an empty string. A held "R1  " reads back as "R1".
            OLDLANDUSECODE_442 = Trim(mColProperties.Item("OLDLANDUSECODE_442"))
        End Get
        Set(ByVal Value As String)
            ' Worked case: a held "R1 " and a Value of " R1" both trim to "R1", so nothing is
            ' stored and HasChanged stays as it was. A Value of "R2" differs and is stored.
            If Trim(mColProperties.Item("OLDLANDUSECODE_442")) <> Trim(Value) Then
                Me.HasChanged = True
                ' When the trimmed values differ, Value is stored as passed, padding included.
                mColProperties.Item("OLDLANDUSECODE_442") = Value
            End If
        End Set
    End Property

    Public Property locationrearlot_466() As String
        Get
            locationrearlot_466 = mColProperties.Item("locationrearlot_466")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("locationrearlot_466") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("locationrearlot_466") = Value
            End If
        End Set
    End Property

    Public Property streetpaved_467() As String
        Get
            streetpaved_467 = mColProperties.Item("streetpaved_467")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("streetpaved_467") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("streetpaved_467") = Value
            End If
        End Set
    End Property

    Public Property streetunpaved_468() As String
        Get
            streetunpaved_468 = mColProperties.Item("streetunpaved_468")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("streetunpaved_468") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("streetunpaved_468") = Value
            End If
        End Set
    End Property

    Public Property influencommerindust_469() As String
        Get
            influencommerindust_469 = mColProperties.Item("influencommerindust_469")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("influencommerindust_469") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("influencommerindust_469") = Value
            End If
        End Set
    End Property

    Public Property influencehistorical_470() As String
        Get
            influencehistorical_470 = mColProperties.Item("influencehistorical_470")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("influencehistorical_470") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("influencehistorical_470") = Value
            End If
        End Set
    End Property

    Public Property topographylevel_471() As String
        Get
            topographylevel_471 = mColProperties.Item("topographylevel_471")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("topographylevel_471") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("topographylevel_471") = Value
            End If
        End Set
    End Property

    Public Property topographyrolling_472() As String
        Get
            topographyrolling_472 = mColProperties.Item("topographyrolling_472")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("topographyrolling_472") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("topographyrolling_472") = Value
            End If
        End Set
    End Property

    Public Property shaperectangular_473() As String
        Get
            shaperectangular_473 = mColProperties.Item("shaperectangular_473")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("shaperectangular_473") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("shaperectangular_473") = Value
            End If
        End Set
    End Property

    Public Property shapeirregular_474() As String
        Get
            shapeirregular_474 = mColProperties.Item("shapeirregular_474")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("shapeirregular_474") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("shapeirregular_474") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The held value may be an Int32 (the constructor seed) or whatever a load stored. The getter
    ''' converts it to Decimal on every read.
    ''' </summary>
    Public Property countyexemptpercent_892() As Decimal
        Get
            countyexemptpercent_892 = mColProperties.Item("countyexemptpercent_892")
        End Get
        Set(ByVal Value As Decimal)
            ' A held Int32 0 and a Decimal 0 compare equal numerically, as do a loaded 12.50 and
            ' an assigned 12.5, so neither assignment raises HasChanged.
            If mColProperties.Item("countyexemptpercent_892") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("countyexemptpercent_892") = Value
            End If
        End Set
    End Property

    Public Property stateexemptpercent_908() As Decimal
        Get
            stateexemptpercent_908 = mColProperties.Item("stateexemptpercent_908")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("stateexemptpercent_908") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("stateexemptpercent_908") = Value
            End If
        End Set
    End Property

    Public Property priorexemptcntyperct_937() As Decimal
        Get
            ' priorexemptcntyperct_937 and priorexemptstpercent_950 are Decimal properties seeded
            ' with Int32 0, like countyexemptpercent_892 and stateexemptpercent_908.
            priorexemptcntyperct_937 = mColProperties.Item("priorexemptcntyperct_937")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("priorexemptcntyperct_937") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("priorexemptcntyperct_937") = Value
            End If
        End Set
    End Property

    Public Property priorexemptstpercent_950() As Decimal
        Get
            priorexemptstpercent_950 = mColProperties.Item("priorexemptstpercent_950")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("priorexemptstpercent_950") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("priorexemptstpercent_950") = Value
            End If
        End Set
    End Property

    Public Property preflandvalue_985() As Integer
        Get
            preflandvalue_985 = mColProperties.Item("preflandvalue_985")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("preflandvalue_985") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("preflandvalue_985") = Value
            End If
        End Set
    End Property

    Public Property circuitbreakervalue_994() As Integer
        Get
            circuitbreakervalue_994 = mColProperties.Item("circuitbreakervalue_994")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("circuitbreakervalue_994") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("circuitbreakervalue_994") = Value
            End If
        End Set
    End Property

    Public Property dateassessed_1003() As String
        Get
            ' If a load stored a DateTime here, this String getter returns it as text in Visual
            ' Basic's own conversion format, not in the column's layout.
            dateassessed_1003 = mColProperties.Item("dateassessed_1003")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dateassessed_1003") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dateassessed_1003") = Value
            End If
        End Set
    End Property

    Public Property dateinspected_1009() As String
        Get
            dateinspected_1009 = mColProperties.Item("dateinspected_1009")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dateinspected_1009") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dateinspected_1009") = Value
            End If
        End Set
    End Property

    Public Property assessorcode_1015() As String
        Get
            assessorcode_1015 = mColProperties.Item("assessorcode_1015")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assessorcode_1015") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("assessorcode_1015") = Value
            End If
        End Set
    End Property

    Public Property preflandassmt_1028() As Integer
        Get
            preflandassmt_1028 = mColProperties.Item("preflandassmt_1028")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("preflandassmt_1028") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("preflandassmt_1028") = Value
            End If
        End Set
    End Property

    Public Property preferentiallandval_1064() As Integer
        Get
            preferentiallandval_1064 = mColProperties.Item("preferentiallandval_1064")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("preferentiallandval_1064") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("preferentiallandval_1064") = Value
            End If
        End Set
    End Property

    Public Property circuitbreakervalue_1073() As Integer
        Get
            circuitbreakervalue_1073 = mColProperties.Item("circuitbreakervalue_1073")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("circuitbreakervalue_1073") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("circuitbreakervalue_1073") = Value
            End If
        End Set
    End Property

    Public Property dateinspected_1082() As String
        Get
            dateinspected_1082 = mColProperties.Item("dateinspected_1082")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dateinspected_1082") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dateinspected_1082") = Value
            End If
        End Set
    End Property

    Public Property dateassessed_mmccyy_1088() As String
        Get
            dateassessed_mmccyy_1088 = mColProperties.Item("dateassessed_mmccyy_1088")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dateassessed_mmccyy_1088") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dateassessed_mmccyy_1088") = Value
            End If
        End Set
    End Property

    Public Property totalphaseinvalue_1098() As Integer
        Get
            totalphaseinvalue_1098 = mColProperties.Item("totalphaseinvalue_1098")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("totalphaseinvalue_1098") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("totalphaseinvalue_1098") = Value
            End If
        End Set
    End Property

    Public Property preflandphaseinval_1116() As Integer
        Get
            preflandphaseinval_1116 = mColProperties.Item("preflandphaseinval_1116")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("preflandphaseinval_1116") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("preflandphaseinval_1116") = Value
            End If
        End Set
    End Property

    Public Property preflandassessment_1125() As Integer
        Get
            preflandassessment_1125 = mColProperties.Item("preflandassessment_1125")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("preflandassessment_1125") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("preflandassessment_1125") = Value
            End If
        End Set
    End Property

    Public Property circuitbrphaseinval_1134() As Integer
        Get
            circuitbrphaseinval_1134 = mColProperties.Item("circuitbrphaseinval_1134")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("circuitbrphaseinval_1134") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("circuitbrphaseinval_1134") = Value
            End If
        End Set
    End Property

    Public Property landvalue_1152() As Integer
        Get
            landvalue_1152 = mColProperties.Item("landvalue_1152")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("landvalue_1152") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("landvalue_1152") = Value
            End If
        End Set
    End Property

    Public Property improvementsvalue_1161() As Integer
        Get
            improvementsvalue_1161 = mColProperties.Item("improvementsvalue_1161")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("improvementsvalue_1161") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("improvementsvalue_1161") = Value
            End If
        End Set
    End Property

    Public Property preferentlandvalue_1170() As Integer
        Get
            preferentlandvalue_1170 = mColProperties.Item("preferentlandvalue_1170")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("preferentlandvalue_1170") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("preferentlandvalue_1170") = Value
            End If
        End Set
    End Property

    Public Property circuitbreakervalue_1179() As Integer
        Get
            circuitbreakervalue_1179 = mColProperties.Item("circuitbreakervalue_1179")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("circuitbreakervalue_1179") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("circuitbreakervalue_1179") = Value
            End If
        End Set
    End Property

    Public Property totalassessment_1188() As Integer
        Get
            totalassessment_1188 = mColProperties.Item("totalassessment_1188")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("totalassessment_1188") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("totalassessment_1188") = Value
            End If
        End Set
    End Property

    Public Property preferentlandassmt_1197() As Integer
        Get
            preferentlandassmt_1197 = mColProperties.Item("preferentlandassmt_1197")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("preferentlandassmt_1197") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("preferentlandassmt_1197") = Value
            End If
        End Set
    End Property

    Public Property circuitbreakerassmt_1206() As Integer
        Get
            circuitbreakerassmt_1206 = mColProperties.Item("circuitbreakerassmt_1206")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("circuitbreakerassmt_1206") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("circuitbreakerassmt_1206") = Value
            End If
        End Set
    End Property

    Public Property baselandvalue_1215() As Integer
        Get
            baselandvalue_1215 = mColProperties.Item("baselandvalue_1215")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("baselandvalue_1215") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("baselandvalue_1215") = Value
            End If
        End Set
    End Property

    Public Property baseimprovevalue_1224() As Integer
        Get
            baseimprovevalue_1224 = mColProperties.Item("baseimprovevalue_1224")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("baseimprovevalue_1224") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("baseimprovevalue_1224") = Value
            End If
        End Set
    End Property

    Public Property proposedlandvalue_1233() As Integer
        Get
            proposedlandvalue_1233 = mColProperties.Item("proposedlandvalue_1233")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("proposedlandvalue_1233") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("proposedlandvalue_1233") = Value
            End If
        End Set
    End Property

    Public Property proposimprovevalue_1242() As Integer
        Get
            proposimprovevalue_1242 = mColProperties.Item("proposimprovevalue_1242")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("proposimprovevalue_1242") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("proposimprovevalue_1242") = Value
            End If
        End Set
    End Property

    Public Property noticeind_1251() As String
        Get
            noticeind_1251 = mColProperties.Item("noticeind_1251")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("noticeind_1251") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("noticeind_1251") = Value
            End If
        End Set
    End Property

    Public Property activitytaxyear_1252() As String
        Get
            activitytaxyear_1252 = mColProperties.Item("activitytaxyear_1252")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("activitytaxyear_1252") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("activitytaxyear_1252") = Value
            End If
        End Set
    End Property

    Public Property description_1256() As String
        Get
            description_1256 = mColProperties.Item("description_1256")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("description_1256") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("description_1256") = Value
            End If
        End Set
    End Property

    Public Property dateupdated_1296() As String
        Get
            dateupdated_1296 = mColProperties.Item("dateupdated_1296")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dateupdated_1296") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dateupdated_1296") = Value
            End If
        End Set
    End Property

    Public Property countyassmtcredit_1304() As Integer
        Get
            countyassmtcredit_1304 = mColProperties.Item("countyassmtcredit_1304")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("countyassmtcredit_1304") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("countyassmtcredit_1304") = Value
            End If
        End Set
    End Property

    Public Property stateassmtcredit_1313() As Integer
        Get
            stateassmtcredit_1313 = mColProperties.Item("stateassmtcredit_1313")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("stateassmtcredit_1313") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("stateassmtcredit_1313") = Value
            End If
        End Set
    End Property

    Public Property municassmtcredit_1322() As Integer
        Get
            municassmtcredit_1322 = mColProperties.Item("municassmtcredit_1322")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("municassmtcredit_1322") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("municassmtcredit_1322") = Value
            End If
        End Set
    End Property

    Public Property cyclecode_1331() As String
        Get
            cyclecode_1331 = mColProperties.Item("cyclecode_1331")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("cyclecode_1331") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("cyclecode_1331") = Value
            End If
        End Set
    End Property

    Public Property premuniassmtcr_1368() As Integer
        Get
            premuniassmtcr_1368 = mColProperties.Item("premuniassmtcr_1368")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("premuniassmtcr_1368") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("premuniassmtcr_1368") = Value
            End If
        End Set
    End Property

    Public Property currentmuniassmtcr_1377() As Integer
        Get
            currentmuniassmtcr_1377 = mColProperties.Item("currentmuniassmtcr_1377")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("currentmuniassmtcr_1377") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("currentmuniassmtcr_1377") = Value
            End If
        End Set
    End Property

    Public Property currentcrstatuscode_1386() As String
        Get
            currentcrstatuscode_1386 = mColProperties.Item("currentcrstatuscode_1386")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("currentcrstatuscode_1386") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("currentcrstatuscode_1386") = Value
            End If
        End Set
    End Property

    Public Property precrstatuscode_1387() As String
        Get
            precrstatuscode_1387 = mColProperties.Item("precrstatuscode_1387")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("precrstatuscode_1387") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("precrstatuscode_1387") = Value
            End If
        End Set
    End Property

    Public Property pryear3stateassmtcr_1388() As Integer
        Get
            pryear3stateassmtcr_1388 = mColProperties.Item("pryear3stateassmtcr_1388")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("pryear3stateassmtcr_1388") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("pryear3stateassmtcr_1388") = Value
            End If
        End Set
    End Property

    Public Property pryear3cntyassmtcr_1397() As Integer
        Get
            pryear3cntyassmtcr_1397 = mColProperties.Item("pryear3cntyassmtcr_1397")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("pryear3cntyassmtcr_1397") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("pryear3cntyassmtcr_1397") = Value
            End If
        End Set
    End Property

    Public Property pryear3muniassmtcr_1406() As Integer
        Get
            pryear3muniassmtcr_1406 = mColProperties.Item("pryear3muniassmtcr_1406")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("pryear3muniassmtcr_1406") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("pryear3muniassmtcr_1406") = Value
            End If
        End Set
    End Property

    Public Property criticalareacode_1527() As String
        Get
            criticalareacode_1527 = mColProperties.Item("criticalareacode_1527")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("criticalareacode_1527") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("criticalareacode_1527") = Value
            End If
        End Set
    End Property

    Public Property zoningchangedate_1529() As String
        Get
            zoningchangedate_1529 = mColProperties.Item("zoningchangedate_1529")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("zoningchangedate_1529") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("zoningchangedate_1529") = Value
            End If
        End Set
    End Property

    Public Property taxcourtdate_1537() As String
        Get
            taxcourtdate_1537 = mColProperties.Item("taxcourtdate_1537")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("taxcourtdate_1537") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("taxcourtdate_1537") = Value
            End If
        End Set
    End Property

    Public Property appealboarddate_1545() As String
        Get
            appealboarddate_1545 = mColProperties.Item("appealboarddate_1545")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("appealboarddate_1545") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("appealboarddate_1545") = Value
            End If
        End Set
    End Property

    Public Property sdate_valuechangedate_1553() As String
        Get
            sdate_valuechangedate_1553 = mColProperties.Item("sdate_valuechangedate_1553")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("sdate_valuechangedate_1553") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("sdate_valuechangedate_1553") = Value
            End If
        End Set
    End Property

    Public Property sdate_creditchangedate_1561() As String
        Get
            sdate_creditchangedate_1561 = mColProperties.Item("sdate_creditchangedate_1561")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("sdate_creditchangedate_1561") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("sdate_creditchangedate_1561") = Value
            End If
        End Set
    End Property

    Public Property sdate_permittype_1569() As String
        Get
            sdate_permittype_1569 = mColProperties.Item("sdate_permittype_1569")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("sdate_permittype_1569") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("sdate_permittype_1569") = Value
            End If
        End Set
    End Property

    Public Property dwellinggrade_1570() As String
        Get
            dwellinggrade_1570 = mColProperties.Item("dwellinggrade_1570")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dwellinggrade_1570") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dwellinggrade_1570") = Value
            End If
        End Set
    End Property

    Public Property dwellingconstcode_1571() As String
        Get
            dwellingconstcode_1571 = mColProperties.Item("dwellingconstcode_1571")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dwellingconstcode_1571") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dwellingconstcode_1571") = Value
            End If
        End Set
    End Property

    Public Property dwellingstorycode_1573() As String
        Get
            dwellingstorycode_1573 = mColProperties.Item("dwellingstorycode_1573")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dwellingstorycode_1573") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dwellingstorycode_1573") = Value
            End If
        End Set
    End Property

    Public Property dwellingconditcode_1575() As String
        Get
            dwellingconditcode_1575 = mColProperties.Item("dwellingconditcode_1575")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dwellingconditcode_1575") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dwellingconditcode_1575") = Value
            End If
        End Set
    End Property

    Public Property dwellingtype_1576() As String
        Get
            dwellingtype_1576 = mColProperties.Item("dwellingtype_1576")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("dwellingtype_1576") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("dwellingtype_1576") = Value
            End If
        End Set
    End Property

    Public Property yearbuilt_ccyy_1578() As String
        Get
            yearbuilt_ccyy_1578 = mColProperties.Item("yearbuilt_ccyy_1578")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("yearbuilt_ccyy_1578") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("yearbuilt_ccyy_1578") = Value
            End If
        End Set
    End Property

    Public Property setno_1582() As String
        Get
            setno_1582 = mColProperties.Item("setno_1582")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("setno_1582") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("setno_1582") = Value
            End If
        End Set
    End Property

    Public Property subsetno_1587() As String
        Get
            subsetno_1587 = mColProperties.Item("subsetno_1587")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("subsetno_1587") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("subsetno_1587") = Value
            End If
        End Set
    End Property

    Public Property landvaluationunit_1592() As String
        Get
            landvaluationunit_1592 = mColProperties.Item("landvaluationunit_1592")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("landvaluationunit_1592") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("landvaluationunit_1592") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Counts and areas in this group are text. An unset value is " ", not 0, so numeric use has to
    ''' allow for it.
    ''' </summary>
    Public Property numofdwellingunits_1593() As String
        Get
            numofdwellingunits_1593 = mColProperties.Item("numofdwellingunits_1593")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("numofdwellingunits_1593") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("numofdwellingunits_1593") = Value
            End If
        End Set
    End Property

    Public Property numberofstories_1597() As String
        Get
            numberofstories_1597 = mColProperties.Item("numberofstories_1597")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("numberofstories_1597") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("numberofstories_1597") = Value
            End If
        End Set
    End Property

    Public Property structurearea_1599() As String
        Get
            structurearea_1599 = mColProperties.Item("structurearea_1599")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("structurearea_1599") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("structurearea_1599") = Value
            End If
        End Set
    End Property

    Public Property landarea_1606() As Decimal
        Get
            ' Decimal getter: the Int32 0 seed reads as 0D, and a loaded Double such as 1.25
            ' becomes 1.25D.
            landarea_1606 = mColProperties.Item("landarea_1606")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("landarea_1606") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("landarea_1606") = Value
            End If
        End Set
    End Property

    Public Property landunitofmeasure_1618() As String
        Get
            landunitofmeasure_1618 = mColProperties.Item("landunitofmeasure_1618")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("landunitofmeasure_1618") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("landunitofmeasure_1618") = Value
            End If
        End Set
    End Property

    Public Property effectivewidth_1619() As Decimal
        Get
            effectivewidth_1619 = mColProperties.Item("effectivewidth_1619")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("effectivewidth_1619") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("effectivewidth_1619") = Value
            End If
        End Set
    End Property

    Public Property effectivedepth_1627() As Decimal
        Get
            effectivedepth_1627 = mColProperties.Item("effectivedepth_1627")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("effectivedepth_1627") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("effectivedepth_1627") = Value
            End If
        End Set
    End Property

    Public Property taxyear_1635() As String
        Get
            taxyear_1635 = mColProperties.Item("taxyear_1635")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("taxyear_1635") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("taxyear_1635") = Value
            End If
        End Set
    End Property

    Public Property municipalassessment_1657() As Integer
        Get
            municipalassessment_1657 = mColProperties.Item("municipalassessment_1657")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("municipalassessment_1657") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("municipalassessment_1657") = Value
            End If
        End Set
    End Property

    Public Property municipalassmtcr_1684() As Integer
        Get
            municipalassmtcr_1684 = mColProperties.Item("municipalassmtcr_1684")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("municipalassmtcr_1684") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("municipalassmtcr_1684") = Value
            End If
        End Set
    End Property

    Public Property homeownerpgtotalcr_1693() As Decimal
        Get
            ' The held value is converted to Decimal on each read. Repeated reads return the same
            ' result and leave what is stored unchanged.
            homeownerpgtotalcr_1693 = mColProperties.Item("homeownerpgtotalcr_1693")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("homeownerpgtotalcr_1693") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("homeownerpgtotalcr_1693") = Value
            End If
        End Set
    End Property

    Public Property homeownerpgcntyliab_1700() As Decimal
        Get
            homeownerpgcntyliab_1700 = mColProperties.Item("homeownerpgcntyliab_1700")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("homeownerpgcntyliab_1700") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("homeownerpgcntyliab_1700") = Value
            End If
        End Set
    End Property

    Public Property homeownerpgmuniliab_1707() As Decimal
        Get
            homeownerpgmuniliab_1707 = mColProperties.Item("homeownerpgmuniliab_1707")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("homeownerpgmuniliab_1707") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("homeownerpgmuniliab_1707") = Value
            End If
        End Set
    End Property

    Public Property taxrollindicator_1714_n() As String
        Get
            taxrollindicator_1714_n = mColProperties.Item("taxrollindicator_1714_n")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("taxrollindicator_1714_n") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("taxrollindicator_1714_n") = Value
            End If
        End Set
    End Property

    Public Property taxrollbillingdate_1715() As String
        Get
            taxrollbillingdate_1715 = mColProperties.Item("taxrollbillingdate_1715")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("taxrollbillingdate_1715") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("taxrollbillingdate_1715") = Value
            End If
        End Set
    End Property

    Public Property ward_1930() As String
        Get
            ward_1930 = mColProperties.Item("ward_1930")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("ward_1930") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("ward_1930") = Value
            End If
        End Set
    End Property

    Public Property accountno_1932() As String
        Get
            ' When the column returns text, leading zeros are kept, because the String getter
            ' never converts through a number.
            accountno_1932 = mColProperties.Item("accountno_1932")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("accountno_1932") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("accountno_1932") = Value
            End If
        End Set
    End Property

    Public Property activitytype2_1962_n() As String
        Get
            activitytype2_1962_n = mColProperties.Item("activitytype2_1962_n")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("activitytype2_1962_n") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("activitytype2_1962_n") = Value
            End If
        End Set
    End Property

    Public Property activity2date_1963() As String
        Get
            activity2date_1963 = mColProperties.Item("activity2date_1963")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("activity2date_1963") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("activity2date_1963") = Value
            End If
        End Set
    End Property

    Public Property activitytype3_1971_n() As String
        Get
            activitytype3_1971_n = mColProperties.Item("activitytype3_1971_n")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("activitytype3_1971_n") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("activitytype3_1971_n") = Value
            End If
        End Set
    End Property

    Public Property activity3date_1972() As String
        Get
            activity3date_1972 = mColProperties.Item("activity3date_1972")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("activity3date_1972") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("activity3date_1972") = Value
            End If
        End Set
    End Property

    Public Property recordcreationdate_1980() As String
        Get
            recordcreationdate_1980 = mColProperties.Item("recordcreationdate_1980")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("recordcreationdate_1980") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("recordcreationdate_1980") = Value
            End If
        End Set
    End Property

    Public Property recorddeletiondate_1988() As String
        Get
            recorddeletiondate_1988 = mColProperties.Item("recorddeletiondate_1988")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("recorddeletiondate_1988") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("recorddeletiondate_1988") = Value
            End If
        End Set
    End Property

    Public Property assessmentcycyr_1996_n() As String
        Get
            assessmentcycyr_1996_n = mColProperties.Item("assessmentcycyr_1996_n")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assessmentcycyr_1996_n") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("assessmentcycyr_1996_n") = Value
            End If
        End Set
    End Property

    Public Property filerecordtype_2000_n() As String
        Get
            filerecordtype_2000_n = mColProperties.Item("filerecordtype_2000_n")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("filerecordtype_2000_n") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("filerecordtype_2000_n") = Value
            End If
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Loads the record for one property, tax year and effective date into this object and caches
    ''' the object under its property id. dttable goes back to the caller holding every row the
    ''' query returned, though only the first is unpacked. Returns False when setContext or the
    ''' query returns False, when unpacking fails, or when a runtime error occurs. lErrNo and sErrDescr are passed through
    ''' to those calls and to the error handler.
    ''' </summary>
    Public Function getInfo(ByVal mPropertyid As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                                                        ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Any runtime error jumps to PROC_ERR. That path reports it through validateError and
        ' exits with getInfo still False.
        On Error GoTo PROC_ERR
        ' bLoadNew goes to setContext as False. getInfo does not look at it again afterwards.
        Dim bLoadNew As Boolean = False
        'get the result set....call the method
        getInfo = False
        ' Stops before any query when the connection context cannot be set.
        If Not goTranConnect.setContext(bLoadNew, lErrNo, sErrDescr) Then Exit Function
        ' The query is filtered by property, tax year and effective date, and it fills dttable.
        ' lErrNo and sErrDescr are handed on as they stand, and a False result ends getInfo with
        ' False before any row is examined.
        If Not goTranConnect.tran.getPropertySdatInquiry(mPropertyid, iTaxYear, dtEffDate, dttable, lErrNo, sErrDescr) Then Exit Function
        ' An empty result is not a failure. Nothing is unpacked, the object keeps its earlier
        ' values, and getInfo still returns True. Callers must look at dttable.Rows.Count to tell
        ' whether a record was found.
        If dttable.Rows.Count > 0 Then
            ' Only the first row is used, even when the query returns more.
            If Me.unPackme(Me, Nothing, dttable.Rows.Item(0), 0, lErrNo, sErrDescr) Then
                ' The cached entry is this object itself, not a copy. A later getInfo on the same
                ' instance overwrites what the entry shows, even for another tax year or effective
                ' date. The key is the propertyid just read from the row, not the mPropertyid
                ' argument, and it carries no tax year or date. Collection.Add raises an error for
                ' a key already present, so the Add runs only when checkCollection returns False.
                If Not checkCollection(mcolSDATRealInquiry, CStr(propertyid)) Then mcolSDATRealInquiry.Add(Me, CStr(propertyid))
            Else
                ' An unpack failure leaves getInfo False while dttable still holds the rows. A
                ' caller that checks only Rows.Count could therefore take a record as loaded when
                ' getInfo has reported failure.
                Exit Function
            End If
        End If
        ' True means the context and query calls succeeded, and any row found was unpacked. It
        ' does not mean a row was found.
        getInfo = True
' The success path and the error path both leave through this label. The success path falls into
' it right after getInfo is set True.
PROC_EXIT:
        Exit Function
PROC_ERR:
        ' The literal "getInfo" names this method in the report, so it must be edited by hand if
        ' the method is renamed. The report uses the same lErrNo and sErrDescr variables the
        ' caller supplied.
        Call basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        ' Jumping back to PROC_EXIT leaves getInfo untouched. It is still False, because the only
        ' True assignment comes after every call that can fail.
        GoTo PROC_EXIT
    End Function


#Region "Collection process"
    ''' <summary>
    ''' Fills obj, which need not be Me, from one DataRow and marks it loaded and unchanged. Unlike
    ''' the Load methods, a null column replaces the current value with a type-based blank.
    ''' </summary>
    Public Overridable Function unPackme(ByRef obj As SDat_Real_Inquiry, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' sKey holds the key at the current index and serves only to look up that key's column
        ' name.
        Dim sKey As String
        Dim i As Integer
        ' Any exception in the loop, including one from a missing column, lands in the Catch and
        ' leaves unPackme False.
        Try
            ' obj is the object being written. getInfo passes Me, but any instance can be filled,
            ' and obj's own mColProperties and mColDBNames drive the loop.
            With obj
                ' Keys.Get(i) and Item(i) must refer to the same entry. The loop relies on the
                ' collection keeping its size and order while it runs.
                For i = 0 To .mColProperties.Count - 1
                    ' The key is taken by position so the writes below can use Item(i) directly,
                    ' while the column is found by name through sKey.
                    sKey = .mColProperties.Keys.Get(i)
                    ' Keys without a column name are left at their current values.
                    If Not .mColDBNames.Contains(sKey) Then Continue For
                    ' If a mapped column is absent from the row, dtRow.Item throws. The Catch then
                    ' reports it and unPackme returns False, with the keys before that point
                    ' already overwritten.
                    If dtRow.Item(.mColDBNames.Item(sKey)) Is DBNull.Value Then
                        ' The substitute for a null column is picked from the runtime type of the
                        ' value the key holds now, not from the column or property type. That
                        ' value is the constructor default or whatever an earlier load stored. A
                        ' key seeded with Int32 0, such as taxyear, comes back as 0 when its
                        ' column is null, as does a key holding a Decimal. Any key whose held value
                        ' is neither Int32, Decimal nor DateTime becomes a single space " ".
                        Select Case .mColProperties.Item(i).GetType().ToString
                            ' Worked case: a Decimal key holding 12.5 whose column is null becomes
                            ' Int32 0 here. Its Decimal getter then returns 0D, and the held type
                            ' matches the constructor seed again.
                            Case "System.Int32", "System.Decimal"
                                .mColProperties.Item(i) = 0
                            Case "System.DateTime"
                                ' The fixed date literal is written in place of null, so the key
                                ' keeps a DateTime type and reads back as that date, never as
                                ' Nothing.
                                .mColProperties.Item(i) = #1/1/1910#
                            Case Else
                                ' The single space matches the seed given to text keys, so a null
                                ' text column reloads to the value a never-loaded object shows.
                                ' OLDLANDUSECODE_442's getter trims it to an empty string.
                                .mColProperties.Item(i) = " "
                        End Select
                    Else

                        ' Non-null values are stored exactly as the row returns them. The typed
                        ' property getters convert on each read.
                        .mColProperties.Item(i) = dtRow.Item(.mColDBNames.Item(sKey))
                    End If
                Next
                ' Values were written straight into mColProperties, bypassing the setters. These
                ' flags are what mark the object as an existing, unchanged, loaded record.
                .IsNew = False
                ' The object counts as unchanged only once every key has been written. If a column
                ' fails, the Catch skips these three assignments, and the flags keep their earlier
                ' values.
                .HasChanged = False
                ' IsLoaded is set here but not in LoadUpdatesInCollection or LoadNewInCollection,
                ' so within this class only unPackme marks an object as loaded.
                .IsLoaded = True
                unPackme = True
            End With
        Catch ex As Exception
            ' unPackme keeps its default False here, and getInfo reads that as a failed unpack and
            ' skips caching.
            ErrHandle(ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Copies only the change timestamp and the old land use code from the row. Every other
    ''' property is left as it is.
    ''' </summary>
    Public Function updateData(ByVal Real_Inquiry_Row As DataRow, ByVal currDate As Date) As Boolean
        ' Errors here go to ErrHandle inside this method. The Load methods below rethrow theirs to
        ' the caller instead.
        Try
            ' The row must carry both the mchangetimestamp and the moldlandusecode_442 columns. A
            ' missing one throws inside the With and lands in the Catch.
            With Real_Inquiry_Row
                ' A null timestamp falls back to currDate. IIf evaluates both arguments before
                ' choosing, so any expression placed in either branch always runs.
                Me.ChangeTimeStamp = IIf(IsDBNull(.Item("mchangetimestamp")), currDate, .Item("mchangetimestamp"))
                ' This goes through the property setter, so HasChanged is raised only when the
                ' trimmed code differs from the trimmed current one. The column name here is
                ' lowercase. DataRow column lookup falls back to a case-insensitive match, so it
                ' reaches the column registered as MOLDLANDUSECODE_442.
                Me.OLDLANDUSECODE_442 = Trim(.Item("moldlandusecode_442"))
            End With
            ' True means both the timestamp and the code assignment completed. No other key of the
            ' object was read or written.
            updateData = True
        Catch ex As Exception
            ' On error, the function returns False after ErrHandle. The timestamp may already have
            ' been set by then, because it is assigned first.
            ErrHandle(ex)
        End Try
    End Function
    ''' <summary>
    ''' Applies a row's non-null columns on top of obj's current values and flags obj as a changed,
    ''' existing, undeleted record. A null column keeps the old value instead of being reset as in
    ''' unPackme.
    ''' </summary>
    Public Function LoadUpdatesInCollection(ByRef obj As SDat_Real_Inquiry, ByVal dtRow As DataRow) As Boolean
        Dim i As Integer
        Dim sKey As String
        Try
            ' obj need not be Me. Only obj's collections and flags are touched, and nothing is
            ' cached.
            With obj
                ' The loop mirrors unPackme key for key and differs only in what a null column
                ' does.
                For i = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys.Get(i)
                    ' As in unPackme, a key without a column name keeps its current value.
                    If Not .mColDBNames.Contains(sKey) Then Continue For
                    If dtRow.Item(.mColDBNames.Item(sKey)) Is DBNull.Value Then
                        ' Worked case: a row whose mlandvalue_1152 is null leaves landvalue_1152
                        ' at whatever obj held, for example an earlier 50000, instead of resetting
                        ' it to 0.
                        Continue For
                    Else
                        ' Values are copied as the row returns them, bypassing the setters.
                        ' HasChanged is not raised per column; the assignment after the loop sets
                        ' it once.
                        .mColProperties.Item(i) = dtRow.Item(.mColDBNames.Item(sKey))
                    End If
                Next
                ' HasChanged is forced True even when every copied column equals the old value.
                ' Any object passed through here is flagged changed.
                .HasChanged = True
                ' IsNew is cleared, so an object that LoadNewInCollection flagged as new counts as
                ' existing after an update pass.
                .IsNew = False
                ' IsDeleted is cleared unconditionally, undoing any earlier deletion flag on obj.
                .IsDeleted = False
            End With
            ' True is returned only after the whole row and all three flags are applied. A failure
            ' never returns False; the Catch rethrows instead.
            LoadUpdatesInCollection = True
            Exit Function
        Catch ex As Exception
            ' Errors reach the caller. Keys copied before the failure keep their new values, and
            ' none of the three flags is set, because the flags are assigned only after the loop.
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Same column copy as LoadUpdatesInCollection, but it flags obj as new and unchanged. Null
    ''' columns keep whatever obj already holds, which for a freshly constructed object are the
    ''' constructor defaults.
    ''' </summary>
    Public Function LoadNewInCollection(ByRef obj As SDat_Real_Inquiry, ByRef dtRow As DataRow) As Boolean
        Dim i As Integer
        Dim sKey As String
        ' Exceptions are rethrown, as in LoadUpdatesInCollection, rather than turned into a False
        ' result.
        Try
            ' obj and dtRow are both ByRef here, but neither reference is reassigned, so the
            ' caller's variables still point to the same object and row afterwards.
            With obj
                For i = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys.Get(i)
                    If Not .mColDBNames.Contains(sKey) Then Continue For
                    ' Worked case: for a freshly built object, a null mcyclecode_1331 column
                    ' leaves cyclecode_1331 at its " " seed, and a null mlandvalue_1152 leaves
                    ' landvalue_1152 at Int32 0.
                    If dtRow.Item(.mColDBNames.Item(sKey)) Is DBNull.Value Then
                        Continue For
                    Else
                        ' Each non-null column overwrites obj's value directly, without the
                        ' setters, so HasChanged stays untouched until the assignment after the
                        ' loop.
                        .mColProperties.Item(i) = dtRow.Item(.mColDBNames.Item(sKey))
                    End If
                Next
                ' The flags are the reverse of LoadUpdatesInCollection: IsNew True with HasChanged
                ' False.
                .IsNew = True
                ' Any setter call made after this load raises HasChanged again, while IsNew stays
                ' True.
                .HasChanged = False
                ' IsDeleted is cleared here too, so an object that was flagged deleted comes out
                ' of this call as an undeleted new record.
                .IsDeleted = False
            End With
            ' True means every mapped column was read. IsLoaded is left as it was, unlike in
            ' unPackme.
            LoadNewInCollection = True
            Exit Function
        Catch ex As Exception
            ' As in LoadUpdatesInCollection, keys copied before a failure stay changed and the
            ' flags are left as they were.
            Throw ex
        Finally
        End Try
    End Function

#End Region
#End Region
End Class

' Keeps one record as a keyed collection of boxed values inherited from Base, with a typed
' property over each key. The constructor registers every key with a default: a single space for
' text keys and Integer 0 for numeric ones, so every key exists as soon as an instance is created.
' Each getter reads its key from mColProperties and converts it to String, Integer or Decimal.
' Each setter writes only when the new value differs, and then raises HasChanged. The two Load
' functions copy the non-null columns of a DataRow into an instance through the column names in
' mColDBNames, then set HasChanged, IsNew and IsDeleted to mark the record either as an update or
' as new. Option Strict Off lets values such as the key from Keys.Get(X) be assigned to String
' without an explicit cast.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
''' <summary>
''' Relies on Base for mColProperties, mColDBNames, HasChanged, IsNew, IsDeleted, msOBJECTNAME,
''' msEffectiveDating and InitializeProperty, none of which is declared here. Every value of the
''' record lives in those inherited collections rather than in fields of this class.
''' </summary>
Public Class HTC
    Inherits Base
    ''' <summary>
    ''' Registers every key that the typed properties and the Load functions use. A property whose
    ''' key was not registered here would fail when its getter indexes mColProperties. The type of
    ''' the second argument matters, because the getters later unbox or convert exactly what was
    ''' stored.
    ''' </summary>
    Public Sub New()
        ' Sets the base-class object name and effective-dating field. Nothing in this class reads
        ' either one back.
        msOBJECTNAME = "HTC"
        msEffectiveDating = "Date"
        ' Numeric keys start as a boxed Integer 0, the exact type that the DirectCast in the
        ' Integer getters expects, so a freshly built object reads 0 without an
        ' InvalidCastException.
        InitializeProperty("taxyear", 0, "mtaxyear")
        InitializeProperty("id", 0, "mhtcid")
        InitializeProperty("rownumber", 0, "mrownumber")
        InitializeProperty("propertyid", 0, "mpropertyid")
        InitializeProperty("interfacecontrolid", 0, "minterfacecontrolid")
        ' Text keys start as a single space, not as Nothing, so the ToString call in each getter
        ' has a non-null object to work on before anything is loaded or set.
        InitializeProperty("federaladjgrossincomes_276", " ", "mfederaladjgrossincomes_276")
        InitializeProperty("block_7", " ", "mblock_7")
        InitializeProperty("lot_12", " ", "mlot_12")
        InitializeProperty("filler_16", " ", "mfiller_16")
        InitializeProperty("applicantname_30", " ", "mapplicantname_30")
        InitializeProperty("applicantnameline2_64", " ", "mapplicantnameline2_64")
        InitializeProperty("streetaddress_98", " ", "mstreetaddress_98")
        InitializeProperty("streetaddressline2_128", " ", "mstreetaddressline2_128")
        InitializeProperty("city_158", " ", "mcity_158")
        InitializeProperty("state_180", " ", "mstate_180")
        InitializeProperty("towncode_191", " ", "mtowncode_191")
        InitializeProperty("accountnumber_3", " ", "maccountnumber_3")
        InitializeProperty("statuscode_197", " ", "mstatuscode_197")
        InitializeProperty("statefileindicator_500", " ", "mstatefileindicator_500")
        InitializeProperty("certificateno_332", " ", "mcertificateno_332")
        InitializeProperty("creditissuedate_337", " ", "mcreditissuedate_337")
        InitializeProperty("batchnumber_351", " ", "mbatchnumber_351")
        InitializeProperty("prgeorgeholdharmlesqualcd_354", " ", "mprgeorgeholdharmlesqualcd_354")
        InitializeProperty("flagcode_355", " ", "mflagcode_355")
        InitializeProperty("applicationtypeindicator_356", " ", "mapplicationtypeindicator_356")
        InitializeProperty("holdharmlesscode_365", " ", "mholdharmlesscode_365")
        InitializeProperty("recapturedcreditsign_411", " ", "mrecapturedcreditsign_411")
        InitializeProperty("filler_430", " ", "mfiller_430")
        InitializeProperty("statereportingindicator_499", " ", "mstatereportingindicator_499")
        InitializeProperty("advaloremcode_194", " ", "madvaloremcode_194")
        ' From here on every default is Integer 0, including the keys behind the two Decimal
        ' properties; CDec in those getters turns the boxed 0 into 0D.
        InitializeProperty("assessmentpercentage_212", 0, "massessmentpercentage_212")
        InitializeProperty("countycode_1", 0, "mcountycode_1")
        InitializeProperty("interestdividendincome_265", 0, "minterestdividendincome_265")
        InitializeProperty("wageincome_258", 0, "mwageincome_258")
        InitializeProperty("federalpensionincome_253", 0, "mfederalpensionincome_253")
        InitializeProperty("railroadretirementincome_248", 0, "mrailroadretirementincome_248")
        InitializeProperty("socialsecurityincome_243", 0, "msocialsecurityincome_243")
        InitializeProperty("grossincome_236", 0, "mgrossincome_236")
        InitializeProperty("unichomesteadcreditassmt_229", 0, "munichomesteadcreditassmt_229")
        InitializeProperty("applicantbirthdate_277", 0, "mapplicantbirthdate_277")
        InitializeProperty("statehomestead_215", 0, "mstatehomestead_215")
        InitializeProperty("applicanttaxliabstprog_283", 0, "mapplicanttaxliabstprog_283")
        InitializeProperty("homesitecurtilageassmt_205", 0, "mhomesitecurtilageassmt_205")
        InitializeProperty("totalassessment_198", 0, "mtotalassessment_198")
        InitializeProperty("zipcode4_187", 0, "mzipcode4_187")
        InitializeProperty("zipcode_182", 0, "mzipcode_182")
        InitializeProperty("credityear_26", 0, "mcredityear_26")
        InitializeProperty("applicant_ssn_17", 0, "mapplicant_ssn_17")
        InitializeProperty("section_5", 0, "msection_5")
        InitializeProperty("ward_3", 0, "mward_3")
        InitializeProperty("countyhomesteadcredassmt_222", 0, "mcountyhomesteadcredassmt_222")
        InitializeProperty("applicationreceiveddate_357", 0, "mapplicationreceiveddate_357")
        InitializeProperty("countyholdharmlesscredit_418", 0, "mcountyholdharmlesscredit_418")
        InitializeProperty("countycreditspecialpro_412", 0, "mcountycreditspecialpro_412")
        InitializeProperty("recapturedcredit_405", 0, "mrecapturedcredit_405")
        InitializeProperty("spousesocialsecurityno_396", 0, "mspousesocialsecurityno_396")
        InitializeProperty("s7475frozenmunictaxliab_390", 0, "ms7475frozenmunictaxliab_390")
        InitializeProperty("s7475frozenmaxtaxliab_384", 0, "ms7475frozenmaxtaxliab_384")
        InitializeProperty("s7475municipaltaxrate_381", 0, "ms7475municipaltaxrate_381")
        InitializeProperty("s7475countytaxrate_378", 0, "ms7475countytaxrate_378")
        InitializeProperty("federaladjgrossincome_270", 0, "mfederaladjgrossincome_270")
        InitializeProperty("s7475_totalassessment_366", 0, "ms7475_totalassessment_366")
        InitializeProperty("unicholdharmlesscredit_424", 0, "municholdharmlesscredit_424")
        InitializeProperty("redemptiondate_345", 0, "mredemptiondate_345")
        InitializeProperty("totalcredit_326", 0, "mtotalcredit_326")
        InitializeProperty("excessfundingmunicipal_320", 0, "mexcessfundingmunicipal_320")
        ' excessfundingcounty_314 is exposed as Decimal while its default is a boxed Integer. The
        ' stored object stays an Integer until a different Decimal is assigned or a row is loaded
        ' over it.
        InitializeProperty("excessfundingcounty_314", 0, "mexcessfundingcounty_314")
        InitializeProperty("stateprogramcredit_308", 0, "mstateprogramcredit_308")
        InitializeProperty("unichomesteadtaxcredit_302", 0, "munichomesteadtaxcredit_302")
        InitializeProperty("countyhomesteadtaxcredit_296", 0, "mcountyhomesteadtaxcredit_296")
        InitializeProperty("taxessubjecttocredit_289", 0, "mtaxessubjecttocredit_289")
        InitializeProperty("s7475homesitecurtassmt_372", 0, "ms7475homesitecurtassmt_372")
    End Sub

    ''' <summary>
    ''' Text properties share one pattern: the getter returns the stored value's ToString, and the
    ''' setter compares that text with the new value and writes only on a difference. Assigning the
    ''' current text again, for example " " on a fresh object, leaves HasChanged untouched.
    ''' </summary>
    Public Property flagcode_355() As String
        Get
            ' ToString gives text whatever the boxed type is, so a numeric column loaded into this
            ' key still reads back as its string form.
            Return mColProperties.Item("flagcode_355").ToString()
        End Get
        Set(ByVal value As String)
            ' The comparison runs on text on both sides. A stored Integer 5 and a new value "5"
            ' therefore count as equal, and nothing is written.
            If CType(mColProperties.Item("flagcode_355").ToString(), String) <> CType(value, String) Then
                ' Setters only ever raise HasChanged and never clear it. Within this class, only
                ' LoadNewInCollection sets it back to False.
                HasChanged = True
                ' Stores the String exactly as given, with no trimming or padding, so spaces and
                ' lengths are kept as assigned.
                mColProperties.Item("flagcode_355") = value
            End If
        End Set

    End Property

    Public Property statefileindicator_500() As String
        Get
            Return mColProperties.Item("statefileindicator_500").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("statefileindicator_500").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("statefileindicator_500") = value
            End If
        End Set

    End Property

    Public Property statuscode_197() As String
        Get
            Return mColProperties.Item("statuscode_197").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("statuscode_197").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("statuscode_197") = value
            End If
        End Set

    End Property

    Public Property advaloremcode_194() As String
        Get
            Return mColProperties.Item("advaloremcode_194").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("advaloremcode_194").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("advaloremcode_194") = value
            End If
        End Set

    End Property

    Public Property towncode_191() As String
        Get
            Return mColProperties.Item("towncode_191").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("towncode_191").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("towncode_191") = value
            End If
        End Set

    End Property

    Public Property state_180() As String
        Get
            Return mColProperties.Item("state_180").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("state_180").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("state_180") = value
            End If
        End Set

    End Property

    Public Property certificateno_332() As String
        Get
            Return mColProperties.Item("certificateno_332").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("certificateno_332").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("certificateno_332") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' creditissuedate_337 is held as text, while the other date-named keys here
    ''' (applicantbirthdate_277, applicationreceiveddate_357, redemptiondate_345) are Integer.
    ''' Moving values between them needs an explicit conversion.
    ''' </summary>
    Public Property creditissuedate_337() As String
        Get
            Return mColProperties.Item("creditissuedate_337").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("creditissuedate_337").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("creditissuedate_337") = value
            End If
        End Set

    End Property

    Public Property city_158() As String
        Get
            Return mColProperties.Item("city_158").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("city_158").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("city_158") = value
            End If
        End Set

    End Property

    Public Property prgeorgeholdharmlesqualcd_354() As String
        Get
            Return mColProperties.Item("prgeorgeholdharmlesqualcd_354").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("prgeorgeholdharmlesqualcd_354").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("prgeorgeholdharmlesqualcd_354") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' federaladjgrossincomes_276 is text and is separate from the Integer
    ''' federaladjgrossincome_270. Setting one never touches the other.
    ''' </summary>
    Public Property federaladjgrossincomes_276() As String
        Get
            Return mColProperties.Item("federaladjgrossincomes_276").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("federaladjgrossincomes_276").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("federaladjgrossincomes_276") = value
            End If
        End Set

    End Property

    Public Property applicationtypeindicator_356() As String
        Get
            Return mColProperties.Item("applicationtypeindicator_356").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("applicationtypeindicator_356").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("applicationtypeindicator_356") = value
            End If
        End Set

    End Property

    Public Property streetaddressline2_128() As String
        Get
            Return mColProperties.Item("streetaddressline2_128").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("streetaddressline2_128").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("streetaddressline2_128") = value
            End If
        End Set

    End Property

    Public Property holdharmlesscode_365() As String
        Get
            Return mColProperties.Item("holdharmlesscode_365").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("holdharmlesscode_365").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("holdharmlesscode_365") = value
            End If
        End Set

    End Property

    Public Property lot_12() As String
        Get
            Return mColProperties.Item("lot_12").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("lot_12").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("lot_12") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' filler_430 behaves like any other key: changing it raises HasChanged, and it is loaded from
    ''' the row whenever mColDBNames maps it to a column.
    ''' </summary>
    Public Property filler_430() As String
        Get
            Return mColProperties.Item("filler_430").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("filler_430").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("filler_430") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' accountnumber_3 is text, so leading zeros and spaces survive. The Integer-typed keys cannot
    ''' keep them; a value written as 007 is held there as 7.
    ''' </summary>
    Public Property accountnumber_3() As String
        Get
            Return mColProperties.Item("accountnumber_3").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("accountnumber_3").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("accountnumber_3") = value
            End If
        End Set

    End Property

    Public Property batchnumber_351() As String
        Get
            Return mColProperties.Item("batchnumber_351").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("batchnumber_351").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("batchnumber_351") = value
            End If
        End Set

    End Property

    Public Property streetaddress_98() As String
        Get
            Return mColProperties.Item("streetaddress_98").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("streetaddress_98").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("streetaddress_98") = value
            End If
        End Set

    End Property

    Public Property statereportingindicator_499() As String
        Get
            Return mColProperties.Item("statereportingindicator_499").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("statereportingindicator_499").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("statereportingindicator_499") = value
            End If
        End Set

    End Property

    Public Property block_7() As String
        Get
            Return mColProperties.Item("block_7").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("block_7").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("block_7") = value
            End If
        End Set

    End Property

    Public Property filler_16() As String
        Get
            Return mColProperties.Item("filler_16").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("filler_16").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("filler_16") = value
            End If
        End Set

    End Property

    Public Property applicantname_30() As String
        Get
            Return mColProperties.Item("applicantname_30").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("applicantname_30").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("applicantname_30") = value
            End If
        End Set

    End Property

    Public Property applicantnameline2_64() As String
        Get
            Return mColProperties.Item("applicantnameline2_64").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("applicantnameline2_64").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("applicantnameline2_64") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' The sign is kept as text, apart from recapturedcredit_405, which is an Integer. The two are
    ''' not linked in this class, so setting one never updates the other.
    ''' </summary>
    Public Property recapturedcreditsign_411() As String
        Get
            Return mColProperties.Item("recapturedcreditsign_411").ToString()
        End Get
        Set(ByVal value As String)
            If CType(mColProperties.Item("recapturedcreditsign_411").ToString(), String) <> CType(value, String) Then
                HasChanged = True
                mColProperties.Item("recapturedcreditsign_411") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Integer properties share one pattern: DirectCast unboxes the stored object, which must
    ''' already be a boxed Integer. A Long, Short or Decimal in the collection throws
    ''' InvalidCastException instead of converting.
    ''' </summary>
    Public Property rownumber() As Integer
        Get
            Return DirectCast(mColProperties.Item("rownumber"), Integer)
        End Get
        Set(ByVal value As Integer)
            ' The current value is unboxed the same way before the comparison. A stored value of
            ' the wrong type therefore fails here too, before the new value can replace it.
            If DirectCast(mColProperties.Item("rownumber"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("rownumber") = value
            End If
        End Set

    End Property

    Public Property propertyid() As Integer
        Get
            Return DirectCast(mColProperties.Item("propertyid"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("propertyid"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("propertyid") = value
            End If
        End Set

    End Property

    Public Property interfacecontrolid() As Integer
        Get
            Return DirectCast(mColProperties.Item("interfacecontrolid"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("interfacecontrolid"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("interfacecontrolid") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' zipcode_182 is stored as Integer, so leading zeros are lost: 01234 held as a number is 1234.
    ''' Fixed-width output has to pad it back.
    ''' </summary>
    Public Property zipcode_182() As Integer
        Get
            Return DirectCast(mColProperties.Item("zipcode_182"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("zipcode_182"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("zipcode_182") = value
            End If
        End Set

    End Property

    Public Property taxyear() As Integer
        Get
            Return DirectCast(mColProperties.Item("taxyear"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("taxyear"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("taxyear") = value
            End If
        End Set

    End Property

    Public Property countyhomesteadcredassmt_222() As Integer
        Get
            Return DirectCast(mColProperties.Item("countyhomesteadcredassmt_222"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("countyhomesteadcredassmt_222"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("countyhomesteadcredassmt_222") = value
            End If
        End Set

    End Property

    Public Property statehomestead_215() As Integer
        Get
            Return DirectCast(mColProperties.Item("statehomestead_215"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("statehomestead_215"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("statehomestead_215") = value
            End If
        End Set

    End Property

    Public Property unichomesteadcreditassmt_229() As Integer
        Get
            Return DirectCast(mColProperties.Item("unichomesteadcreditassmt_229"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("unichomesteadcreditassmt_229"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("unichomesteadcreditassmt_229") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Holds whole numbers only. With Option Strict Off, a Decimal argument such as 37.5 is rounded
    ''' half to even on the way in and stored as 38. A Decimal column loaded raw would make the
    ''' getter throw.
    ''' </summary>
    Public Property assessmentpercentage_212() As Integer
        Get
            Return DirectCast(mColProperties.Item("assessmentpercentage_212"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("assessmentpercentage_212"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("assessmentpercentage_212") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Stored independently of wageincome_258, socialsecurityincome_243 and the other income keys;
    ''' no sum is formed in this class.
    ''' </summary>
    Public Property grossincome_236() As Integer
        Get
            Return DirectCast(mColProperties.Item("grossincome_236"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("grossincome_236"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("grossincome_236") = value
            End If
        End Set

    End Property

    Public Property homesitecurtilageassmt_205() As Integer
        Get
            Return DirectCast(mColProperties.Item("homesitecurtilageassmt_205"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("homesitecurtilageassmt_205"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("homesitecurtilageassmt_205") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Not derived from homesitecurtilageassmt_205 or the other assessment keys. Whatever is
    ''' assigned or loaded is kept as is.
    ''' </summary>
    Public Property totalassessment_198() As Integer
        Get
            Return DirectCast(mColProperties.Item("totalassessment_198"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("totalassessment_198"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("totalassessment_198") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Like zipcode_182, this key is kept as Integer, so 0056 is held as 56.
    ''' </summary>
    Public Property zipcode4_187() As Integer
        Get
            Return DirectCast(mColProperties.Item("zipcode4_187"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("zipcode4_187"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("zipcode4_187") = value
            End If
        End Set

    End Property

    Public Property section_5() As Integer
        Get
            Return DirectCast(mColProperties.Item("section_5"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("section_5"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("section_5") = value
            End If
        End Set

    End Property

    Public Property socialsecurityincome_243() As Integer
        Get
            Return DirectCast(mColProperties.Item("socialsecurityincome_243"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("socialsecurityincome_243"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("socialsecurityincome_243") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Kept as Integer like the other numeric keys. The column it loads from must yield Int32
    ''' values, because an Int64 or Decimal column makes the getter throw even when the number is
    ''' small.
    ''' </summary>
    Public Property applicant_ssn_17() As Integer
        Get
            Return DirectCast(mColProperties.Item("applicant_ssn_17"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("applicant_ssn_17"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("applicant_ssn_17") = value
            End If
        End Set

    End Property

    Public Property credityear_26() As Integer
        Get
            Return DirectCast(mColProperties.Item("credityear_26"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("credityear_26"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("credityear_26") = value
            End If
        End Set

    End Property

    Public Property ward_3() As Integer
        Get
            Return DirectCast(mColProperties.Item("ward_3"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("ward_3"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("ward_3") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' totalcredit_326 is not computed from the other credit keys. Changing
    ''' countyhomesteadtaxcredit_296 or unichomesteadtaxcredit_302 leaves it as it was.
    ''' </summary>
    Public Property totalcredit_326() As Integer
        Get
            Return DirectCast(mColProperties.Item("totalcredit_326"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("totalcredit_326"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("totalcredit_326") = value
            End If
        End Set

    End Property

    Public Property unicholdharmlesscredit_424() As Integer
        Get
            Return DirectCast(mColProperties.Item("unicholdharmlesscredit_424"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("unicholdharmlesscredit_424"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("unicholdharmlesscredit_424") = value
            End If
        End Set

    End Property

    Public Property countyholdharmlesscredit_418() As Integer
        Get
            Return DirectCast(mColProperties.Item("countyholdharmlesscredit_418"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("countyholdharmlesscredit_418"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("countyholdharmlesscredit_418") = value
            End If
        End Set

    End Property

    Public Property countycreditspecialpro_412() As Integer
        Get
            Return DirectCast(mColProperties.Item("countycreditspecialpro_412"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("countycreditspecialpro_412"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("countycreditspecialpro_412") = value
            End If
        End Set

    End Property

    Public Property recapturedcredit_405() As Integer
        Get
            Return DirectCast(mColProperties.Item("recapturedcredit_405"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("recapturedcredit_405"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("recapturedcredit_405") = value
            End If
        End Set

    End Property

    Public Property spousesocialsecurityno_396() As Integer
        Get
            Return DirectCast(mColProperties.Item("spousesocialsecurityno_396"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("spousesocialsecurityno_396"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("spousesocialsecurityno_396") = value
            End If
        End Set

    End Property

    Public Property federaladjgrossincome_270() As Integer
        Get
            Return DirectCast(mColProperties.Item("federaladjgrossincome_270"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("federaladjgrossincome_270"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("federaladjgrossincome_270") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' redemptiondate_345 holds a date as an Integer. A DateTime column would be copied raw by the
    ''' Load functions and would then fail the DirectCast in the getter.
    ''' </summary>
    Public Property redemptiondate_345() As Integer
        Get
            Return DirectCast(mColProperties.Item("redemptiondate_345"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("redemptiondate_345"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("redemptiondate_345") = value
            End If
        End Set

    End Property

    Public Property railroadretirementincome_248() As Integer
        Get
            Return DirectCast(mColProperties.Item("railroadretirementincome_248"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("railroadretirementincome_248"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("railroadretirementincome_248") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' excessfundingmunicipal_320 is Integer although excessfundingcounty_314 is Decimal. Under
    ''' Option Strict Off, a Decimal argument converts implicitly with rounding half to even, so 2.5
    ''' becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public Property excessfundingmunicipal_320() As Integer
        Get
            Return DirectCast(mColProperties.Item("excessfundingmunicipal_320"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("excessfundingmunicipal_320"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("excessfundingmunicipal_320") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Decimal properties use CDec instead of DirectCast, so any numeric stored type converts; the
    ''' Integer 0 default reads as 0D.
    ''' </summary>
    Public Property excessfundingcounty_314() As Decimal
        Get
            Return CDec(mColProperties.Item("excessfundingcounty_314"))
        End Get
        Set(ByVal value As Decimal)
            ' The comparison is on converted values. With the default Integer 0 stored, assigning
            ' 0D finds them equal and leaves both the stored Integer and HasChanged alone.
            ' Assigning 12.5D stores the Decimal and raises HasChanged.
            If CDec(mColProperties.Item("excessfundingcounty_314")) <> value Then
                HasChanged = True
                mColProperties.Item("excessfundingcounty_314") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' The second Decimal key; it keeps fractional amounts that the Integer credit keys, such as
    ''' unichomesteadtaxcredit_302, cannot hold.
    ''' </summary>
    Public Property stateprogramcredit_308() As Decimal
        Get
            Return CDec(mColProperties.Item("stateprogramcredit_308"))
        End Get
        Set(ByVal value As Decimal)
            If CDec(mColProperties.Item("stateprogramcredit_308")) <> value Then
                HasChanged = True
                mColProperties.Item("stateprogramcredit_308") = value
            End If
        End Set

    End Property

    Public Property unichomesteadtaxcredit_302() As Integer
        Get
            Return DirectCast(mColProperties.Item("unichomesteadtaxcredit_302"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("unichomesteadtaxcredit_302"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("unichomesteadtaxcredit_302") = value
            End If
        End Set

    End Property

    Public Property countyhomesteadtaxcredit_296() As Integer
        Get
            Return DirectCast(mColProperties.Item("countyhomesteadtaxcredit_296"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("countyhomesteadtaxcredit_296"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("countyhomesteadtaxcredit_296") = value
            End If
        End Set

    End Property

    Public Property taxessubjecttocredit_289() As Integer
        Get
            Return DirectCast(mColProperties.Item("taxessubjecttocredit_289"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("taxessubjecttocredit_289"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("taxessubjecttocredit_289") = value
            End If
        End Set

    End Property

    Public Property applicanttaxliabstprog_283() As Integer
        Get
            Return DirectCast(mColProperties.Item("applicanttaxliabstprog_283"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("applicanttaxliabstprog_283"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("applicanttaxliabstprog_283") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Another date-named key kept as Integer. On a fresh object, a DBNull column leaves it at 0,
    ''' because the Load functions skip nulls.
    ''' </summary>
    Public Property applicantbirthdate_277() As Integer
        Get
            Return DirectCast(mColProperties.Item("applicantbirthdate_277"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("applicantbirthdate_277"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("applicantbirthdate_277") = value
            End If
        End Set

    End Property

    Public Property countycode_1() As Integer
        Get
            Return DirectCast(mColProperties.Item("countycode_1"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("countycode_1"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("countycode_1") = value
            End If
        End Set

    End Property

    Public Property interestdividendincome_265() As Integer
        Get
            Return DirectCast(mColProperties.Item("interestdividendincome_265"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("interestdividendincome_265"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("interestdividendincome_265") = value
            End If
        End Set

    End Property

    Public Property wageincome_258() As Integer
        Get
            Return DirectCast(mColProperties.Item("wageincome_258"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("wageincome_258"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("wageincome_258") = value
            End If
        End Set

    End Property

    Public Property federalpensionincome_253() As Integer
        Get
            Return DirectCast(mColProperties.Item("federalpensionincome_253"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("federalpensionincome_253"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("federalpensionincome_253") = value
            End If
        End Set

    End Property

    Public Property applicationreceiveddate_357() As Integer
        Get
            Return DirectCast(mColProperties.Item("applicationreceiveddate_357"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("applicationreceiveddate_357"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("applicationreceiveddate_357") = value
            End If
        End Set

    End Property

    Public Property s7475frozenmunictaxliab_390() As Integer
        Get
            Return DirectCast(mColProperties.Item("s7475frozenmunictaxliab_390"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("s7475frozenmunictaxliab_390"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("s7475frozenmunictaxliab_390") = value
            End If
        End Set

    End Property

    Public Property s7475frozenmaxtaxliab_384() As Integer
        Get
            Return DirectCast(mColProperties.Item("s7475frozenmaxtaxliab_384"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("s7475frozenmaxtaxliab_384"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("s7475frozenmaxtaxliab_384") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Holds whole numbers only. A fractional argument is rounded implicitly on the way in, for
    ''' example 1.5 to 2.
    ''' </summary>
    Public Property s7475municipaltaxrate_381() As Integer
        Get
            Return DirectCast(mColProperties.Item("s7475municipaltaxrate_381"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("s7475municipaltaxrate_381"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("s7475municipaltaxrate_381") = value
            End If
        End Set

    End Property

    Public Property s7475countytaxrate_378() As Integer
        Get
            Return DirectCast(mColProperties.Item("s7475countytaxrate_378"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("s7475countytaxrate_378"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("s7475countytaxrate_378") = value
            End If
        End Set

    End Property

    Public Property s7475homesitecurtassmt_372() As Integer
        Get
            Return DirectCast(mColProperties.Item("s7475homesitecurtassmt_372"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("s7475homesitecurtassmt_372"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("s7475homesitecurtassmt_372") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Independent of totalassessment_198. The s7475 keys are stored and loaded like any other key,
    ''' with no link to their counterparts without that prefix.
    ''' </summary>
    Public Property s7475_totalassessment_366() As Integer
        Get
            Return DirectCast(mColProperties.Item("s7475_totalassessment_366"), Integer)
        End Get
        Set(ByVal value As Integer)
            If DirectCast(mColProperties.Item("s7475_totalassessment_366"), Integer) <> CType(value, Integer) Then
                HasChanged = True
                mColProperties.Item("s7475_totalassessment_366") = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Copies one DataRow into obj and marks it as an existing record with pending changes. It
    ''' works on obj, not Me, so it can be called through any HTC instance; obj is never reassigned,
    ''' so the caller's reference stays the same.
    ''' </summary>
    Public Function LoadUpdatesInCollection(ByRef obj As HTC, ByVal dtRow As System.Data.DataRow) As Boolean
        Try
            With obj
                ' Walks the keys by position, reading the key at X and then writing the value at
                ' X, so both lookups must refer to the same entry of mColProperties.
                For X As Integer = 0 To .mColProperties.Count - 1
                    Dim sKey As String = .mColProperties.Keys.Get(X)
                    ' Keys without a database name, if any, keep their current values; only mapped
                    ' keys are read from the row.
                    If .mColDBNames.Contains(sKey) = True Then
                        ' DataRow.Item by column name throws ArgumentException when the row's
                        ' table lacks that column, so every mapped name must exist in dtRow's
                        ' table. A DBNull column is skipped, which leaves the current value, " "
                        ' or 0 on a fresh object, in place.
                        If dtRow.Item(.mColDBNames.Item(sKey).ToString()) IsNot DBNull.Value Then
                            ' The raw column value is stored without conversion and without going
                            ' through the setters. HasChanged is not touched per field, and the
                            ' boxed type is whatever the column delivers, so an Integer property
                            ' can read it only if the column is Int32.
                            .mColProperties.Item(X) = dtRow.Item(.mColDBNames.Item(sKey).ToString())
                        End If
                    End If
                Next
            End With
            ' The flags are set only after the copy: HasChanged True and IsNew False mark an
            ' existing record to update, and IsDeleted is cleared even if it was set before.
            obj.HasChanged = True
            obj.IsNew = False
            obj.IsDeleted = False
            Return True
        Catch ex As Exception
            ' Any failure is rethrown to the caller, so the function never returns False. A row
            ' that fails partway leaves obj with the fields copied so far and its flags unchanged.
            Throw (ex)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Performs the same copy as LoadUpdatesInCollection; only the flags set afterwards differ.
    ''' </summary>
    Public Function LoadNewInCollection(ByRef obj As HTC, ByVal dtRow As System.Data.DataRow) As Boolean
        Try
            With obj
                For X As Integer = 0 To .mColProperties.Count - 1
                    Dim sKey As String = .mColProperties.Keys.Get(X)
                    If .mColDBNames.Contains(sKey) = True Then
                        If dtRow.Item(.mColDBNames.Item(sKey).ToString()) IsNot DBNull.Value Then
                            .mColProperties.Item(X) = dtRow.Item(.mColDBNames.Item(sKey).ToString())
                        End If
                    End If
                Next
            End With
            ' IsNew True with HasChanged False marks a record that has not been stored yet and has
            ' no edits since loading. A later setter call that changes a value raises HasChanged
            ' again.
            obj.IsNew = True
            obj.HasChanged = False
            obj.IsDeleted = False
            Return True
        Catch ex As Exception
            ' Rethrows like LoadUpdatesInCollection, so the flags stay as they were when the copy
            ' fails partway.
            Throw (ex)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Adds nothing to the disposal done by Base. The class declares no fields of its own, and all
    ''' of its data lives in the inherited collections.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
    End Sub
End Class

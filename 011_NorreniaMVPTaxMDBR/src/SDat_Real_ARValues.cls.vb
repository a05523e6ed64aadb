' Holds one property's assessment and exemption values for a tax year, kept in a keyed property
' bag that it inherits from Base. The constructor registers every field with a key, a starting
' value and a column name. The typed properties read and write that bag: a setter raises
' HasChanged only when the value really differs, and five of them also raise Critical_Audit.
' getInfo and getARChangesForPropIDAndTaxYear fetch rows through goTranConnect, unpack the first
' row into this instance and file it in mcolSDATRealARValues under its property id. updateData
' pushes an edited row through the setters and stamps the activity date, while
' LoadUpdatesInCollection and LoadNewInCollection copy the non-null columns of a row straight into
' the bag and set the status flags in different ways.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.PS
Public Class SDat_Real_ARValues
    Inherits Base
    ''' <summary>
    ''' Filled only by the two fetch methods, and only after the first row unpacks. The key is the
    ''' property id as text. Each entry is a reference to the instance that ran the fetch, so
    ''' unpacking later data into that instance changes what its existing entries return.
    ''' </summary>
    Private mcolSDATRealARValues As New Collection
    ''' <summary>
    ''' The setter swaps in a whole collection, so later fetches add to the new one and the old one
    ''' keeps whatever it already held.
    ''' </summary>
    Public Property colSDATRealARValues() As Collection
        Get
            colSDATRealARValues = mcolSDATRealARValues
        End Get
        Set(ByVal Value As Collection)
            mcolSDATRealARValues = Value
        End Set
    End Property
    ''' <summary>
    ''' Each InitializeProperty call passes a bag key, a starting value and a column name. The
    ''' column names match the ones updateData reads, such as "mtaxyear" or
    ''' "MOVERRIDECITYATCINDICATOR". The type of the starting value counts, because unPackme picks
    ''' the replacement for a null column from the type the bag holds at that moment.
    ''' </summary>
    Public Sub New()
        ' Both fetch methods pass this name to validateError, so error reports from this class
        ' carry it.
        msOBJECTNAME = "SDat_Real_ARValues"
        msEffectiveDating = "Date"
        ' The key is "id", but the property that reads it is sdatrealtaxvaluesid, so any lookup by
        ' name has to use "id".
        Call InitializeProperty("id", 0, "msdatrealarvaluesid")
        Call InitializeProperty("taxyear", 0, "mtaxyear")
        Call InitializeProperty("interfacecontrolid", 0, "minterfacecontrolid")
        Call InitializeProperty("rownumber", 0, "mrownumber")
        Call InitializeProperty("propertyid", 0, "mpropertyid")
        Call InitializeProperty("state_exempt_assessment", 0, "mstate_exempt_assessment")
        ' String fields start as a single space, not an empty string, which matches what unPackme
        ' writes for a null column of a non-numeric, non-date type.
        Call InitializeProperty("assmt_change_report", " ", "massmt_change_report")
        Call InitializeProperty("city_exempt_class", " ", "mcity_exempt_class")
        Call InitializeProperty("city_exempt_assessment", 0, "mcity_exempt_assessment")
        Call InitializeProperty("state_exempt_class", " ", "mstate_exempt_class")
        ' dtNow is the only starting value that is not a literal, so the starting activity date
        ' depends on when the object was built.
        Call InitializeProperty("assmt_lastactivity_date", dtNow, "massmt_lastactivity_date")
        Call InitializeProperty("inputsource", 0, "minputsource")
        Call InitializeProperty("home_indicator", " ", "mhome_indicator")
        Call InitializeProperty("type_exempt", " ", "mtype_exempt")
        Call InitializeProperty("exempt_state_code", " ", "mexempt_state_code")
        Call InitializeProperty("group", " ", "mgroup")
        Call InitializeProperty("input_batch_number", 0, "minput_batch_number")
        Call InitializeProperty("input_tran_snumber", 0, "minput_tran_snumber")
        Call InitializeProperty("luc_group", " ", "mluc_group")
        Call InitializeProperty("assmt_change_reason", " ", "massmt_change_reason")
        Call InitializeProperty("assessorid", " ", "massessorid")
        Call InitializeProperty("assmt_change_no", " ", "massmt_change_no")
        Call InitializeProperty("zone_code", " ", "mzone_code")
        Call InitializeProperty("state_basis", 0, "mstate_basis")
        Call InitializeProperty("city_basis", 0, "mcity_basis")
        Call InitializeProperty("curr_taxbase", 0, "mcurr_taxbase")
        ' The AR fields use upper-case keys and column names, whereas updateData reads them as
        ' "mAR_Land" and similar names.
        Call InitializeProperty("AR_LAND", 0, "MAR_LAND")
        Call InitializeProperty("AR_IMPR", 0, "MAR_IMPR")
        Call InitializeProperty("AR_LAND_EX", 0, "MAR_LAND_EX")
        Call InitializeProperty("AR_IMPR_EX", 0, "MAR_IMPR_EX")
        Call InitializeProperty("cfcv_land", 0, "mcfcv_land")
        Call InitializeProperty("cfcv_impr", 0, "mcfcv_impr")
        Call InitializeProperty("cfcv_land_ex", 0, "mcfcv_land_ex")
        Call InitializeProperty("cfcv_impr_ex", 0, "mcfcv_impr_ex")
        Call InitializeProperty("Reason_Code", " ", "mReason_Code")
        Call InitializeProperty("adjPriorAssessment_State", 0, "mAdjPriorAssessment_State")
        Call InitializeProperty("adjCurrentAssessment_State", 0, "mAdjCurrentAssessment_State")
        Call InitializeProperty("adjPriorAssessment_City", 0, "mAdjPriorAssessment_City")
        Call InitializeProperty("adjCurrentAssessment_City", 0, "mAdjCurrentAssessment_City")
        ' The two override indicators start as "N" rather than blank, and their keys
        ' ("OverrideState", "OverrideCity") differ from their column names.
        Call InitializeProperty("OverrideState", "N", "MOVERRIDESTATEATCINDICATOR")
        Call InitializeProperty("OverrideCity", "N", "MOVERRIDECITYATCINDICATOR")
        ' Critical_Audit gets a Boolean start and an empty column name. Five setters raise it, and
        ' none of the row-copy methods in this class set it by name.
        Call InitializeProperty("Critical_Audit", False, "")
        ' The suffixed fields from here down start at 0 or " ". updateData guards most of the
        ' numeric ones against null columns with IsDBNull.
        Call InitializeProperty("priorexemptcntyassmt_928", 0, "mpriorexemptcntyassmt_928")
        Call InitializeProperty("priorexemptstassmt_941", 0, "mpriorexemptstassmt_941")
        Call InitializeProperty("circuitbreakerassmt_1037", 0, "mcircuitbreakerassmt_1037")
        Call InitializeProperty("circuitbreakerassmt_1143", 0, "mcircuitbreakerassmt_1143")
        Call InitializeProperty("prestateassmtcr_1332", 0, "mprestateassmtcr_1332")
        Call InitializeProperty("currentstateassmtcr_1341", 0, "mcurrentstateassmtcr_1341")
        Call InitializeProperty("precountyassmtcr_1350", 0, "mprecountyassmtcr_1350")
        Call InitializeProperty("currentcntyassmtcr_1359", 0, "mcurrentcntyassmtcr_1359")
        Call InitializeProperty("stateassessmentcr_1666", 0, "mstateassessmentcr_1666")
        Call InitializeProperty("countyassessmentcr_1675", 0, "mcountyassessmentcr_1675")
        Call InitializeProperty("bfcv_land", 0, "mbfcv_land")
        Call InitializeProperty("bfcv_impr", 0, "mbfcv_impr")
        Call InitializeProperty("bfcv_land_ex", 0, "mbfcv_land_ex")
        Call InitializeProperty("bfcv_impr_ex", 0, "mbfcv_impr_ex")
        Call InitializeProperty("countyexemptclass_880", " ", "mcountyexemptclass_880")
        Call InitializeProperty("countyexemptassmt_883", 0, "mcountyexemptassmt_883")
        Call InitializeProperty("stateexemptclass_896", " ", "mstateexemptclass_896")
        Call InitializeProperty("stateassessment_1648", 0, "mstateassessment_1648")
        Call InitializeProperty("countyassessment_1639", 0, "mcountyassessment_1639")
        Call InitializeProperty("stateexemptassmt_899", 0, "mstateexemptassmt_899")
        Call InitializeProperty("assessorcode_1094", " ", "massessorcode_1094")
        Call InitializeProperty("totalassessment_1107", 0, "mtotalassessment_1107")
        Call InitializeProperty("extractseqno_1944", 0, "mextractseqno_1944")
        Call InitializeProperty("extractreportno_1950", 0, "mextractreportno_1950")
        ' Both last-activity fields start as " ", and lastactivitydate_1954 is typed String, so a
        ' null column loads back as " " rather than as a date.
        Call InitializeProperty("lastactivitytype_1953_n", " ", "mlastactivitytype_1953_n")
        Call InitializeProperty("lastactivitydate_1954", " ", "mlastactivitydate_1954")
    End Sub

    ''' <summary>
    ''' Every typed property follows this pattern. The getter converts the bag value late-bound
    ''' (Option Strict Off). The setter compares with &lt;&gt;, and only when the values differ does
    ''' it set HasChanged and store the value. Assigning the value already held changes nothing, and
    ''' no setter ever clears HasChanged.
    ''' </summary>
    Public Property OverrideState() As String
        Get
            OverrideState = mColProperties.Item("OverrideState")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("OverrideState") <> Value Then
                HasChanged = True
                mColProperties.Item("OverrideState") = Value
            End If
        End Set
    End Property
    Public Property OverrideCity() As String
        Get
            OverrideCity = mColProperties.Item("OverrideCity")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("OverrideCity") <> Value Then
                HasChanged = True
                mColProperties.Item("OverrideCity") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the "id" entry, so it holds the row id that unPackme loads for that key.
    ''' </summary>
    Public Property sdatrealtaxvaluesid() As Integer
        Get
            sdatrealtaxvaluesid = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("id") <> Value Then
                HasChanged = True
                mColProperties.Item("id") = Value
            End If
        End Set
    End Property
    Public Property taxyear() As Integer
        Get
            taxyear = mColProperties.Item("taxyear")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("taxyear") <> Value Then
                HasChanged = True
                mColProperties.Item("taxyear") = Value
            End If
        End Set
    End Property
    Public Property interfacecontrolid() As Integer
        Get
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
    ''' <summary>
    ''' Integer setters store an Int32. After a set, a later null column in unPackme therefore
    ''' resets the field to 0.
    ''' </summary>
    Public Property state_exempt_assessment() As Integer
        Get
            state_exempt_assessment = mColProperties.Item("state_exempt_assessment")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("state_exempt_assessment") <> Value Then
                HasChanged = True
                mColProperties.Item("state_exempt_assessment") = Value
            End If
        End Set
    End Property
    Public Property assmt_change_report() As String
        Get
            assmt_change_report = mColProperties.Item("assmt_change_report")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assmt_change_report") <> Value Then
                HasChanged = True
                mColProperties.Item("assmt_change_report") = Value
            End If
        End Set
    End Property
    Public Property city_exempt_class() As String
        Get
            city_exempt_class = mColProperties.Item("city_exempt_class")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("city_exempt_class") <> Value Then
                HasChanged = True
                mColProperties.Item("city_exempt_class") = Value
            End If
        End Set
    End Property
    Public Property city_exempt_assessment() As Integer
        Get
            city_exempt_assessment = mColProperties.Item("city_exempt_assessment")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("city_exempt_assessment") <> Value Then
                HasChanged = True
                mColProperties.Item("city_exempt_assessment") = Value
            End If
        End Set
    End Property
    Public Property state_exempt_class() As String
        Get
            state_exempt_class = mColProperties.Item("state_exempt_class")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("state_exempt_class") <> Value Then
                HasChanged = True
                mColProperties.Item("state_exempt_class") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The bag holds a Date here. updateData assigns a short date string, which is converted to a
    ''' Date on the way in.
    ''' </summary>
    Public Property assmt_lastactivity_date() As Date
        Get
            assmt_lastactivity_date = mColProperties.Item("assmt_lastactivity_date")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("assmt_lastactivity_date") <> Value Then
                HasChanged = True
                mColProperties.Item("assmt_lastactivity_date") = Value
            End If
        End Set
    End Property
    Public Property inputsource() As Integer
        Get
            inputsource = mColProperties.Item("inputsource")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("inputsource") <> Value Then
                HasChanged = True
                mColProperties.Item("inputsource") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Beyond HasChanged, this setter raises Critical_Audit before storing the value. The flag
    ''' stays True until something writes False; nothing shown here does.
    ''' </summary>
    Public Property home_indicator() As String
        Get
            home_indicator = mColProperties.Item("home_indicator")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("home_indicator") <> Value Then
                HasChanged = True
                Critical_Audit = True
                mColProperties.Item("home_indicator") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' A change of exemption type also raises Critical_Audit, like home_indicator.
    ''' </summary>
    Public Property type_exempt() As String
        Get
            type_exempt = mColProperties.Item("type_exempt")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("type_exempt") <> Value Then
                HasChanged = True
                Critical_Audit = True
                mColProperties.Item("type_exempt") = Value
            End If
        End Set
    End Property
    Public Property exempt_state_code() As String
        Get
            exempt_state_code = mColProperties.Item("exempt_state_code")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("exempt_state_code") <> Value Then
                HasChanged = True
                mColProperties.Item("exempt_state_code") = Value
            End If
        End Set
    End Property
    Public Property group() As String
        Get
            group = mColProperties.Item("group")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("group") <> Value Then
                HasChanged = True
                mColProperties.Item("group") = Value
            End If
        End Set
    End Property
    Public Property input_batch_number() As Integer
        Get
            input_batch_number = mColProperties.Item("input_batch_number")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("input_batch_number") <> Value Then
                HasChanged = True
                mColProperties.Item("input_batch_number") = Value
            End If
        End Set
    End Property
    Public Property input_tran_snumber() As Integer
        Get
            input_tran_snumber = mColProperties.Item("input_tran_snumber")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("input_tran_snumber") <> Value Then
                HasChanged = True
                mColProperties.Item("input_tran_snumber") = Value
            End If
        End Set
    End Property
    Public Property luc_group() As String
        Get
            luc_group = mColProperties.Item("luc_group")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("luc_group") <> Value Then
                HasChanged = True
                mColProperties.Item("luc_group") = Value
            End If
        End Set
    End Property
    Public Property assmt_change_reason() As String
        Get
            assmt_change_reason = mColProperties.Item("assmt_change_reason")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assmt_change_reason") <> Value Then
                HasChanged = True
                mColProperties.Item("assmt_change_reason") = Value
            End If
        End Set
    End Property
    Public Property assessorid() As String
        Get
            assessorid = mColProperties.Item("assessorid")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assessorid") <> Value Then
                HasChanged = True
                mColProperties.Item("assessorid") = Value
            End If
        End Set
    End Property
    Public Property assmt_change_no() As String
        Get
            assmt_change_no = mColProperties.Item("assmt_change_no")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assmt_change_no") <> Value Then
                HasChanged = True
                mColProperties.Item("assmt_change_no") = Value
            End If
        End Set
    End Property
    Public Property zone_code() As String
        Get
            zone_code = mColProperties.Item("zone_code")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("zone_code") <> Value Then
                HasChanged = True
                mColProperties.Item("zone_code") = Value
            End If
        End Set
    End Property
    Public Property state_basis() As Integer
        Get
            state_basis = mColProperties.Item("state_basis")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("state_basis") <> Value Then
                HasChanged = True
                mColProperties.Item("state_basis") = Value
            End If
        End Set
    End Property
    Public Property city_basis() As Integer
        Get
            city_basis = mColProperties.Item("city_basis")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("city_basis") <> Value Then
                HasChanged = True
                mColProperties.Item("city_basis") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' A changed current tax base raises Critical_Audit as well as HasChanged.
    ''' </summary>
    Public Property curr_taxbase() As Integer
        Get
            curr_taxbase = mColProperties.Item("curr_taxbase")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("curr_taxbase") <> Value Then
                HasChanged = True
                Critical_Audit = True
                mColProperties.Item("curr_taxbase") = Value
            End If
        End Set
    End Property
    Public Property bfcv_land() As Integer
        Get
            bfcv_land = mColProperties.Item("bfcv_land")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("bfcv_land") <> Value Then
                HasChanged = True
                mColProperties.Item("bfcv_land") = Value
            End If
        End Set
    End Property
    Public Property bfcv_impr() As Integer
        Get
            bfcv_impr = mColProperties.Item("bfcv_impr")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("bfcv_impr") <> Value Then
                HasChanged = True
                mColProperties.Item("bfcv_impr") = Value
            End If
        End Set
    End Property
    Public Property bfcv_land_ex() As Integer
        Get
            bfcv_land_ex = mColProperties.Item("bfcv_land_ex")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("bfcv_land_ex") <> Value Then
                HasChanged = True
                mColProperties.Item("bfcv_land_ex") = Value
            End If
        End Set
    End Property
    Public Property bfcv_impr_ex() As Integer
        Get
            bfcv_impr_ex = mColProperties.Item("bfcv_impr_ex")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("bfcv_impr_ex") <> Value Then
                HasChanged = True
                mColProperties.Item("bfcv_impr_ex") = Value
            End If
        End Set
    End Property
    Public Property cfcv_land() As Integer
        Get
            cfcv_land = mColProperties.Item("cfcv_land")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("cfcv_land") <> Value Then
                HasChanged = True
                mColProperties.Item("cfcv_land") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike its sibling cfcv fields, this property is typed String. Once it has been set, the bag
    ''' holds a String, so a later null column in unPackme resets it to " " rather than 0.
    ''' </summary>
    Public Property cfcv_impr() As String
        Get
            cfcv_impr = mColProperties.Item("cfcv_impr")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("cfcv_impr") <> Value Then
                HasChanged = True
                mColProperties.Item("cfcv_impr") = Value
            End If
        End Set
    End Property
    Public Property cfcv_land_ex() As Integer
        Get
            cfcv_land_ex = mColProperties.Item("cfcv_land_ex")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("cfcv_land_ex") <> Value Then
                HasChanged = True
                mColProperties.Item("cfcv_land_ex") = Value
            End If
        End Set
    End Property
    Public Property cfcv_impr_ex() As Integer
        Get
            cfcv_impr_ex = mColProperties.Item("cfcv_impr_ex")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("cfcv_impr_ex") <> Value Then
                HasChanged = True
                mColProperties.Item("cfcv_impr_ex") = Value
            End If
        End Set
    End Property
    Public Property countyexemptclass_880() As String
        Get
            countyexemptclass_880 = mColProperties.Item("countyexemptclass_880")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("countyexemptclass_880") <> Value Then
                HasChanged = True
                mColProperties.Item("countyexemptclass_880") = Value
            End If
        End Set
    End Property
    Public Property countyexemptassmt_883() As Integer
        Get
            countyexemptassmt_883 = mColProperties.Item("countyexemptassmt_883")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("countyexemptassmt_883") <> Value Then
                HasChanged = True
                mColProperties.Item("countyexemptassmt_883") = Value
            End If
        End Set
    End Property
    Public Property stateexemptclass_896() As String
        Get
            stateexemptclass_896 = mColProperties.Item("stateexemptclass_896")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("stateexemptclass_896") <> Value Then
                HasChanged = True
                mColProperties.Item("stateexemptclass_896") = Value
            End If
        End Set
    End Property
    Public Property stateassessment_1648() As Integer
        Get
            stateassessment_1648 = mColProperties.Item("stateassessment_1648")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("stateassessment_1648") <> Value Then
                HasChanged = True
                mColProperties.Item("stateassessment_1648") = Value
            End If
        End Set
    End Property
    Public Property countyassessment_1639() As Integer
        Get
            countyassessment_1639 = mColProperties.Item("countyassessment_1639")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("countyassessment_1639") <> Value Then
                HasChanged = True
                mColProperties.Item("countyassessment_1639") = Value
            End If
        End Set
    End Property
    Public Property stateexemptassmt_899() As Integer
        Get
            stateexemptassmt_899 = mColProperties.Item("stateexemptassmt_899")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("stateexemptassmt_899") <> Value Then
                HasChanged = True
                mColProperties.Item("stateexemptassmt_899") = Value
            End If
        End Set
    End Property
    Public Property assessorcode_1094() As String
        Get
            assessorcode_1094 = mColProperties.Item("assessorcode_1094")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assessorcode_1094") <> Value Then
                HasChanged = True
                mColProperties.Item("assessorcode_1094") = Value
            End If
        End Set
    End Property
    Public Property totalassessment_1107() As Integer
        Get
            totalassessment_1107 = mColProperties.Item("totalassessment_1107")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("totalassessment_1107") <> Value Then
                HasChanged = True
                mColProperties.Item("totalassessment_1107") = Value
            End If
        End Set
    End Property
    Public Property extractseqno_1944() As Integer
        Get
            extractseqno_1944 = mColProperties.Item("extractseqno_1944")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("extractseqno_1944") <> Value Then
                HasChanged = True
                mColProperties.Item("extractseqno_1944") = Value
            End If
        End Set
    End Property
    Public Property extractreportno_1950() As Integer
        Get
            extractreportno_1950 = mColProperties.Item("extractreportno_1950")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("extractreportno_1950") <> Value Then
                HasChanged = True
                mColProperties.Item("extractreportno_1950") = Value
            End If
        End Set
    End Property
    Public Property lastactivitytype_1953_n() As String
        Get
            lastactivitytype_1953_n = mColProperties.Item("lastactivitytype_1953_n")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("lastactivitytype_1953_n") <> Value Then
                HasChanged = True
                mColProperties.Item("lastactivitytype_1953_n") = Value
            End If
        End Set
    End Property
    Public Property lastactivitydate_1954() As String
        Get
            lastactivitydate_1954 = mColProperties.Item("lastactivitydate_1954")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("lastactivitydate_1954") <> Value Then
                HasChanged = True
                mColProperties.Item("lastactivitydate_1954") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The AR setters only mark HasChanged. updateData assigns all four from the row without a null
    ''' guard.
    ''' </summary>
    Public Property AR_LAND() As Integer
        Get
            AR_LAND = mColProperties.Item("AR_LAND")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AR_LAND") <> Value Then
                HasChanged = True
                mColProperties.Item("AR_LAND") = Value
            End If
        End Set
    End Property
    Public Property AR_IMPR() As Integer
        Get
            AR_IMPR = mColProperties.Item("AR_IMPR")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AR_IMPR") <> Value Then
                HasChanged = True
                mColProperties.Item("AR_IMPR") = Value
            End If
        End Set
    End Property
    Public Property AR_LAND_EX() As Integer
        Get
            AR_LAND_EX = mColProperties.Item("AR_LAND_EX")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AR_LAND_EX") <> Value Then
                HasChanged = True
                mColProperties.Item("AR_LAND_EX") = Value
            End If
        End Set
    End Property
    Public Property AR_IMPR_EX() As Integer
        Get
            AR_IMPR_EX = mColProperties.Item("AR_IMPR_EX")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AR_IMPR_EX") <> Value Then
                HasChanged = True
                mColProperties.Item("AR_IMPR_EX") = Value
            End If
        End Set
    End Property
    Public Property Reason_Code() As String
        Get
            Reason_Code = mColProperties.Item("Reason_Code")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("Reason_Code") <> Value Then
                HasChanged = True
                mColProperties.Item("Reason_Code") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Of the four adjusted assessments, only the two prior ones (state and city) raise
    ''' Critical_Audit. The key is spelled with a capital A, while the constructor registered a
    ''' lower-case a.
    ''' </summary>
    Public Property adjPriorAssessment_State() As Integer
        Get
            adjPriorAssessment_State = mColProperties.Item("AdjPriorAssessment_State")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AdjPriorAssessment_State") <> Value Then
                HasChanged = True
                Critical_Audit = True
                mColProperties.Item("AdjPriorAssessment_State") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The current adjusted assessment does not raise Critical_Audit, unlike the prior one above.
    ''' </summary>
    Public Property adjCurrentAssessment_State() As Integer
        Get
            adjCurrentAssessment_State = mColProperties.Item("AdjCurrentAssessment_State")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AdjCurrentAssessment_State") <> Value Then
                HasChanged = True
                mColProperties.Item("AdjCurrentAssessment_State") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Raises Critical_Audit like the state prior adjustment. It is read with the capital-A key as
    ''' well.
    ''' </summary>
    Public Property adjPriorAssessment_City() As Integer
        Get
            adjPriorAssessment_City = mColProperties.Item("AdjPriorAssessment_City")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AdjPriorAssessment_City") <> Value Then
                HasChanged = True
                Critical_Audit = True
                mColProperties.Item("AdjPriorAssessment_City") = Value
            End If
        End Set
    End Property
    Public Property adjCurrentAssessment_City() As Integer
        Get
            adjCurrentAssessment_City = mColProperties.Item("AdjCurrentAssessment_City")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AdjCurrentAssessment_City") <> Value Then
                HasChanged = True
                mColProperties.Item("AdjCurrentAssessment_City") = Value
            End If
        End Set
    End Property

    Public Property priorexemptcntyassmt_928() As Integer
        Get
            priorexemptcntyassmt_928 = mColProperties.Item("priorexemptcntyassmt_928")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("priorexemptcntyassmt_928") <> Value Then
                HasChanged = True
                mColProperties.Item("priorexemptcntyassmt_928") = Value
            End If
        End Set
    End Property
    Public Property priorexemptstassmt_941() As Integer
        Get
            priorexemptstassmt_941 = mColProperties.Item("priorexemptstassmt_941")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("priorexemptstassmt_941") <> Value Then
                HasChanged = True
                mColProperties.Item("priorexemptstassmt_941") = Value
            End If
        End Set
    End Property
    Public Property circuitbreakerassmt_1037() As Integer
        Get
            circuitbreakerassmt_1037 = mColProperties.Item("circuitbreakerassmt_1037")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("circuitbreakerassmt_1037") <> Value Then
                HasChanged = True
                mColProperties.Item("circuitbreakerassmt_1037") = Value
            End If
        End Set
    End Property
    Public Property circuitbreakerassmt_1143() As Integer
        Get
            circuitbreakerassmt_1143 = mColProperties.Item("circuitbreakerassmt_1143")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("circuitbreakerassmt_1143") <> Value Then
                HasChanged = True
                mColProperties.Item("circuitbreakerassmt_1143") = Value
            End If
        End Set
    End Property
    Public Property prestateassmtcr_1332() As Integer
        Get
            prestateassmtcr_1332 = mColProperties.Item("prestateassmtcr_1332")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("prestateassmtcr_1332") <> Value Then
                HasChanged = True
                mColProperties.Item("prestateassmtcr_1332") = Value
            End If
        End Set
    End Property
    Public Property currentstateassmtcr_1341() As Integer
        Get
            currentstateassmtcr_1341 = mColProperties.Item("currentstateassmtcr_1341")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("currentstateassmtcr_1341") <> Value Then
                HasChanged = True
                mColProperties.Item("currentstateassmtcr_1341") = Value
            End If
        End Set
    End Property
    Public Property precountyassmtcr_1350() As Integer
        Get
            precountyassmtcr_1350 = mColProperties.Item("precountyassmtcr_1350")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("precountyassmtcr_1350") <> Value Then
                HasChanged = True
                mColProperties.Item("precountyassmtcr_1350") = Value
            End If
        End Set
    End Property
    Public Property currentcntyassmtcr_1359() As Integer
        Get
            currentcntyassmtcr_1359 = mColProperties.Item("currentcntyassmtcr_1359")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("currentcntyassmtcr_1359") <> Value Then
                HasChanged = True
                mColProperties.Item("currentcntyassmtcr_1359") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Decimal properties. The starting 0 is Int32, but unPackme maps a null to 0 for either type,
    ''' so the result is the same.
    ''' </summary>
    Public Property stateassessmentcr_1666() As Decimal
        Get
            stateassessmentcr_1666 = mColProperties.Item("stateassessmentcr_1666")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("stateassessmentcr_1666") <> Value Then
                HasChanged = True
                mColProperties.Item("stateassessmentcr_1666") = Value
            End If
        End Set
    End Property
    Public Property countyassessmentcr_1675() As Decimal
        Get
            countyassessmentcr_1675 = mColProperties.Item("countyassessmentcr_1675")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("countyassessmentcr_1675") <> Value Then
                HasChanged = True
                mColProperties.Item("countyassessmentcr_1675") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter stores without comparing and without touching HasChanged, so raising this flag
    ''' alone does not mark the record as changed.
    ''' </summary>
    Public Property Critical_Audit() As Boolean
        Get
            Critical_Audit = mColProperties.Item("Critical_Audit")
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.Item("Critical_Audit") = Value
        End Set
    End Property


    ''' <summary>
    ''' Loads this instance from the data layer for a property, tax year and effective date. It
    ''' returns True even when no row comes back, and False only when setContext fails, the data
    ''' call fails, or a runtime error occurs.
    ''' </summary>
    Public Function getInfo(ByVal mPropertyid As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As DateTime, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Any runtime error jumps to ErrorHandler. getInfo was set to False first, so an error
        ' always yields False.
        On Error GoTo ErrorHandler
        getInfo = False
        ' The connection context must be set before tran is used. On failure the function exits
        ' with lErrNo and sErrDescr as setContext left them.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        ' dttable is passed ByRef, so the caller gets back whatever table this call leaves in it.
        ' The caller sees every row even though only the first one is unpacked below.
        If Not goTranConnect.tran.getPropertySdatAR(mPropertyid, iTaxYear, dtEffDate, dttable, lErrNo, sErrDescr) Then Exit Function

        ' With zero rows the instance keeps its current values and the function still returns
        ' True. With several rows, only row 0 is used.
        If dttable.Rows.Count > 0 Then
            ' Loads row 0 into this same instance. If unPackme fails, nothing is added to the
            ' collection, yet the function still returns True.
            If unPackme(Me, Nothing, dttable.Rows(0), 0, lErrNo, sErrDescr) Then
                ' Collection.Add raises an error on a key already present, so the add is guarded
                ' by checkCollection. The Integer property id is converted to a string key.
                If Not checkCollection(mcolSDATRealARValues, propertyid) Then
                    mcolSDATRealARValues.Add(Me, propertyid)
                End If
            End If
        End If

        getInfo = True
        Exit Function
ErrorHandler:
        ' Hands the error to validateError with this method's name and the object name. The
        ' function then falls out with the False it set first.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Copies every mapped column of dtRow into obj's bag and marks obj as loaded, unchanged and
    ''' not new. Null columns become a type-based default, as described below. Errors are logged
    ''' through ErrHandle rather than raised, and the function then returns False.
    ''' </summary>
    Public Overridable Function unPackme(ByRef obj As SDat_Real_ARValues, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        unPackme = False

        Try

            With obj
                Dim i As Integer
                Dim s As String
                ' The loop walks the bag by index and reads the key at the same index. Item(i) and
                ' Keys.Get(i) must therefore name the same entry.
                For i = 0 To .mColProperties.Count - 1
                    s = .mColProperties.Keys.Get(i)

                    ' Bag entries without a column mapping are left exactly as they are.
                    If .mColDBNames.Contains(s) Then
                        If dtRow(.mColDBNames(s)) Is DBNull.Value Then
                            ' The type tested is the type of the value held now. That type comes
                            ' from the constructor's starting value or from an earlier load. A
                            ' null Int32 or Decimal becomes 0, a null DateTime becomes 1/1/1910,
                            ' and every other type, Boolean included, becomes a single space.
                            Select Case .mColProperties.Item(i).GetType.ToString
                                Case "System.Int32", "System.Decimal"
                                    .mColProperties.Item(i) = 0
                                Case "System.DateTime"
                                    .mColProperties.Item(i) = #1/1/1910#
                                Case Else
                                    .mColProperties.Item(i) = " "
                            End Select
                        Else
                            ' The raw column value is stored as it comes, so the bag entry takes
                            ' the column's type. That type then drives how a later null is
                            ' handled.
                            .mColProperties.Item(i) = dtRow(.mColDBNames(s))
                        End If
                    End If
                Next i
                ' These flags are set only after every column has copied, so a load that fails
                ' part way leaves them as they were.
                .IsNew = False
                .HasChanged = False
                .IsLoaded = True
            End With
            unPackme = True
        Catch ex As Exception
            ' Entries copied before the failure keep their new values, and unPackme stays False.
            ErrHandle(ex)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Applies an edited row through the typed setters, so only values that really differ raise
    ''' HasChanged, and the five audited fields raise Critical_Audit. Fields that are not assigned
    ''' here keep their current values. It returns True on success and False on any exception.
    ''' </summary>
    Public Function updateData(ByVal Real_ARValue_Row As DataRow, ByVal currDate As Date) As Boolean

        Try
            With Real_ARValue_Row
                ' Setters run in this order. If one fails, the ones before it have already changed
                ' the object.
                OverrideCity = .Item("MOVERRIDECITYATCINDICATOR")
                OverrideState = .Item("MOVERRIDESTATEATCINDICATOR")
                ' Unguarded columns such as this one must not be null: converting DBNull to
                ' Integer or String throws, which lands in the Catch and returns False.
                propertyid = .Item("mPropertyId")
                type_exempt = .Item("mType_Exempt")
                assessorid = .Item("mAssessorid")
                home_indicator = .Item("mhome_indicator")
                luc_group = .Item("mluc_group")
                exempt_state_code = .Item("mexempt_state_code")
                taxyear = .Item("mtaxyear")
                ' Besides HasChanged, this assignment raises Critical_Audit whenever the tax base
                ' changes.
                curr_taxbase = .Item("mcurr_taxbase")
                state_exempt_assessment = .Item("mstate_exempt_assessment")
                city_exempt_assessment = .Item("mcity_exempt_assessment")
                assmt_change_no = .Item("massmt_change_no")
                input_batch_number = .Item("MINPUT_BATCH_NUMBER")
                input_tran_snumber = .Item("MINPUT_TRAN_SNUMBER")
                Reason_Code = .Item("mReason_Code")
                assmt_change_reason = .Item("massmt_change_reason")
                state_basis = .Item("mState_Basis")
                city_basis = .Item("mCity_Basis")
                adjPriorAssessment_State = .Item("mAdjPriorAssessment_State")
                ' IIf evaluates both arguments, which is harmless here because both only read the
                ' same column. A null becomes 0 instead of an error.
                adjCurrentAssessment_State = IIf(IsDBNull(.Item("mAdjCurrentAssessment_State")), 0, .Item("mAdjCurrentAssessment_State"))
                adjPriorAssessment_City = .Item("mAdjPriorAssessment_City")
                adjCurrentAssessment_City = IIf(IsDBNull(.Item("mAdjCurrentAssessment_City")), 0, .Item("mAdjCurrentAssessment_City"))
                AR_LAND = .Item("mAR_Land")
                AR_IMPR = .Item("mAR_Impr")
                AR_LAND_EX = .Item("mAR_Land_Ex")
                AR_IMPR_EX = .Item("mAR_Impr_Ex")
                priorexemptcntyassmt_928 = IIf(IsDBNull(.Item("mpriorexemptcntyassmt_928")), 0, .Item("mpriorexemptcntyassmt_928"))
                priorexemptstassmt_941 = IIf(IsDBNull(.Item("mpriorexemptstassmt_941")), 0, .Item("mpriorexemptstassmt_941"))
                circuitbreakerassmt_1037 = IIf(IsDBNull(.Item("mcircuitbreakerassmt_1037")), 0, .Item("mcircuitbreakerassmt_1037"))
                circuitbreakerassmt_1143 = IIf(IsDBNull(.Item("mcircuitbreakerassmt_1143")), 0, .Item("mcircuitbreakerassmt_1143"))
                prestateassmtcr_1332 = IIf(IsDBNull(.Item("mprestateassmtcr_1332")), 0, .Item("mprestateassmtcr_1332"))
                precountyassmtcr_1350 = IIf(IsDBNull(.Item("mprecountyassmtcr_1350")), 0, .Item("mprecountyassmtcr_1350"))
                ' The IIf result is an Object. The 0 or the column value is converted to Decimal
                ' by the setter.
                stateassessmentcr_1666 = IIf(IsDBNull(.Item("mstateassessmentcr_1666")), 0, .Item("mstateassessmentcr_1666"))
                countyassessmentcr_1675 = IIf(IsDBNull(.Item("mcountyassessmentcr_1675")), 0, .Item("mcountyassessmentcr_1675"))
                currentcntyassmtcr_1359 = IIf(IsDBNull(.Item("MCURRENTCNTYASSMTCR_1359")), 0, .Item("MCURRENTCNTYASSMTCR_1359"))
                currentstateassmtcr_1341 = IIf(IsDBNull(.Item("MCURRENTSTATEASSMTCR_1341")), 0, .Item("MCURRENTSTATEASSMTCR_1341"))

                ' HasChanged may already have been True before this call, since nothing here
                ' clears it. The stamp passes through ToShortDateString and back to Date, which
                ' drops the time of day, and the parse depends on the current culture.
                If HasChanged Then assmt_lastactivity_date = currDate.ToShortDateString

            End With

            ' Without this line the function returns the default False even when every assignment
            ' succeeded.
            updateData = True

        Catch ex As Exception
            ' Logs the error through ErrHandle. updateData is left at its default False, and
            ' assignments made before the failure remain.
            ErrHandle(ex)
        End Try

    End Function

    ''' <summary>
    ''' Copies row values into the properties of an SDat_Real_ARValues object that have a column.
    ''' Null columns are skipped and the existing value stays, whereas unPackme resets
    ''' it. HasChanged and IsLoaded are not touched; only isNew and isDeleted are cleared.
    ''' </summary>
    Public Function LoadUpdatesInCollection( _
        ByRef obj As SDat_Real_ARValues, _
        ByVal dtRow As DataRow) As Boolean

        ' Unlike unPackme, any exception is rethrown to the caller rather than logged, so callers
        ' must handle failures themselves.
        Try
            Dim i As Integer
            Dim s As String

            With obj
                For i = 0 To .mColProperties.Count - 1
                    s = .mColProperties.Keys.Get(i)

                    If .mColDBNames.Contains(s) Then
                        ' The empty branch is the skip: a null column leaves the bag value as it
                        ' is instead of resetting it to a default.
                        If dtRow(.mColDBNames(s)) Is DBNull.Value Then
                        Else
                            ' Non-null values are copied raw, as in unPackme, and take the
                            ' column's type.
                            .mColProperties.item(i) = dtRow(.mColDBNames(s))
                        End If
                    End If
                Next i
            End With

            ' Marks obj as an existing, live record. HasChanged and IsLoaded keep whatever they
            ' held before.
            With obj
                .isNew = False
                .isdeleted = False
            End With

            LoadUpdatesInCollection = True

        Catch ex As Exception
            Throw ex
        Finally
            ' dtRow is ByVal, so clearing it affects only this method's copy. The caller's
            ' reference is unchanged.
            dtRow = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Copies the non-null mapped columns the same way as LoadUpdatesInCollection, then marks obj
    ''' as a new record with no pending change.
    ''' </summary>
    Public Function LoadNewInCollection( _
        ByRef obj As SDat_Real_ARValues, _
        ByRef dtRow As DataRow) As Boolean

        Try
            Dim i As Integer
            Dim s As String

            With obj
                For i = 0 To .mColProperties.Count - 1
                    s = .mColProperties.Keys.Get(i)

                    If .mColDBNames.Contains(s) Then
                        ' A null column keeps the value already in the bag, which for a fresh
                        ' object is the constructor's starting value.
                        If dtRow(.mColDBNames(s)) Is DBNull.Value Then
                        Else
                            .mColProperties.item(i) = dtRow(.mColDBNames(s))
                        End If
                    End If
                Next i
            End With

            ' isNew is set to True here, where LoadUpdatesInCollection sets it to False.
            ' HasChanged is cleared so that the copy itself does not count as an edit, and
            ' IsLoaded is left untouched.
            With obj
                .isNew = True
                .hasChanged = False
                .isDeleted = False
            End With

            LoadNewInCollection = True
        Catch ex As Exception
            ' Rethrows to the caller. dtRow is ByRef here but is not cleared.
            Throw ex
        Finally
        End Try

    End Function
    ''' <summary>
    ''' Adds nothing to the base disposal.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Follows the same steps and return rules as getInfo, but asks the data layer for AR changes
    ''' by property and tax year, with no effective date. Row 0, if any, is unpacked into this
    ''' instance and filed under its property id.
    ''' </summary>
    Public Function getARChangesForPropIDAndTaxYear(ByVal mPropertyid As Integer, ByVal iTaxYear As Integer, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        getARChangesForPropIDAndTaxYear = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        ' As in getInfo, the caller keeps every row left in dttable, though only the first one is
        ' unpacked.
        If Not goTranConnect.tran.getARChangesForPropIdTaxYear(mPropertyid, iTaxYear, dttable, lErrNo, sErrDescr) Then Exit Function

        If dttable.Rows.Count > 0 Then
            If unPackme(Me, Nothing, dttable.Rows(0), 0, lErrNo, sErrDescr) Then
                ' The same guard as in getInfo. A second fetch for an id already present updates
                ' this instance but adds no new entry.
                If Not checkCollection(mcolSDATRealARValues, propertyid) Then
                    mcolSDATRealARValues.Add(Me, propertyid)
                End If
            End If
        End If

        getARChangesForPropIDAndTaxYear = True
        Exit Function
ErrorHandler:
        ' Reports under this method's name. The function returns the False it set at entry.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getARChangesForPropIDAndTaxYear", msOBJECTNAME)

    End Function
End Class

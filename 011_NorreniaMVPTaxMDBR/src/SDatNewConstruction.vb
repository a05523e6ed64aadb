' Holds one new-construction tax record for a property as a keyed set of entries in
' mColProperties, each paired through mColDBNames with a database column and exposed through a
' typed property. getInfo sets the database context, fetches a table by property, tax year and
' effective date, and unpacks its first row with unPackme, which replaces null columns with
' type-based fallbacks and clears the change flag. LoadNewInCollection and LoadUpdatesInCollection
' instead copy only the non-null columns, then mark the record as new or as changed. Every setter
' raises HasChanged only when the value differs, and updateData relies on that flag to decide
' whether to stamp the last-activity date after copying six columns from another row.
' GetPartYearByPropTax only fills the caller's table and leaves this object untouched.
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Partial Public Class SDatNewConstruction
    Inherits Base

    ''' <summary>
    ''' Registers each entry with InitializeProperty as key, default and column name. The load
    ''' methods walk the entries by position and pair each key with the value at the same position.
    ''' The type of each default matters later: unPackme picks its null fallback from the type the
    ''' entry holds. An Integer 0 default gives 0 for a null column, and a one-space string default
    ''' gives one space.
    ''' </summary>
    Public Sub New()
        ' getInfo and GetPartYearByPropTax pass this name to validateError when they report an
        ' error.
        msOBJECTNAME = "SDatNewConstruction"
        'table attributes assignment 
        msEffectiveDating = "Date"

        'Initialize the properties with default values
        Me.InitializeProperty("group", " ", "mgroup")
        ' Text entries start as a single space, not an empty string. On a fresh object, assigning
        ' " " to one of them leaves HasChanged alone, while assigning "" counts as a difference
        ' and raises it.
        Me.InitializeProperty("home_indicator", " ", "mhome_indicator")
        Me.InitializeProperty("zone_code", " ", "mzone_code")
        Me.InitializeProperty("type_exempt", " ", "mtype_exempt")
        Me.InitializeProperty("exempt_state_code", " ", "mexempt_state_code")
        Me.InitializeProperty("luc_group", " ", "mluc_group")
        Me.InitializeProperty("landuse_code", " ", "mlanduse_code")
        Me.InitializeProperty("city_exempt_class", " ", "mcity_exempt_class")
        Me.InitializeProperty("state_exempt_class", " ", "mstate_exempt_class")
        Me.InitializeProperty("assessorid", " ", "massessorid")
        Me.InitializeProperty("assmt_change_no", " ", "massmt_change_no")
        Me.InitializeProperty("assmt_change_report", " ", "massmt_change_report")
        Me.InitializeProperty("assmt_change_reason", " ", "massmt_change_reason")
        ' Unlike the other entries, this default is a date, taken from dtNow when the object is
        ' built. unPackme therefore treats a null column for this key as a DateTime and stores its
        ' fixed fallback date.
        Me.InitializeProperty("assmt_lastactivity_date", dtNow, "massmt_lastactivity_date")
        ' The key "id" is paired with the column msdatrealtaxvaluesid, so it does not follow the
        ' key-plus-prefix pattern of the other entries. Code reading it by key must use "id",
        ' which is what the sdatrealtaxvaluesid property does.
        Me.InitializeProperty("id", 0, "msdatrealtaxvaluesid")
        Me.InitializeProperty("stateexemptclass_896", " ", "mstateexemptclass_896")
        Me.InitializeProperty("countyexemptclass_880", " ", "mcountyexemptclass_880")
        Me.InitializeProperty("assessorcode_1094", " ", "massessorcode_1094")
        Me.InitializeProperty("lastactivitytype_1953_n", " ", "mlastactivitytype_1953_n")
        ' Despite its name, this entry defaults to a string. On a first load, a null column here
        ' gives one space rather than the fixed fallback date.
        Me.InitializeProperty("lastactivitydate_1954", " ", "mlastactivitydate_1954")
        Me.InitializeProperty("nc_noticeindicator_1251", " ", "mnc_noticeindicator_1251")
        Me.InitializeProperty("nc_activitytaxyear_1252", " ", "mnc_activitytaxyear_1252")
        Me.InitializeProperty("nc_description_1256", " ", "mnc_description_1256")
        Me.InitializeProperty("nc_dateupdated", " ", "mnc_dateupdated")
        Me.InitializeProperty("nc_cyclecode_1331", " ", "mnc_cyclecode_1331")
        Me.InitializeProperty("cyclecode_1331", " ", "mcyclecode_1331")
        Me.InitializeProperty("dateupdated_1296", " ", "mdateupdated_1296")
        Me.InitializeProperty("description_1256", " ", "mdescription_1256")
        Me.InitializeProperty("activity_taxyear_1252", " ", "mactivity_taxyear_1252")
        Me.InitializeProperty("notice_ind_1251", " ", "mnotice_ind_1251")
        ' This and the entries below default to Integer 0, so they hold Int32 values until a load
        ' stores whatever type the column delivers.
        Me.InitializeProperty("taxyear", 0, "mtaxyear")
        Me.InitializeProperty("interfacecontrolid", 0, "minterfacecontrolid")
        Me.InitializeProperty("rownumber", 0, "mrownumber")
        Me.InitializeProperty("propertyid", 0, "mpropertyid")
        Me.InitializeProperty("state_exempt_assessment", 0, "mstate_exempt_assessment")
        Me.InitializeProperty("city_exempt_assessment", 0, "mcity_exempt_assessment")
        Me.InitializeProperty("inputsource", 0, "minputsource")
        Me.InitializeProperty("input_batch_number", 0, "minput_batch_number")
        Me.InitializeProperty("input_tran_snumber", 0, "minput_tran_snumber")
        Me.InitializeProperty("state_basis", 0, "mstate_basis")
        Me.InitializeProperty("city_basis", 0, "mcity_basis")
        Me.InitializeProperty("curr_taxbase", 0, "mcurr_taxbase")
        Me.InitializeProperty("bfcv_land", 0, "mbfcv_land")
        Me.InitializeProperty("bfcv_impr", 0, "mbfcv_impr")
        Me.InitializeProperty("bfcv_land_ex", 0, "mbfcv_land_ex")
        Me.InitializeProperty("bfcv_impr_ex", 0, "mbfcv_impr_ex")
        Me.InitializeProperty("cfcv_land", 0, "mcfcv_land")
        Me.InitializeProperty("cfcv_impr", 0, "mcfcv_impr")
        Me.InitializeProperty("cfcv_land_ex", 0, "mcfcv_land_ex")
        Me.InitializeProperty("cfcv_impr_ex", 0, "mcfcv_impr_ex")
        Me.InitializeProperty("countyexemptassmt_883", 0, "mcountyexemptassmt_883")
        Me.InitializeProperty("stateassessment_1648", 0, "mstateassessment_1648")
        Me.InitializeProperty("countyassessment_1639", 0, "mcountyassessment_1639")
        Me.InitializeProperty("stateexemptassmt_899", 0, "mstateexemptassmt_899")
        Me.InitializeProperty("totalassessment_1107", 0, "mtotalassessment_1107")
        Me.InitializeProperty("extractseqno_1944", 0, "mextractseqno_1944")
        Me.InitializeProperty("extractreportno_1950", 0, "mextractreportno_1950")
        ' The nc_ entries and the later entries sharing their numeric suffix, such as
        ' base_land_value_1215, are separate keys with separate columns. Nothing in this class
        ' copies values between them.
        Me.InitializeProperty("nc_baselandvalue_1215", 0, "mnc_baselandvalue_1215")
        Me.InitializeProperty("nc_baseimprovementvalue_1224", 0, "mnc_baseimprovementvalue_1224")
        Me.InitializeProperty("nc_proposedlandvalue_1233", 0, "mnc_proposedlandvalue_1233")
        Me.InitializeProperty("nc_proposedimprovevalue_1242", 0, "mnc_proposedimprovevalue_1242")
        Me.InitializeProperty("nc_countyassesmentcredit_1304", 0, "mnc_countyassesmentcredit_1304")
        Me.InitializeProperty("nc_stateassessmentcredit_1313", 0, "mnc_stateassessmentcredit_1313")
        Me.InitializeProperty("nc_municassessmentcredit_1322", 0, "mnc_municassessmentcredit_1322")
        Me.InitializeProperty("base_land_value_1215", 0, "mbase_land_value_1215")
        Me.InitializeProperty("base_improvement_value_1224", 0, "mbase_improvement_value_1224")
        Me.InitializeProperty("municipal_asst_credit_1322", 0, "mmunicipal_asst_credit_1322")
        Me.InitializeProperty("state_asst_credit_1313", 0, "mstate_asst_credit_1313")
        Me.InitializeProperty("county_asst_credit_1304", 0, "mcounty_asst_credit_1304")
        Me.InitializeProperty("proposed_impr_value_1242", 0, "mproposed_impr_value_1242")
        Me.InitializeProperty("proposed_land_value_1233", 0, "mproposed_land_value_1233")
    End Sub


    'Table Properties
    Public Property sdatrealtaxvaluesid() As Integer
        Get
            ' The entry is held as an Object and narrowed to Integer by a late-bound conversion. A
            ' Decimal from the column is rounded to the nearest even number on a tie, so 1234.5
            ' reads as 1234 and 1235.5 as 1236. A non-numeric value raises an
            ' InvalidCastException.
            sdatrealtaxvaluesid = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            ' HasChanged is raised only when the stored value differs from the new one, so writing
            ' the same number back leaves the flag as it was. No setter in this class ever clears
            ' the flag; only the load methods do.
            If mColProperties.Item("id") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("id") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Reads 0 on a fresh object until a load fills it.
    ''' </summary>
    Public Property taxyear() As Integer
        Get
            taxyear = mColProperties.Item("taxyear")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("taxyear") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("rownumber") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Filled only by the load methods or this setter. getInfo and GetPartYearByPropTax take the
    ''' property id as a separate argument and neither read nor set this entry.
    ''' </summary>
    Public Property propertyid() As Integer
        Get
            propertyid = mColProperties.Item("propertyid")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("propertyid") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("propertyid") = Value
            End If

        End Set
    End Property

    Public Property state_exempt_assessment() As Integer
        Get
            state_exempt_assessment = mColProperties.Item("state_exempt_assessment")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("state_exempt_assessment") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("state_exempt_assessment") = Value
            End If

        End Set
    End Property

    Public Property city_exempt_assessment() As Integer
        Get
            city_exempt_assessment = mColProperties.Item("city_exempt_assessment")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("city_exempt_assessment") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("city_exempt_assessment") = Value
            End If

        End Set
    End Property

    Public Property inputsource() As Integer
        Get
            inputsource = mColProperties.Item("inputsource")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("inputsource") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("inputsource") = Value
            End If

        End Set
    End Property

    Public Property input_batch_number() As Integer
        Get
            input_batch_number = mColProperties.Item("input_batch_number")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("input_batch_number") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("input_tran_snumber") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' One of the six values updateData overwrites from another row. Its setter's comparison,
    ''' through HasChanged, helps decide whether updateData stamps the activity date.
    ''' </summary>
    Public Property state_basis() As Integer
        Get
            state_basis = mColProperties.Item("state_basis")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("state_basis") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("city_basis") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Example: if the entry holds 500 and 500 is assigned, the comparison is False and nothing
    ''' happens. Assigning 501 stores 501 and sets HasChanged.
    ''' </summary>
    Public Property curr_taxbase() As Integer
        Get
            curr_taxbase = mColProperties.Item("curr_taxbase")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("curr_taxbase") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("curr_taxbase") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Each land and improvement entry is independent. Setting bfcv_land does not touch
    ''' bfcv_land_ex or any cfcv_ entry, and no total is recomputed.
    ''' </summary>
    Public Property bfcv_land() As Integer
        Get
            bfcv_land = mColProperties.Item("bfcv_land")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("bfcv_land") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("cfcv_land") = Value
            End If

        End Set
    End Property

    Public Property cfcv_impr() As Integer
        Get
            cfcv_impr = mColProperties.Item("cfcv_impr")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("cfcv_impr") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("cfcv_impr_ex") = Value
            End If

        End Set
    End Property

    Public Property countyexemptassmt_883() As Integer
        Get
            countyexemptassmt_883 = mColProperties.Item("countyexemptassmt_883")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("countyexemptassmt_883") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("countyexemptassmt_883") = Value
            End If

        End Set
    End Property

    Public Property stateassessment_1648() As Integer
        Get
            stateassessment_1648 = mColProperties.Item("stateassessment_1648")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("stateassessment_1648") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("stateexemptassmt_899") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Stored as given. Nothing here derives it from the state or county assessment entries, so it
    ''' changes only through this setter or a load.
    ''' </summary>
    Public Property totalassessment_1107() As Integer
        Get
            totalassessment_1107 = mColProperties.Item("totalassessment_1107")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("totalassessment_1107") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("extractreportno_1950") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Separate from base_land_value_1215. A value set here is not reflected there.
    ''' </summary>
    Public Property nc_baselandvalue_1215() As Integer
        Get
            nc_baselandvalue_1215 = mColProperties.Item("nc_baselandvalue_1215")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("nc_baselandvalue_1215") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_baselandvalue_1215") = Value
            End If

        End Set
    End Property

    Public Property nc_baseimprovementvalue_1224() As Integer
        Get
            nc_baseimprovementvalue_1224 = mColProperties.Item("nc_baseimprovementvalue_1224")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("nc_baseimprovementvalue_1224") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_baseimprovementvalue_1224") = Value
            End If

        End Set
    End Property

    Public Property nc_proposedlandvalue_1233() As Integer
        Get
            nc_proposedlandvalue_1233 = mColProperties.Item("nc_proposedlandvalue_1233")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("nc_proposedlandvalue_1233") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_proposedlandvalue_1233") = Value
            End If

        End Set
    End Property

    Public Property nc_proposedimprovevalue_1242() As Integer
        Get
            nc_proposedimprovevalue_1242 = mColProperties.Item("nc_proposedimprovevalue_1242")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("nc_proposedimprovevalue_1242") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_proposedimprovevalue_1242") = Value
            End If

        End Set
    End Property

    Public Property nc_countyassesmentcredit_1304() As Integer
        Get
            nc_countyassesmentcredit_1304 = mColProperties.Item("nc_countyassesmentcredit_1304")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("nc_countyassesmentcredit_1304") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_countyassesmentcredit_1304") = Value
            End If

        End Set
    End Property

    Public Property nc_stateassessmentcredit_1313() As Integer
        Get
            nc_stateassessmentcredit_1313 = mColProperties.Item("nc_stateassessmentcredit_1313")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("nc_stateassessmentcredit_1313") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_stateassessmentcredit_1313") = Value
            End If

        End Set
    End Property

    Public Property nc_municassessmentcredit_1322() As Integer
        Get
            nc_municassessmentcredit_1322 = mColProperties.Item("nc_municassessmentcredit_1322")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("nc_municassessmentcredit_1322") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_municassessmentcredit_1322") = Value
            End If

        End Set
    End Property

    Public Property base_land_value_1215() As Integer
        Get
            base_land_value_1215 = mColProperties.Item("base_land_value_1215")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("base_land_value_1215") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("base_land_value_1215") = Value
            End If

        End Set
    End Property

    Public Property base_improvement_value_1224() As Integer
        Get
            base_improvement_value_1224 = mColProperties.Item("base_improvement_value_1224")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("base_improvement_value_1224") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("base_improvement_value_1224") = Value
            End If

        End Set
    End Property

    Public Property municipal_asst_credit_1322() As Integer
        Get
            municipal_asst_credit_1322 = mColProperties.Item("municipal_asst_credit_1322")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("municipal_asst_credit_1322") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("municipal_asst_credit_1322") = Value
            End If

        End Set
    End Property

    Public Property state_asst_credit_1313() As Integer
        Get
            state_asst_credit_1313 = mColProperties.Item("state_asst_credit_1313")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("state_asst_credit_1313") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("state_asst_credit_1313") = Value
            End If

        End Set
    End Property

    Public Property county_asst_credit_1304() As Integer
        Get
            county_asst_credit_1304 = mColProperties.Item("county_asst_credit_1304")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("county_asst_credit_1304") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("county_asst_credit_1304") = Value
            End If

        End Set
    End Property

    Public Property proposed_impr_value_1242() As Integer
        Get
            proposed_impr_value_1242 = mColProperties.Item("proposed_impr_value_1242")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("proposed_impr_value_1242") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("proposed_impr_value_1242") = Value
            End If

        End Set
    End Property

    Public Property proposed_land_value_1233() As Integer
        Get
            proposed_land_value_1233 = mColProperties.Item("proposed_land_value_1233")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("proposed_land_value_1233") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("proposed_land_value_1233") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' String entries return the stored object converted to text. Both the constructor default and
    ''' unPackme's null fallback are one space, so a blank value reads as " " rather than "".
    ''' </summary>
    Public Property assmt_change_report() As String
        Get
            assmt_change_report = mColProperties.Item("assmt_change_report")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assmt_change_report") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("city_exempt_class") = Value
            End If

        End Set
    End Property

    Public Property state_exempt_class() As String
        Get
            state_exempt_class = mColProperties.Item("state_exempt_class")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("state_exempt_class") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("state_exempt_class") = Value
            End If

        End Set
    End Property

    Public Property home_indicator() As String
        Get
            home_indicator = mColProperties.Item("home_indicator")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("home_indicator") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("home_indicator") = Value
            End If

        End Set
    End Property

    Public Property type_exempt() As String
        Get
            type_exempt = mColProperties.Item("type_exempt")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("type_exempt") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("group") = Value
            End If

        End Set
    End Property

    Public Property luc_group() As String
        Get
            luc_group = mColProperties.Item("luc_group")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("luc_group") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("luc_group") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' updateData assigns this straight from the row, so a null column there fails the conversion
    ''' to String instead of reaching this setter.
    ''' </summary>
    Public Property assmt_change_reason() As String
        Get
            assmt_change_reason = mColProperties.Item("assmt_change_reason")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assmt_change_reason") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("assmt_change_reason") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' updateData writes this with String.Empty appended, so a null column arrives as "". Because
    ''' "" differs from the " " default, that assignment raises HasChanged.
    ''' </summary>
    Public Property assessorid() As String
        Get
            assessorid = mColProperties.Item("assessorid")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assessorid") <> Value Then
                Me.HasChanged = True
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
                Me.HasChanged = True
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
                Me.HasChanged = True
                mColProperties.Item("zone_code") = Value
            End If

        End Set
    End Property

    Public Property landuse_code() As String
        Get
            landuse_code = mColProperties.Item("landuse_code")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("landuse_code") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("landuse_code") = Value
            End If

        End Set
    End Property

    Public Property countyexemptclass_880() As String
        Get
            countyexemptclass_880 = mColProperties.Item("countyexemptclass_880")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("countyexemptclass_880") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("countyexemptclass_880") = Value
            End If

        End Set
    End Property

    Public Property stateexemptclass_896() As String
        Get
            stateexemptclass_896 = mColProperties.Item("stateexemptclass_896")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("stateexemptclass_896") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("stateexemptclass_896") = Value
            End If

        End Set
    End Property

    Public Property assessorcode_1094() As String
        Get
            assessorcode_1094 = mColProperties.Item("assessorcode_1094")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assessorcode_1094") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("assessorcode_1094") = Value
            End If

        End Set
    End Property

    Public Property lastactivitytype_1953_n() As String
        Get
            lastactivitytype_1953_n = mColProperties.Item("lastactivitytype_1953_n")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("lastactivitytype_1953_n") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("lastactivitytype_1953_n") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Typed String, unlike assmt_lastactivity_date. No date parsing happens here; the value is
    ''' compared and stored as text.
    ''' </summary>
    Public Property lastactivitydate_1954() As String
        Get
            lastactivitydate_1954 = mColProperties.Item("lastactivitydate_1954")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("lastactivitydate_1954") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("lastactivitydate_1954") = Value
            End If

        End Set
    End Property

    Public Property nc_noticeindicator_1251() As String
        Get
            nc_noticeindicator_1251 = mColProperties.Item("nc_noticeindicator_1251")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("nc_noticeindicator_1251") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_noticeindicator_1251") = Value
            End If

        End Set
    End Property

    Public Property nc_activitytaxyear_1252() As String
        Get
            nc_activitytaxyear_1252 = mColProperties.Item("nc_activitytaxyear_1252")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("nc_activitytaxyear_1252") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_activitytaxyear_1252") = Value
            End If

        End Set
    End Property

    Public Property nc_description_1256() As String
        Get
            nc_description_1256 = mColProperties.Item("nc_description_1256")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("nc_description_1256") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_description_1256") = Value
            End If

        End Set
    End Property

    Public Property nc_dateupdated() As String
        Get
            nc_dateupdated = mColProperties.Item("nc_dateupdated")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("nc_dateupdated") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_dateupdated") = Value
            End If

        End Set
    End Property

    Public Property nc_cyclecode_1331() As String
        Get
            nc_cyclecode_1331 = mColProperties.Item("nc_cyclecode_1331")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("nc_cyclecode_1331") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("nc_cyclecode_1331") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Separate from nc_cyclecode_1331. updateData sets only this one.
    ''' </summary>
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

    Public Property activity_taxyear_1252() As String
        Get
            activity_taxyear_1252 = mColProperties.Item("activity_taxyear_1252")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("activity_taxyear_1252") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("activity_taxyear_1252") = Value
            End If

        End Set
    End Property

    Public Property notice_ind_1251() As String
        Get
            notice_ind_1251 = mColProperties.Item("notice_ind_1251")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("notice_ind_1251") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("notice_ind_1251") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' On a fresh object this reads the moment the constructor took from dtNow. After unPackme
    ''' meets a null column on a first load, it reads the fixed fallback date.
    ''' </summary>
    Public Property assmt_lastactivity_date() As Date
        Get
            assmt_lastactivity_date = mColProperties.Item("assmt_lastactivity_date")
        End Get
        Set(ByVal Value As Date)
            ' The comparison is against whatever the entry holds. After unPackme has stored its
            ' fallback date, that date is compared directly.
            If mColProperties.Item("assmt_lastactivity_date") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("assmt_lastactivity_date") = Value
            End If

        End Set
    End Property


    ''' <summary>
    ''' Copies six columns from Real_NewConst_Row through the setters, so HasChanged becomes True
    ''' only if one of them brings a new value. It then stamps the activity date from CurrDate when
    ''' the flag is set. The flag is not cleared first, so a flag left True by an earlier change or
    ''' by LoadUpdatesInCollection also triggers the stamp. Returns True only when every assignment
    ''' succeeds.
    ''' </summary>
    Public Function updateData(ByVal Real_NewConst_Row As DataRow, ByVal CurrDate As Date) As Boolean

        updateData = False
        Try
            With Real_NewConst_Row
                ' DataRow looks up columns by name without regard to case, unless two columns
                ' differ only in case. The mixed-case names used here therefore match columns
                ' spelled in any case.
                state_basis = .Item("mState_Basis")
                city_basis = .Item("mCity_Basis")
                cyclecode_1331 = .Item("mCycleCode_1331")
                ' Unlike assessorid on the next line, this and the other assignments convert the
                ' raw column value directly. A DBNull in any of them fails the conversion and
                ' sends control to the Catch.
                assmt_change_reason = .Item("MASSMT_CHANGE_REASON")
                ' Appending String.Empty turns a DBNull into "" instead of failing, so a missing
                ' assessor id becomes an empty string.
                assessorid = .Item("massessorid") & String.Empty
                input_batch_number = .Item("MINPUT_BATCH_NUMBER")
                ' Tested after all six assignments so that a change in any one of them is enough.
                ' Testing earlier would check the flag before this row's values were applied.
                If HasChanged = True Then
                    ' ToShortDateString drops the time, and the implicit conversion back to Date
                    ' parses that text in the current culture. The stored value is therefore
                    ' midnight of CurrDate: 14:30 on a day becomes 00:00 of that day. The
                    ' assignment goes through the setter, but the flag is already True, so only
                    ' the date changes.
                    assmt_lastactivity_date = CurrDate.ToShortDateString
                End If

                ' Reached only after every assignment has succeeded. On failure the result stays
                ' False, and assignments made before the failing one remain in place.
                updateData = True
            End With
        Catch ex As Exception
            ' The exception goes to ErrHandle rather than to the caller, and the function returns
            ' False.
            ErrHandle(ex)
        End Try

    End Function

    ''' <summary>
    ''' Overlays the non-null columns of dtRow onto obj's entries and marks obj as an existing
    ''' record with pending changes. Null columns leave an entry at whatever it held before, unlike
    ''' unPackme, which replaces them with fallbacks. It works on obj, not on the instance it is
    ''' called on. Any exception, such as a column missing from dtRow, goes to the caller rather
    ''' than to ErrHandle.
    ''' </summary>
    Public Function LoadUpdatesInCollection(ByVal obj As SDatNewConstruction, ByVal dtRow As System.Data.DataRow) As Boolean
        Try
            With obj
                For lRow As Integer = 0 To .mColProperties.Count() - 1
                    ' The key read at position lRow and the value written at the same position
                    ' refer to the same entry, because both use lRow.
                    Dim loKey As String = .mColProperties.Keys.Get(lRow)
                    ' Entries without a registered column name are skipped and keep their values.
                    If .mColDBNames.Contains(loKey) Then
                        'if the value is Null , do not store this data
                        If dtRow.Item(.mColDBNames(loKey)) Is DBNull.Value Then
                            'do nothing
                        Else
                            ' The column's object is stored as delivered, so the entry takes on
                            ' the column's type from here on.
                            .mColProperties.Item(lRow) = dtRow.Item(.mColDBNames(loKey))
                        End If
                    End If
                Next
            End With

            With obj
                ' Forced True even if every incoming value matched. The values were written
                ' directly and bypassed the setters' comparison, so the flag has to be set here.
                .HasChanged = True
                ' Marks the record as already existing, in contrast to the state
                ' LoadNewInCollection leaves.
                .IsNew = False
                .IsDeleted = False
            End With

            LoadUpdatesInCollection = True
        Catch ex As Exception
            ' Passes the exception on to the caller, so the True result is never reached and no
            ' flags are set.
            Throw ex
        Finally

        End Try
    End Function


    ''' <summary>
    ''' Fills obj from dtRow so that every registered entry ends up non-null, then marks obj as
    ''' loaded, unchanged and not new. A null column gets a fallback chosen by the type of the
    ''' entry's current value; a non-null column is stored as is. On an error the function calls
    ''' ErrHandle and returns False. The flags are then left untouched, and the entries before the
    ''' failing one are already replaced.
    ''' </summary>
    Public Overridable Function unPackme(ByRef obj As SDatNewConstruction, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        unPackme = False
        With obj
            Try
                For lRow As Integer = 0 To .mColProperties.Count() - 1
                    Dim loKey As String = .mColProperties.Keys.Get(lRow)
                    If .mColDBNames.Contains(loKey) Then
                        'if the value is Null then store the default value
                        If dtRow.Item(.mColDBNames(loKey)) Is DBNull.Value Then
                            'store the default value
                            Const dInt As Int32 = 0
                            ' This fallback is stored as a Date, so the entry keeps its DateTime
                            ' type across repeated loads.
                            Const dDate As Date = #1/1/1910#
                            ' One space matches the constructor's text default, so a null text
                            ' column reads the same as an entry that was never loaded.
                            Const dStr As String = " "
                            ' The type tested is that of the value held now, not the column's
                            ' type. On a record loaded before, an entry last filled with a Decimal
                            ' column gets 0 like an Int32.
                            Select Case .mColProperties.Item(lRow).GetType().ToString
                                ' Example: taxyear still holding its constructor default of
                                ' Integer 0 is an Int32, so a null taxyear column stores 0.
                                Case "System.Int32", "System.Decimal"
                                    .mColProperties.Item(lRow) = dInt
                                ' Among the constructor defaults only assmt_lastactivity_date is a
                                ' date, so on a first load it is the one entry that can take the
                                ' fixed date.
                                Case "System.DateTime"
                                    .mColProperties.Item(lRow) = dDate
                                ' Strings and any other type, such as Int64 or Double, land here
                                ' and receive one space.
                                Case Else
                                    .mColProperties.Item(lRow) = dStr
                            End Select
                        Else
                            ' The column's object replaces the entry, so the type tested on the
                            ' next load is the column's type.
                            .mColProperties.Item(lRow) = dtRow.Item(.mColDBNames(loKey))
                        End If
                    End If
                Next

                'Set object flags
                .IsNew = False
                ' Cleared because the entries now match the database row. Later setter calls
                ' compare against these values and raise the flag only on a real difference.
                .HasChanged = False
                .IsLoaded = True
                unPackme = True
            Catch ex As Exception
                ' ErrHandle receives the exception, and the function returns False because the
                ' result was set to False on entry.
                ErrHandle(ex)
            Finally
            End Try
        End With
    End Function

    ''' <summary>
    ''' Performs the same non-null overlay as LoadUpdatesInCollection but marks obj as a new record
    ''' with no pending change. Null columns keep their current values, which on a fresh object are
    ''' the constructor defaults. Exceptions go to the caller.
    ''' </summary>
    Public Function LoadNewInCollection(ByVal obj As SDatNewConstruction, ByVal dtRow As System.Data.DataRow) As Boolean
        Try
            With obj
                For lRow As Integer = 0 To .mColProperties.Count() - 1
                    Dim loKey As String = .mColProperties.Keys.Get(lRow)
                    If .mColDBNames.Contains(loKey) Then
                        'if the value is Null , do not store this data
                        If dtRow.Item(.mColDBNames(loKey)) Is DBNull.Value Then
                            'do nothing
                        Else
                            .mColProperties.Item(lRow) = dtRow.Item(.mColDBNames(loKey))
                        End If
                    End If
                Next
            End With

            With obj
                .IsNew = True
                ' With IsNew True, a False HasChanged sets this state apart from the one
                ' LoadUpdatesInCollection leaves, which has IsNew False and HasChanged True.
                .HasChanged = False
                .IsDeleted = False
            End With

            LoadNewInCollection = True
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Function

    '**************************************************************************
    '*********************  Collection Methods ********************************
    '**************************************************************************

    Public Function getInfo(ByVal mPropertyId As String, ByVal iTaxYear As String, ByVal dtEffDate As DateTime, ByRef dttable As DataTable, _
Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sDatNewConstructionData(,) As String
        ' Any runtime error below jumps to ErrHandler with the result still False.
        On Error GoTo ErrHandler
        ' Set before any work so that each early Exit Function reports failure.
        getInfo = False


        'First, Set the Proper Database Context
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            ' lErrNo and sErrDescr are passed ByRef to setContext and to the fetch, so on these
            ' early exits the caller sees whatever those calls left in them.
            Exit Function
        End If

        'Fetch Out All the Rows
        If goTranConnect.tran.getPropertyNewConst(mPropertyId, iTaxYear, dtEffDate, dttable, lErrNo, sErrDescr) = False Then
            ' The property id and tax year are passed on as the strings received, without the CInt
            ' conversion that GetPartYearByPropTax applies.
            Exit Function
        End If

        'Assign Values to the Class Fields.
        If dttable.Rows.Count > 0 Then
            ' Only the first row is unpacked into this object. Any further rows stay in dttable
            ' for the caller. With zero rows, the object keeps its current values and the function
            ' still returns True. A failed unpack returns False.
            If unPackme(Me, sDatNewConstructionData, dttable.Rows(0), 0, lErrNo, sErrDescr) = False Then
                Exit Function
            End If
        End If

        getInfo = True
        ' Keeps the success path from falling into ErrHandler, which would call validateError even
        ' though nothing failed.
        Exit Function
ErrHandler:
        ' validateError receives the ByRef error number and description together with this
        ' method's name and the object name. The function result stays False.
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function



    ''' <summary>
    ''' Fetches part-year rows for the property and tax year into dtData and changes none of this
    ''' object's entries or flags. Returns True only when setContext and the fetch both succeed.
    ''' </summary>
    Public Function GetPartYearByPropTax(ByVal mPropertyId As String, ByVal iTaxYear As String, ByRef dtData As System.Data.DataTable, ByVal dtEffDate As DateTime, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrHandler
        ' Set before any work so that each early Exit Function and the error path report failure.
        GetPartYearByPropTax = False

        'First, Set the Proper Database Context
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        'Fetch Out All the Rows
        If goTranConnect.tran.GetPartYearByPropTax(CInt(mPropertyId), CInt(iTaxYear), dtData, dtEffDate, lErrNo, sErrDescr) = False Then
            ' The CInt calls in the fetch above convert the string arguments first. For example,
            ' "12345" becomes 12345 and "12.5" becomes 12 by round-half-to-even. A non-numeric
            ' string such as "abc" raises an error that ErrHandler catches, and the result stays
            ' False.
            Exit Function
        End If

        GetPartYearByPropTax = True
        ' Keeps the success path from running into ErrHandler.
        Exit Function
ErrHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function


    ''' <summary>
    ''' Adds no cleanup of its own; all disposal work is left to Base.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()

    End Sub
End Class

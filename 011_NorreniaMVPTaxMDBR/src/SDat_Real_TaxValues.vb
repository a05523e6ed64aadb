Option Explicit On

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.PS
Imports System.Runtime.InteropServices


''' <summary>
''' Business object for one property's yearly record from the state assessment feed. Each value
''' lives in mColProperties under its property name, and the loaders below copy a value in only when
''' that name has an entry in mColDBNames.
''' </summary>
Public Class SDat_Real_TaxValues : Inherits Base

#Region " Private Variables - Database Columns "



#End Region
#Region " Constructors and Overridable Methods "

''' <summary>
''' Strings start as a single space and numbers as 0. These are the same values unPackme writes for
''' a null column, so a new object and one loaded from nulls match in every slot except the date.
''' </summary>
Public Sub New()
    ' msOBJECTNAME is the name getInfo and getSDATAndPropertyInfo hand to validateError when an
    ' error reaches their CatchError label, so error reports from either method carry this class
    ' name.
    msOBJECTNAME = "SDat_Real_TaxValues"
    msEffectiveDating = "Date"
    ' Each call registers one slot: its key, its starting value and, as the third argument, a name
    ' in the same form as the row columns updateData reads, such as mtaxyear beside mTaxYear. The
    ' key and the public property can differ, and this id slot is read through
    ' sdatrealtaxvaluesid. The starting value's type also matters later, because unPackme picks
    ' its null replacement from the type a slot holds, and a literal 0 here is an Int32.
    InitializeProperty("id", 0, "msdatrealtaxvaluesid")
    ' The loaders read Keys.Get(i) and Item(i) with the same index, so a slot's key and value
    ' always travel together. The order of these calls decides only the order in which slots are
    ' filled, not which column feeds which slot.
    InitializeProperty("taxyear", 0, "mtaxyear")
    InitializeProperty("interfacecontrolid", 0, "minterfacecontrolid")
    InitializeProperty("rownumber", 0, "mrownumber")
    InitializeProperty("propertyid", 0, "mpropertyid")
    InitializeProperty("state_exempt_assessment", 0, "mstate_exempt_assessment")
    ' Because assmt_change_report starts as a single space and its setter raises Critical_Audit,
    ' assigning any other text to a new object raises the flag. Assigning a single space leaves
    ' both flags down.
    InitializeProperty("assmt_change_report", " ", "massmt_change_report")
    InitializeProperty("city_exempt_class", " ", "mcity_exempt_class")
    InitializeProperty("city_exempt_assessment", 0, "mcity_exempt_assessment")
    InitializeProperty("state_exempt_class", " ", "mstate_exempt_class")
    ' The date property reads this slot through CType to Date. When the slot holds a DateTime, a
    ' null column in unPackme resets it to #1/1/1910#, not to this starting value.
    InitializeProperty("assmt_lastactivity_date", dtNow, "massmt_lastactivity_date")
    InitializeProperty("inputsource", 0, "minputsource")
    InitializeProperty("home_indicator", " ", "mhome_indicator")
    InitializeProperty("type_exempt", " ", "mtype_exempt")
    ' updateData writes a single space for a null mexempt_state_code, the same as this starting
    ' value. On a new object a null in the feed therefore leaves Critical_Audit down, while any
    ' other code raises it.
    InitializeProperty("exempt_state_code", " ", "mexempt_state_code")
    ' The key is group, but no property has that name, and the value is reached only through
    ' SecurityGroup.
    InitializeProperty("group", " ", "mgroup")
    InitializeProperty("input_batch_number", 0, "minput_batch_number")
    InitializeProperty("input_tran_snumber", 0, "minput_tran_snumber")
    InitializeProperty("luc_group", " ", "mluc_group")
    InitializeProperty("assmt_change_reason", " ", "massmt_change_reason")
    InitializeProperty("assessorid", " ", "massessorid")
    InitializeProperty("assmt_change_no", " ", "massmt_change_no")
    InitializeProperty("zone_code", " ", "mzone_code")
    InitializeProperty("landuse_code", " ", "mlanduse_code")
    InitializeProperty("state_basis", 0, "mstate_basis")
    InitializeProperty("city_basis", 0, "mcity_basis")
    InitializeProperty("bfcv_land", 0, "mbfcv_land")
    InitializeProperty("bfcv_impr", 0, "mbfcv_impr")
    InitializeProperty("bfcv_land_ex", 0, "mbfcv_land_ex")
    InitializeProperty("bfcv_impr_ex", 0, "mbfcv_impr_ex")
    InitializeProperty("cfcv_land", 0, "mcfcv_land")
    InitializeProperty("cfcv_impr", 0, "mcfcv_impr")
    InitializeProperty("cfcv_land_ex", 0, "mcfcv_land_ex")
    InitializeProperty("cfcv_impr_ex", 0, "mcfcv_impr_ex")


    ' Every numbered slot from here down starts as a literal 0 or a single space, so before any
    ' load it takes either the Int32 branch or the string branch of unPackme's null handling.
    InitializeProperty("priorexemptcntyassmt_928", 0, "mpriorexemptcntyassmt_928")
    InitializeProperty("priorexemptstassmt_941", 0, "mpriorexemptstassmt_941")
    InitializeProperty("totalassessment_1019", 0, "mtotalassessment_1019")
    InitializeProperty("circuitbreakerassmt_1037", 0, "mcircuitbreakerassmt_1037")
    InitializeProperty("prestateassmtcr_1332", 0, "mprestateassmtcr_1332")
    InitializeProperty("currentstateassmtcr_1341", 0, "mcurrentstateassmtcr_1341")
    InitializeProperty("precountyassmtcr_1350", 0, "mprecountyassmtcr_1350")
    InitializeProperty("currentcntyassmtcr_1359", 0, "mcurrentcntyassmtcr_1359")
    InitializeProperty("stateassessmentcr_1666", 0, "mstateassessmentcr_1666")
    InitializeProperty("countyassessmentcr_1675", 0, "mcountyassessmentcr_1675")
    InitializeProperty("circuitbreakerassmt_1143", 0, "mcircuitbreakerassmt_1143")
    ' curr_taxbase is the only slot in this run without a numbered suffix, and updateData fills it
    ' from mcurr_taxbase.
    InitializeProperty("curr_taxbase", 0, "mcurr_taxbase")
    InitializeProperty("countyexemptclass_880", " ", "mcountyexemptclass_880")
    InitializeProperty("countyexemptassmt_883", 0, "mcountyexemptassmt_883")
    InitializeProperty("stateexemptclass_896", " ", "mstateexemptclass_896")
    InitializeProperty("stateassessment_1648", 0, "mstateassessment_1648")
    InitializeProperty("countyassessment_1639", 0, "mcountyassessment_1639")
    InitializeProperty("stateexemptassmt_899", 0, "mstateexemptassmt_899")
    InitializeProperty("assessorcode_1094", " ", "massessorcode_1094")
    InitializeProperty("totalassessment_1107", 0, "mtotalassessment_1107")
    InitializeProperty("extractseqno_1944", 0, "mextractseqno_1944")
    InitializeProperty("extractreportno_1950", 0, "mextractreportno_1950")
    ' Both last-activity slots here start as strings. lastactivitydate_1954 therefore takes a
    ' space on a null column in unPackme, and updateData never writes it. The timestamp in
    ' updateData goes only to assmt_lastactivity_date.
    InitializeProperty("lastactivitytype_1953_n", " ", "mlastactivitytype_1953_n")
    InitializeProperty("lastactivitydate_1954", " ", "mlastactivitydate_1954")

    ' Critical_Audit starts False on every new object. Only the assmt_change_report and
    ' exempt_state_code setters raise it.
    InitializeProperty("Critical_Audit", False, "")
End Sub


    Public Property priorexemptcntyassmt_928() As Int32
        Get
            ' The getter converts the stored Object to Int32 on return. A slot loaded raw with a
            ' Decimal is rounded half to even, so 1250.5 comes back as 1250 and 1251.5 as 1252.
            priorexemptcntyassmt_928 = mColProperties.Item("priorexemptcntyassmt_928")
        End Get
        Set(ByVal Value As Int32)
            ' Every setter in this class follows this shape. A write counts only when the new
            ' value differs from the held one, so assigning the same value again leaves HasChanged
            ' as it was. The comparison is late bound against the stored Object.
            If mColProperties.Item("priorexemptcntyassmt_928") <> Value Then
                ' Example: a new object holds 0 here. Assigning 0 leaves HasChanged as it was,
                ' while assigning 4200 sets HasChanged to True and stores 4200 as an Int32.
                HasChanged = True
                mColProperties.Item("priorexemptcntyassmt_928") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' updateData writes this from MPRIOREXEMPTSTASSMT_941 right after precountyassmtcr_1350, with
    ''' 0 for a null column.
    ''' </summary>
    Public Property priorexemptstassmt_941() As Int32
        Get
            priorexemptstassmt_941 = mColProperties.Item("priorexemptstassmt_941")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("priorexemptstassmt_941") <> Value Then
                HasChanged = True
                mColProperties.Item("priorexemptstassmt_941") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Of the two total slots, only this one is written by updateData, from MTOTALASSESSMENT_1019,
    ''' as the last column it copies. totalassessment_1107 changes only through the row loaders or a
    ''' direct assignment.
    ''' </summary>
    Public Property totalassessment_1019() As Int32
        Get
            totalassessment_1019 = mColProperties.Item("totalassessment_1019")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("totalassessment_1019") <> Value Then
                HasChanged = True
                mColProperties.Item("totalassessment_1019") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' updateData assigns this and circuitbreakerassmt_1143 back to back. The 1143 property is
    ''' declared at the end of the class but is registered and compared like the rest.
    ''' </summary>
    Public Property circuitbreakerassmt_1037() As Int32
        Get
            circuitbreakerassmt_1037 = mColProperties.Item("circuitbreakerassmt_1037")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("circuitbreakerassmt_1037") <> Value Then
                HasChanged = True
                mColProperties.Item("circuitbreakerassmt_1037") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' updateData reads this from MPRESTATEASSMTCR_1332. The upper-case name still finds the
    ''' column, because a DataTable column lookup by name ignores case when only one column matches.
    ''' </summary>
    Public Property prestateassmtcr_1332() As Int32
        Get
            prestateassmtcr_1332 = mColProperties.Item("prestateassmtcr_1332")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("prestateassmtcr_1332") <> Value Then
                HasChanged = True
                mColProperties.Item("prestateassmtcr_1332") = Value
            End If
        End Set
    End Property
    Public Property currentstateassmtcr_1341() As Int32
        Get
            currentstateassmtcr_1341 = mColProperties.Item("currentstateassmtcr_1341")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("currentstateassmtcr_1341") <> Value Then
                HasChanged = True
                mColProperties.Item("currentstateassmtcr_1341") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' precountyassmtcr_1350 and currentcntyassmtcr_1359 are both filled by updateData, which
    ''' writes 0 when the column is null, the same value a new object starts with.
    ''' </summary>
    Public Property precountyassmtcr_1350() As Int32
        Get
            precountyassmtcr_1350 = mColProperties.Item("precountyassmtcr_1350")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("precountyassmtcr_1350") <> Value Then
                HasChanged = True
                mColProperties.Item("precountyassmtcr_1350") = Value
            End If
        End Set
    End Property
    Public Property currentcntyassmtcr_1359() As Int32
        Get
            currentcntyassmtcr_1359 = mColProperties.Item("currentcntyassmtcr_1359")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("currentcntyassmtcr_1359") <> Value Then
                HasChanged = True
                mColProperties.Item("currentcntyassmtcr_1359") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' updateData fills this slot but not stateassessment_1648. That is a separate slot, filled
    ''' only by the row loaders or by direct assignment.
    ''' </summary>
    Public Property stateassessmentcr_1666() As Int32
        Get
            stateassessmentcr_1666 = mColProperties.Item("stateassessmentcr_1666")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("stateassessmentcr_1666") <> Value Then
                HasChanged = True
                mColProperties.Item("stateassessmentcr_1666") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Likewise, updateData fills this slot but leaves countyassessment_1639 untouched.
    ''' </summary>
    Public Property countyassessmentcr_1675() As Int32
        Get
            countyassessmentcr_1675 = mColProperties.Item("countyassessmentcr_1675")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("countyassessmentcr_1675") <> Value Then
                HasChanged = True
                mColProperties.Item("countyassessmentcr_1675") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backed by the id slot. updateData never assigns it, so a feed row copied through updateData
    ''' keeps the object's existing id, and a new object keeps 0 until a loader or caller sets it.
    ''' </summary>
    Public Property sdatrealtaxvaluesid() As Int32
        Get
            sdatrealtaxvaluesid = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("id") <> Value Then
                HasChanged = True
                mColProperties.Item("id") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' taxyear sits between propertyid and inputsource, the first three values updateData assigns.
    ''' A null in any of them stops the copy before any of the string or amount columns are reached.
    ''' </summary>
    Public Property taxyear() As Int32
        Get
            taxyear = mColProperties.Item("taxyear")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("taxyear") <> Value Then
                HasChanged = True
                mColProperties.Item("taxyear") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' interfacecontrolid and rownumber are not written by updateData. They change only through
    ''' unPackme, the two collection loaders, or a direct assignment.
    ''' </summary>
    Public Property interfacecontrolid() As Int32
        Get
            interfacecontrolid = mColProperties.Item("interfacecontrolid")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("interfacecontrolid") <> Value Then
                HasChanged = True
                mColProperties.Item("interfacecontrolid") = Value
            End If
        End Set
    End Property
    Public Property rownumber() As Int32
        Get
            rownumber = mColProperties.Item("rownumber")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("rownumber") <> Value Then
                HasChanged = True
                mColProperties.Item("rownumber") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' propertyid is the first value updateData assigns. Once its conversion succeeds, this slot
    ''' already holds the row's value even if a later column fails.
    ''' </summary>
    Public Property propertyid() As Int32
        Get
            propertyid = mColProperties.Item("propertyid")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("propertyid") <> Value Then
                HasChanged = True
                mColProperties.Item("propertyid") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' updateData writes exempt_state_code and type_exempt, but none of the city_exempt_ or
    ''' state_exempt_ slots. It also skips countyexemptclass_880, countyexemptassmt_883,
    ''' stateexemptclass_896 and stateexemptassmt_899.
    ''' </summary>
    Public Property state_exempt_assessment() As Int32
        Get
            state_exempt_assessment = mColProperties.Item("state_exempt_assessment")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("state_exempt_assessment") <> Value Then
                HasChanged = True
                mColProperties.Item("state_exempt_assessment") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' updateData does not assign this property. When a feed row is copied in through updateData,
    ''' only a differing exempt_state_code can raise Critical_Audit.
    ''' </summary>
    Public Property assmt_change_report() As String
        Get
            assmt_change_report = mColProperties.Item("assmt_change_report")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assmt_change_report") <> Value Then
                HasChanged = True
                ' Besides HasChanged, this change raises Critical_Audit. Values written straight
                ' into mColProperties by the loaders skip this setter and do not raise it.
                Critical_Audit = True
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
    ''' <summary>
    ''' city_exempt_assessment starts at 0. The row loaders store the raw column value, which this
    ''' getter then converts to Int32.
    ''' </summary>
    Public Property city_exempt_assessment() As Int32
        Get
            city_exempt_assessment = mColProperties.Item("city_exempt_assessment")
        End Get
        Set(ByVal Value As Int32)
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
    ''' updateData assigns this only after some other column has changed. unPackme sets it from the
    ''' column, or to #1/1/1910# for a null when the slot holds a DateTime.
    ''' </summary>
    Public Property assmt_lastactivity_date() As Date
        Get
            assmt_lastactivity_date = CType(mColProperties.Item("assmt_lastactivity_date"), Date)
        End Get
        Set(ByVal Value As Date)
            ' The comparison is late bound between the stored Object and a Date, so a slot holding
            ' a DateTime equal to Value to the tick counts as unchanged.
            If mColProperties.Item("assmt_lastactivity_date") <> Value Then
                HasChanged = True
                mColProperties.Item("assmt_lastactivity_date") = Value
            End If
        End Set
    End Property
    Public Property inputsource() As Int32
        Get
            inputsource = mColProperties.Item("inputsource")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("inputsource") <> Value Then
                HasChanged = True
                mColProperties.Item("inputsource") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' updateData writes a space here for a null mhome_indicator. Since a new object also holds a
    ''' space, a null feed value leaves HasChanged down.
    ''' </summary>
    Public Property home_indicator() As String
        Get
            home_indicator = mColProperties.Item("home_indicator")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("home_indicator") <> Value Then
                HasChanged = True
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
                HasChanged = True
                mColProperties.Item("type_exempt") = Value
            End If
        End Set
    End Property
    Public Property exempt_state_code() As String
        Get
            ' Example: the slot holds a space. A row whose mexempt_state_code is null assigns a
            ' space and raises nothing, while a row with any other code raises HasChanged and
            ' Critical_Audit together.
            exempt_state_code = mColProperties.Item("exempt_state_code")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("exempt_state_code") <> Value Then
                HasChanged = True
                ' updateData assigns this property, so a feed row with a different code raises
                ' Critical_Audit.
                Critical_Audit = True
                mColProperties.Item("exempt_state_code") = Value
            End If
        End Set
    End Property


    Public Property SecurityGroup() As String
        Get
            ' The public name differs from the storage key. The value is kept under "group".
            SecurityGroup = mColProperties.Item("group")
        End Get
        Set(ByVal Value As String)
            ' Not written by updateData, so the group value comes in only through the row loaders
            ' or a direct assignment.
            If mColProperties.Item("group") <> Value Then
                HasChanged = True
                mColProperties.Item("group") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' updateData reads MINPUT_BATCH_NUMBER and MINPUT_TRAN_SNUMBER in upper case and writes 0 for
    ''' a null in either.
    ''' </summary>
    Public Property input_batch_number() As Int32
        Get
            input_batch_number = mColProperties.Item("input_batch_number")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("input_batch_number") <> Value Then
                HasChanged = True
                mColProperties.Item("input_batch_number") = Value
            End If
        End Set
    End Property

    Public Property input_tran_snumber() As Int32
        Get
            input_tran_snumber = mColProperties.Item("input_tran_snumber")
        End Get
        Set(ByVal Value As Int32)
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


    ''' <summary>
    ''' updateData fills assessorid from massessorid. assessorcode_1094 is a separate slot that
    ''' updateData leaves alone.
    ''' </summary>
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

    ''' <summary>
    ''' zone_code is not written by updateData, unlike landuse_code beside it, so a feed row copied
    ''' through updateData never changes it.
    ''' </summary>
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
    Public Property landuse_code() As String
        Get
            landuse_code = mColProperties.Item("landuse_code")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("landuse_code") <> Value Then
                HasChanged = True
                mColProperties.Item("landuse_code") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' state_basis and city_basis are not written by updateData. They start at 0 and change only
    ''' through the row loaders or a direct assignment.
    ''' </summary>
    Public Property state_basis() As Int32
        Get
            state_basis = mColProperties.Item("state_basis")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("state_basis") <> Value Then
                HasChanged = True
                mColProperties.Item("state_basis") = Value
            End If
        End Set
    End Property

    Public Property city_basis() As Int32
        Get
            city_basis = mColProperties.Item("city_basis")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("city_basis") <> Value Then
                HasChanged = True
                mColProperties.Item("city_basis") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Example: holding 98000, a row with mcurr_taxbase 98000 leaves HasChanged as it was, while
    ''' 98500 sets it to True.
    ''' </summary>
    Public Property curr_taxbase() As Int32
        Get
            curr_taxbase = mColProperties.Item("curr_taxbase")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("curr_taxbase") <> Value Then
                HasChanged = True
                mColProperties.Item("curr_taxbase") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' All four bfcv_ and all four cfcv_ slots are written by updateData with 0 for null, in the
    ''' order impr_ex, impr, land_ex, land. If one conversion fails, the slots before it in that
    ''' order keep their new values.
    ''' </summary>
    Public Property bfcv_land() As Int32
        Get
            bfcv_land = mColProperties.Item("bfcv_land")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("bfcv_land") <> Value Then
                HasChanged = True
                mColProperties.Item("bfcv_land") = Value
            End If
        End Set
    End Property
    Public Property bfcv_impr() As Int32
        Get
            bfcv_impr = mColProperties.Item("bfcv_impr")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("bfcv_impr") <> Value Then
                HasChanged = True
                mColProperties.Item("bfcv_impr") = Value
            End If
        End Set
    End Property
    Public Property bfcv_land_ex() As Int32
        Get
            bfcv_land_ex = mColProperties.Item("bfcv_land_ex")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("bfcv_land_ex") <> Value Then
                HasChanged = True
                mColProperties.Item("bfcv_land_ex") = Value
            End If
        End Set
    End Property

    Public Property bfcv_impr_ex() As Int32
        Get
            bfcv_impr_ex = mColProperties.Item("bfcv_impr_ex")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("bfcv_impr_ex") <> Value Then
                HasChanged = True
                mColProperties.Item("bfcv_impr_ex") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The cfcv_ group follows the bfcv_ group in updateData, so a failure in any bfcv_ column
    ''' leaves every cfcv_ slot as it was.
    ''' </summary>
    Public Property cfcv_land() As Int32
        Get
            cfcv_land = mColProperties.Item("cfcv_land")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("cfcv_land") <> Value Then
                HasChanged = True
                mColProperties.Item("cfcv_land") = Value
            End If
        End Set
    End Property
    Public Property cfcv_impr() As Int32
        Get
            cfcv_impr = mColProperties.Item("cfcv_impr")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("cfcv_impr") <> Value Then
                HasChanged = True
                mColProperties.Item("cfcv_impr") = Value
            End If
        End Set
    End Property
    Public Property cfcv_land_ex() As Int32
        Get
            cfcv_land_ex = mColProperties.Item("cfcv_land_ex")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("cfcv_land_ex") <> Value Then
                HasChanged = True
                mColProperties.Item("cfcv_land_ex") = Value
            End If
        End Set
    End Property

    Public Property cfcv_impr_ex() As Int32
        Get
            cfcv_impr_ex = mColProperties.Item("cfcv_impr_ex")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("cfcv_impr_ex") <> Value Then
                HasChanged = True
                mColProperties.Item("cfcv_impr_ex") = Value
            End If
        End Set
    End Property

#Region "columns added for TAC-435 for county inital group"
    ''' <summary>
    ''' The slots from here through countyassessment_1639 are registered in the constructor and
    ''' filled by the row loaders, but updateData assigns none of them.
    ''' </summary>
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

    Public Property countyexemptassmt_883() As Int32
        Get
            countyexemptassmt_883 = mColProperties.Item("countyexemptassmt_883")
        End Get

        Set(ByVal Value As Int32)
            If mColProperties.Item("countyexemptassmt_883") <> Value Then
                HasChanged = True
                mColProperties.Item("countyexemptassmt_883") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' As a String slot, this one takes a space from unPackme on a null column, while the two
    ''' collection loaders leave its current value in place.
    ''' </summary>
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

    Public Property stateassessment_1648() As Int32
        Get
            stateassessment_1648 = mColProperties.Item("stateassessment_1648")
        End Get

        Set(ByVal Value As Int32)
            If mColProperties.Item("stateassessment_1648") <> Value Then
                HasChanged = True
                mColProperties.Item("stateassessment_1648") = Value
            End If
        End Set
    End Property

    Public Property countyassessment_1639() As Int32
        Get
            countyassessment_1639 = mColProperties.Item("countyassessment_1639")
        End Get

        Set(ByVal Value As Int32)
            If mColProperties.Item("countyassessment_1639") <> Value Then
                HasChanged = True
                mColProperties.Item("countyassessment_1639") = Value
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' From stateexemptassmt_899 down to lastactivitydate_1954, updateData assigns none of these
    ''' properties either.
    ''' </summary>
    Public Property stateexemptassmt_899() As Int32
        Get
            stateexemptassmt_899 = mColProperties.Item("stateexemptassmt_899")
        End Get

        Set(ByVal Value As Int32)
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

    Public Property totalassessment_1107() As Int32
        Get
            totalassessment_1107 = mColProperties.Item("totalassessment_1107")
        End Get

        Set(ByVal Value As Int32)
            If mColProperties.Item("totalassessment_1107") <> Value Then
                HasChanged = True
                mColProperties.Item("totalassessment_1107") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' extractseqno_1944 and extractreportno_1950 are Int32 like the amounts above, so a raw
    ''' Decimal in either is rounded on read in the same way.
    ''' </summary>
    Public Property extractseqno_1944() As Int32
        Get
            extractseqno_1944 = mColProperties.Item("extractseqno_1944")
        End Get

        Set(ByVal Value As Int32)
            If mColProperties.Item("extractseqno_1944") <> Value Then
                HasChanged = True
                mColProperties.Item("extractseqno_1944") = Value
            End If
        End Set
    End Property

    Public Property extractreportno_1950() As Int32
        Get
            extractreportno_1950 = mColProperties.Item("extractreportno_1950")
        End Get

        Set(ByVal Value As Int32)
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


    ''' <summary>
    ''' Being a String, this value is compared as text, so two spellings of the same day count as a
    ''' change.
    ''' </summary>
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

 
#End Region

    ''' <summary>
    ''' Setting this flag never touches HasChanged. A change can therefore need an audit without the
    ''' object being marked changed by this property alone.
    ''' </summary>
    Public Property Critical_Audit() As Boolean
        Get
            Critical_Audit = mColProperties.Item("Critical_Audit")
        End Get
        Set(ByVal Value As Boolean)
            ' After the constructor, no statement in this class assigns False to the flag.
            ' Clearing it after an audit is left to callers.
            mColProperties.Item("Critical_Audit") = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads this property's record for the tax year and effective date into dttable, then fills
    ''' this object from the first row. A True result means the query ran. With no rows the object
    ''' keeps its current values, so callers must check dttable.Rows.Count.
    ''' </summary>
    Public Function getInfo(ByVal mPropertyId As Int32, ByVal iTaxYear As Int32, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String
        On Error GoTo CatchError
        ' The result starts False, so every early exit and the CatchError path report failure
        ' without setting it again.
        getInfo = False

        ' The context must be set before the tran call. If it fails, the function returns False
        ' with lErrNo and sErrDescr as setContext left them.
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' dttable is passed on by reference, so whatever table the tran call leaves there is the
        ' one the caller receives.
        If goTranConnect.tran.getPropertySdat(mPropertyId, iTaxYear, dtEffDate, dttable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' Rows beyond the first are returned in dttable but never loaded into the object.
        If dttable.Rows.Count > 0 Then
            ' use first row if there is one
            unPackme(Me, sData, dttable.Rows(0), 0, lErrNo, sErrDescr)
        End If
        ' Reached whether or not a row was loaded. unPackme reports its own exceptions through
        ' ErrHandle, so they do not reach CatchError here and do not change this result.
        Return True
' This label is reached only through On Error, because the success path returns above it. The
' function result stays False.
CatchError:
        ' Errors from setContext, from the tran call, or from reading Rows on a dttable left as
        ' Nothing come here.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Fills dttable only and leaves this object untouched. It returns True only when at least one
    ''' row came back. An empty result and a failed call both return False, and only lErrNo and
    ''' sErrDescr tell them apart.
    ''' </summary>
    Public Function getSDATAndPropertyInfo(ByVal iEffTaxYear As Int32, ByVal iTaxYear As Int32, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Int32 = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo CatchError
        ' Unlike getInfo, no property id is passed. The query is selected by the two tax years and
        ' the effective date.
        getSDATAndPropertyInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' A False from the tran call exits with whatever lErrNo and sErrDescr it set, which is how
        ' a caller tells a failure from an empty result.
        If goTranConnect.tran.getSdatPropertyInfo(iEffTaxYear, iTaxYear, dtEffDate, dttable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If dttable.Rows.Count > 0 Then
            Return True
        End If
        ' Empty result: falls out with False, and the error fields are not set here.
        Exit Function
CatchError:
        ' The result is False and the error details go to validateError. On no path does this
        ' function change this object.
        validateError(moErrorHandler, lErrNo, sErrDescr, "getSDATAndPropertyInfo", msOBJECTNAME)
        Exit Function
    End Function

    '****************************************************
    ' Unpack row of data in the object
    '****************************************************
    Public Overridable Function unPackme(ByRef obj As SDat_Real_TaxValues, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Fills obj, not necessarily Me. getInfo passes Me, but any instance can be given. The
        ' result is True only when every mapped column was copied and the flags were reset.
        unPackme = False
        Dim lCtr As Int32
        Dim sKey As String

        ' Walks the slots by position and looks up each slot's column through its key. Slots
        ' without a column name are left untouched.
        With obj
            Try
                ' Example: if bfcv_land maps to mbfcv_land and the row holds 150000, the slot
                ' takes that raw value. If the column is null and the slot holds an Int32, it
                ' becomes 0.
                For lCtr = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys.Get(lCtr)
                    If (.mColDBNames.Contains(sKey)) Then
                        ' dtRow.Item raises ArgumentException when a mapped column is not in the
                        ' row's table, and that goes to the Catch below.
                        If dtRow.Item(.mColDBNames(sKey)) Is System.DBNull.Value Then
                            'set to initial value
                            Select Case .mColProperties.Item(lCtr).GetType.ToString
                                ' The branch follows the type the slot holds now, not the column
                                ' type. A slot last loaded with a Decimal still gets 0, but one
                                ' holding an Int64 or a Double falls to Case Else and becomes a
                                ' space.
                                Case "System.Int32", "System.Decimal"
                                    .mColProperties.Item(lCtr) = 0
                                Case "System.DateTime"
                                    .mColProperties.Item(lCtr) = #1/1/1910#
                                Case Else
                                    ' Strings, Booleans and every other type not named above are
                                    ' reset to a single space.
                                    .mColProperties.Item(lCtr) = " "
                            End Select
                        Else
                            ' The raw column value is stored as is, without going through the
                            ' typed setter. No Int32 conversion or change tracking happens here.
                            .mColProperties.Item(lCtr) = dtRow.Item(.mColDBNames(sKey))
                        End If
                    End If
                Next lCtr

                ' The flags are reset after the copy, so a freshly loaded object reads as saved
                ' and unchanged. Critical_Audit is not touched here.
                .IsNew = False
                .HasChanged = False
                ' In this class IsLoaded is set only here. The two collection loaders leave it as
                ' they found it.
                .IsLoaded = True
                unPackme = True
            Catch ex As Exception
                ' On an exception the flags above are not reached. The object keeps whatever slots
                ' were already copied, and the function returns False.
                ErrHandle(ex)
            Finally

            End Try
        End With
    End Function

    ''' <summary>
    ''' Copies a feed row into this object through the typed setters, so HasChanged and
    ''' Critical_Audit reflect only the values that actually differ. HasChanged is not cleared
    ''' first, so an earlier unsaved change also counts.
    ''' </summary>
    Public Function updateData(ByVal Real_TaxValue_Row As DataRow, ByVal CurrDate As Date) As Boolean
        ' The result stays False unless every assignment, including the timestamp step, completes.
        updateData = False
        Try

            With Real_TaxValue_Row
                ' These three have no null guard. A DBNull here fails conversion to Int32, and the
                ' exception goes to ErrHandle with a False result. Properties assigned before the
                ' failing column keep their new values.
                propertyid = .Item("mPropertyId")
                taxyear = .Item("mTaxYear")
                inputsource = .Item("minputsource")


                ' A null column gives " " here, as unPackme and the constructor do, so a record
                ' loaded with a null in this column reads as unchanged.
                assmt_change_no = IIf(IsDBNull(.Item("massmt_change_no")), " ", .Item("massmt_change_no"))
                ' IIf evaluates both arguments, so each column is read twice. Neither read fails
                ' on a null, since dtRow.Item returns the DBNull value rather than throwing.
                assmt_change_reason = IIf(IsDBNull(.Item("massmt_change_reason")), " ", .Item("massmt_change_reason"))
                luc_group = IIf(IsDBNull(.Item("mluc_group")), " ", .Item("mluc_group"))
                ' A column name not in the row's table makes .Item raise ArgumentException, which
                ' ends the copy through ErrHandle just as a failed conversion does.
                landuse_code = IIf(IsDBNull(.Item("mlanduse_code")), " ", .Item("mlanduse_code"))
                assessorid = IIf(IsDBNull(.Item("massessorid")), " ", .Item("massessorid"))
                type_exempt = IIf(IsDBNull(.Item("mtype_exempt")), " ", .Item("mtype_exempt"))
                home_indicator = IIf(IsDBNull(.Item("mhome_indicator")), " ", .Item("mhome_indicator"))
                exempt_state_code = IIf(IsDBNull(.Item("mexempt_state_code")), " ", .Item("mexempt_state_code"))

                ' Numeric columns are converted to Int32 by the setter. A value outside the Int32
                ' range raises an OverflowException and ends the copy through ErrHandle.
                curr_taxbase = IIf(IsDBNull(.Item("mcurr_taxbase")), 0, .Item("mcurr_taxbase"))


                bfcv_impr_ex = IIf(IsDBNull(.Item("mbfcv_impr_ex")), 0, .Item("mbfcv_impr_ex"))
                bfcv_impr = IIf(IsDBNull(.Item("mbfcv_impr")), 0, .Item("mbfcv_impr"))
                bfcv_land_ex = IIf(IsDBNull(.Item("mbfcv_land_ex")), 0, .Item("mbfcv_land_ex"))
                bfcv_land = IIf(IsDBNull(.Item("mbfcv_land")), 0, .Item("mbfcv_land"))

                cfcv_impr_ex = IIf(IsDBNull(.Item("mcfcv_impr_ex")), 0, .Item("mcfcv_impr_ex"))
                cfcv_impr = IIf(IsDBNull(.Item("mcfcv_impr")), 0, .Item("mcfcv_impr"))
                cfcv_land_ex = IIf(IsDBNull(.Item("mcfcv_land_ex")), 0, .Item("mcfcv_land_ex"))
                cfcv_land = IIf(IsDBNull(.Item("mcfcv_land")), 0, .Item("mcfcv_land"))

                input_batch_number = IIf(IsDBNull(.Item("MINPUT_BATCH_NUMBER")), 0, .Item("MINPUT_BATCH_NUMBER"))
                input_tran_snumber = IIf(IsDBNull(.Item("MINPUT_TRAN_SNUMBER")), 0, .Item("MINPUT_TRAN_SNUMBER"))


                ' Each numbered amount here defaults to 0 on null, matching the constructor's
                ' starting value, so on a new object a null never marks a change.
                circuitbreakerassmt_1037 = IIf(IsDBNull(.Item("MCIRCUITBREAKERASSMT_1037")), 0, .Item("MCIRCUITBREAKERASSMT_1037"))
                circuitbreakerassmt_1143 = IIf(IsDBNull(.Item("MCIRCUITBREAKERASSMT_1143")), 0, .Item("MCIRCUITBREAKERASSMT_1143"))
                priorexemptcntyassmt_928 = IIf(IsDBNull(.Item("MPRIOREXEMPTCNTYASSMT_928")), 0, .Item("MPRIOREXEMPTCNTYASSMT_928"))
                precountyassmtcr_1350 = IIf(IsDBNull(.Item("MPRECOUNTYASSMTCR_1350")), 0, .Item("MPRECOUNTYASSMTCR_1350"))
                priorexemptstassmt_941 = IIf(IsDBNull(.Item("MPRIOREXEMPTSTASSMT_941")), 0, .Item("MPRIOREXEMPTSTASSMT_941"))
                prestateassmtcr_1332 = IIf(IsDBNull(.Item("MPRESTATEASSMTCR_1332")), 0, .Item("MPRESTATEASSMTCR_1332"))
                currentstateassmtcr_1341 = IIf(IsDBNull(.Item("MCURRENTSTATEASSMTCR_1341")), 0, .Item("MCURRENTSTATEASSMTCR_1341"))
                currentcntyassmtcr_1359 = IIf(IsDBNull(.Item("MCURRENTCNTYASSMTCR_1359")), 0, .Item("MCURRENTCNTYASSMTCR_1359"))
                stateassessmentcr_1666 = IIf(IsDBNull(.Item("MSTATEASSESSMENTCR_1666")), 0, .Item("MSTATEASSESSMENTCR_1666"))
                countyassessmentcr_1675 = IIf(IsDBNull(.Item("MCOUNTYASSESSMENTCR_1675")), 0, .Item("MCOUNTYASSESSMENTCR_1675"))
                totalassessment_1019 = IIf(IsDBNull(.Item("MTOTALASSESSMENT_1019")), 0, .Item("MTOTALASSESSMENT_1019"))

                ' The stamp comes after all assignments so that any change in the row triggers it.
                ' Its own setter also sets HasChanged, which is already True at this point.
                If HasChanged = True Then
                    ' Unchanged rows keep their old activity date.
                    assmt_lastactivity_date = goOSInfo.getCurrentTimeStamp

                End If
                ' True means every column converted. Whether anything differed is read from
                ' HasChanged, not from this result.
                updateData = True
            End With
        Catch ex As Exception
            ' Exceptions are reported and swallowed here, unlike the two collection loaders, which
            ' rethrow.
            ErrHandle(ex)

        End Try

    End Function

    ''' <summary>
    ''' Overlays a row onto an existing object and marks it as a changed, non-new, non-deleted
    ''' record. It writes straight into mColProperties, so no setter runs and Critical_Audit is not
    ''' raised.
    ''' </summary>
    Public Function LoadUpdatesInCollection(ByRef obj As SDat_Real_TaxValues, ByVal dtRow As DataRow) As Boolean
        Dim iLoop As Int32
        Dim arErrorList(,) As String
        Dim sKey As String


        Try
            With obj
                ' This is the same positional walk as in unPackme: the key at index iLoop picks
                ' the column, and the value at the same index is overwritten.
                For iLoop = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys.Get(iLoop)
                    If (.mColDBNames.Contains(sKey)) Then


                        ' Unlike unPackme, a null column keeps the value the object already holds
                        ' instead of resetting it.
                        If dtRow.Item(.mColDBNames(sKey)) Is System.DBNull.Value Then
                        Else
                            ' The raw column value replaces the slot, so the slot's type now
                            ' follows the column. Later setter calls compare late bound against
                            ' that type.
                            .mColProperties.Item(iLoop) = dtRow.Item(.mColDBNames(sKey))
                        End If
                    End If
                Next
            End With
            ' HasChanged is set unconditionally, even if every column matched or was null.
            obj.HasChanged = True
            ' IsLoaded is not touched here, unlike in unPackme.
            obj.IsNew = False
            obj.IsDeleted = False

            Return True

        Catch ex As Exception
            ' Exceptions go back to the caller instead of to ErrHandle, so callers of this and
            ' LoadNewInCollection need their own handler. Slots already overwritten keep their new
            ' values, and the flags above are not set.
            Throw ex
        Finally
            dtRow = Nothing
            arErrorList = Nothing

        End Try
    End Function

    ''' <summary>
    ''' Fills an object from a row and marks it new rather than changed. Null columns keep the
    ''' constructor defaults, and the setters are bypassed, so neither HasChanged nor Critical_Audit
    ''' is raised by the copy.
    ''' </summary>
    Public Function LoadNewInCollection(ByRef obj As SDat_Real_TaxValues, ByRef dtRow As DataRow) As Boolean
        Dim iLoop As Int32
        Dim sKey As String

        Try
            With obj
                For iLoop = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys.Get(iLoop)
                    If (.mColDBNames.Contains(sKey)) Then
                        ' With a fresh object, a null column leaves the constructor's starting
                        ' value. With a reused object, it leaves whatever the object held before.
                        If dtRow.Item(.mColDBNames(sKey)) Is System.DBNull.Value Then
                        Else
                            .mColProperties.Item(iLoop) = dtRow.Item(.mColDBNames(sKey))
                        End If
                    End If
                Next
            End With
            ' The combination of new and unchanged is what distinguishes this object from the ones
            ' produced by LoadUpdatesInCollection.
            obj.IsNew = True
            ' IsLoaded is not set here either. HasChanged is cleared even if obj had unsaved
            ' changes before the call.
            obj.HasChanged = False
            obj.IsDeleted = False

            ' Reached only after the whole loop. An exception inside it skips the three flag
            ' assignments above, so they keep their earlier values.
            Return True
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Function

    ''' <summary>
    ''' The class declares no fields of its own, so disposal is left entirely to Base.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()

    End Sub

    ''' <summary>
    ''' Registered in the constructor among the numbered slots and written by updateData from
    ''' MCIRCUITBREAKERASSMT_1143, with 0 for a null column.
    ''' </summary>
    Public Property circuitbreakerassmt_1143() As Int32
        Get
            circuitbreakerassmt_1143 = mColProperties.Item("circuitbreakerassmt_1143")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("circuitbreakerassmt_1143") <> Value Then
                HasChanged = True
                mColProperties.Item("circuitbreakerassmt_1143") = Value
            End If
        End Set
    End Property

End Class

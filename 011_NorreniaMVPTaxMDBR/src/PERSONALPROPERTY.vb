' Represents one personal property record as a business object whose values live in the inherited
' mColProperties collection under string keys. Typed properties read and write those entries and
' set HasChanged only when a new value differs from the stored one. The constructor registers
' every key with a starting value, and unPackme later copies matching DataRow columns into the
' collection through the base class's mColDBNames mapping. Each lookup calls
' goTranConnect.setContext first, then runs one query on goTranConnect.tran, and reports failure
' through a False return plus the ByRef error number and text. Only getPPInfo loads a result into
' this object; the other lookups hand the filled DataTable back to the caller.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS

''' <summary>
''' Option Strict Off at the top of the file lets each getter turn an Object entry from
''' mColProperties into Integer, Double, String or Date by implicit conversion. It also lets each
''' setter compare that Object entry with the typed value using &lt;&gt;.
''' </summary>
Public Class PERSONALPROPERTY
    Inherits Norrenia.MVPTax.MD.BR.Base

    ''' <summary>
    ''' Every property below follows this pattern. The getter converts the stored entry to the
    ''' declared type, and the setter writes only when the stored entry differs. For example,
    ''' assigning 5 over a stored 5 leaves HasChanged as it was, while assigning 6 over 5 stores 6
    ''' and sets HasChanged to True. No setter ever resets HasChanged to False; unPackme does that
    ''' after a load.
    ''' </summary>
    Public Property business_type() As Integer
        Get
            business_type = mColProperties.Item("business_type")
        End Get
        
        Set(ByVal Value As Integer)
            If mColProperties.Item("business_type") <> Value Then
                HasChanged = True
                mColProperties.Item("business_type") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' taxyear is a key of its own, separate from the String assessment_year. getPPInfo takes its
    ''' tax year as an argument rather than reading this property.
    ''' </summary>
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
    ''' <summary>
    ''' sdatpersid is backed by the key "id", not by a key with its own name. Any code that reads
    ''' mColProperties directly, or maps database names, must use "id" for this value.
    ''' </summary>
    Public Property sdatpersid() As Integer
        Get
            sdatpersid = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("id") <> Value Then
                HasChanged = True
                mColProperties.Item("id") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' interfacecontrolid, rownumber and propertyid are plain Integer entries registered with 0.
    ''' getPPInfo queries by a property id argument, not by the propertyid property.
    ''' </summary>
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
    ''' The Double properties are registered in New with the Integer 0, so before a row is loaded
    ''' the stored entry is a boxed Integer. The getter widens it to 0.0, and unPackme sees its type
    ''' as System.Int32 when it meets a null column.
    ''' </summary>
    Public Property ppnd_base_md() As Double
        Get
            ppnd_base_md = mColProperties.Item("ppnd_base_md")
        End Get
        Set(ByVal Value As Double)
            If mColProperties.Item("ppnd_base_md") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_base_md") = Value
            End If
        End Set
    End Property

    Public Property ppnd_base_city() As Double
        Get
            ppnd_base_city = mColProperties.Item("ppnd_base_city")
        End Get
        Set(ByVal Value As Double)
            If mColProperties.Item("ppnd_base_city") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_base_city") = Value
            End If
        End Set
    End Property

    Public Property ppnd_base_adj_md() As Double
        Get
            ppnd_base_adj_md = mColProperties.Item("ppnd_base_adj_md")
        End Get
        Set(ByVal Value As Double)
            If mColProperties.Item("ppnd_base_adj_md") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_base_adj_md") = Value
            End If
        End Set
    End Property

    Public Property ppnd_base_adj_city() As Double
        Get
            ppnd_base_adj_city = mColProperties.Item("ppnd_base_adj_city")
        End Get
        Set(ByVal Value As Double)
            If mColProperties.Item("ppnd_base_adj_city") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_base_adj_city") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ppnd_ref_page and ppnd_pref_page are Integer entries, while their companions ppnd_ref_xtract
    ''' and ppnd_pref_xtract are String entries registered separately.
    ''' </summary>
    Public Property ppnd_ref_page() As Integer
        Get
            ppnd_ref_page = mColProperties.Item("ppnd_ref_page")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("ppnd_ref_page") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_ref_page") = Value
            End If
        End Set
    End Property

    Public Property ppnd_pref_page() As Integer
        Get
            ppnd_pref_page = mColProperties.Item("ppnd_pref_page")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("ppnd_pref_page") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_pref_page") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ENTITYSTATUS is registered last in New, with 0, and uses the upper-case key exactly as
    ''' written here.
    ''' </summary>
    Public Property ENTITYSTATUS() As Integer
        Get
            ENTITYSTATUS = mColProperties.Item("ENTITYSTATUS")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("ENTITYSTATUS") <> Value Then
                HasChanged = True
                mColProperties.Item("ENTITYSTATUS") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' c_date is held as a String and defaults to an empty string. By contrast, certification_date,
    ''' cert_date, begdate and enddate are Date-typed and start at dtNow.
    ''' </summary>
    Public Property c_date() As String
        Get
            c_date = mColProperties.Item("c_date")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("c_date") <> Value Then
                HasChanged = True
                mColProperties.Item("c_date") = Value
            End If
        End Set
    End Property

    Public Property rec_validity() As String
        Get
            rec_validity = mColProperties.Item("rec_validity")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("rec_validity") <> Value Then
                HasChanged = True
                mColProperties.Item("rec_validity") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' propertynumber is one of the two values getPPInfoByPropNoAssmtYr reads from this object, so
    ''' it must be set before that call.
    ''' </summary>
    Public Property propertynumber() As String
        Get
            propertynumber = mColProperties.Item("propertynumber")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("propertynumber") <> Value Then
                HasChanged = True
                mColProperties.Item("propertynumber") = Value
            End If
        End Set
    End Property

    Public Property pta_corp_name() As String
        Get
            pta_corp_name = mColProperties.Item("pta_corp_name")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pta_corp_name") <> Value Then
                HasChanged = True
                mColProperties.Item("pta_corp_name") = Value
            End If
        End Set
    End Property

    Public Property pma_owner_l1() As String
        Get
            pma_owner_l1 = mColProperties.Item("pma_owner_l1")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_owner_l1") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_owner_l1") = Value
            End If
        End Set
    End Property
    Public Property pma_owner_l2() As String
        Get
            pma_owner_l2 = mColProperties.Item("pma_owner_l2")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_owner_l2") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_owner_l2") = Value
            End If
        End Set
    End Property
    Public Property pta_trade_name() As String
        Get
            pta_trade_name = mColProperties.Item("pta_trade_name")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pta_trade_name") <> Value Then
                HasChanged = True
                mColProperties.Item("pta_trade_name") = Value
            End If
        End Set
    End Property

    Public Property pma_addr_l1() As String
        Get
            pma_addr_l1 = mColProperties.Item("pma_addr_l1")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_addr_l1") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_addr_l1") = Value
            End If
        End Set
    End Property
    Public Property pma_addr_l2() As String
        Get
            pma_addr_l2 = mColProperties.Item("pma_addr_l2")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_addr_l2") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_addr_l2") = Value
            End If
        End Set
    End Property
    Public Property pma_addr_l3() As String
        Get
            pma_addr_l3 = mColProperties.Item("pma_addr_l3")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_addr_l3") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_addr_l3") = Value
            End If
        End Set
    End Property
    Public Property pma_addr_l4() As String
        Get
            pma_addr_l4 = mColProperties.Item("pma_addr_l4")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_addr_l4") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_addr_l4") = Value
            End If
        End Set
    End Property

    Public Property pma_city() As String
        Get
            pma_city = mColProperties.Item("pma_city")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_city") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_city") = Value
            End If
        End Set
    End Property
    Public Property pma_state() As String
        Get
            pma_state = mColProperties.Item("pma_state")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_state") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_state") = Value
            End If
        End Set
    End Property
    Public Property pma_zipcode() As String
        Get
            pma_zipcode = mColProperties.Item("pma_zipcode")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_zipcode") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_zipcode") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' assessment_year is a String property, but getPPInfoByPropNoAssmtYr passes it through CInt.
    ''' It must therefore hold numeric text before that call.
    ''' </summary>
    Public Property assessment_year() As String
        Get
            assessment_year = mColProperties.Item("assessment_year")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("assessment_year") <> Value Then
                HasChanged = True
                mColProperties.Item("assessment_year") = Value
            End If
        End Set
    End Property

    Public Property ppnd_trans_code() As String
        Get
            ppnd_trans_code = mColProperties.Item("ppnd_trans_code")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("ppnd_trans_code") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_trans_code") = Value
            End If
        End Set
    End Property
    Public Property ppnd_ref_xtract() As String
        Get
            ppnd_ref_xtract = mColProperties.Item("ppnd_ref_xtract")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("ppnd_ref_xtract") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_ref_xtract") = Value
            End If
        End Set
    End Property
    Public Property ppnd_pref_xtract() As String
        Get
            ppnd_pref_xtract = mColProperties.Item("ppnd_pref_xtract")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("ppnd_pref_xtract") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_pref_xtract") = Value
            End If
        End Set
    End Property
    Public Property ppnd_estimated() As String
        Get
            ppnd_estimated = mColProperties.Item("ppnd_estimated")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("ppnd_estimated") <> Value Then
                HasChanged = True
                mColProperties.Item("ppnd_estimated") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' certification_date and cert_date are separate keys with separate entries, so setting one
    ''' leaves the other unchanged.
    ''' </summary>
    Public Property certification_date() As Date
        Get
            certification_date = mColProperties.Item("certification_date")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("certification_date") <> Value Then
                HasChanged = True
                mColProperties.Item("certification_date") = Value
            End If
        End Set
    End Property

    Public Property premise_address_line_1() As String
        Get
            premise_address_line_1 = mColProperties.Item("premise_address_line_1")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("premise_address_line_1") <> Value Then
                HasChanged = True
                mColProperties.Item("premise_address_line_1") = Value
            End If
        End Set
    End Property
    Public Property premise_address_line_2() As String
        Get
            premise_address_line_2 = mColProperties.Item("premise_address_line_2")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("premise_address_line_2") <> Value Then
                HasChanged = True
                mColProperties.Item("premise_address_line_2") = Value
            End If
        End Set
    End Property
    Public Property premise_address_line_3() As String
        Get
            premise_address_line_3 = mColProperties.Item("premise_address_line_3")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("premise_address_line_3") <> Value Then
                HasChanged = True
                mColProperties.Item("premise_address_line_3") = Value
            End If
        End Set
    End Property
    Public Property premise_address_line_4() As String
        Get
            premise_address_line_4 = mColProperties.Item("premise_address_line_4")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("premise_address_line_4") <> Value Then
                HasChanged = True
                mColProperties.Item("premise_address_line_4") = Value
            End If
        End Set
    End Property
    Public Property premise_address_city() As String
        Get
            premise_address_city = mColProperties.Item("premise_address_city")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("premise_address_city") <> Value Then
                HasChanged = True
                mColProperties.Item("premise_address_city") = Value
            End If
        End Set
    End Property
    Public Property premise_address_state() As String
        Get
            premise_address_state = mColProperties.Item("premise_address_state")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("premise_address_state") <> Value Then
                HasChanged = True
                mColProperties.Item("premise_address_state") = Value
            End If
        End Set
    End Property
    Public Property premise_address_zip() As String
        Get
            premise_address_zip = mColProperties.Item("premise_address_zip")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("premise_address_zip") <> Value Then
                HasChanged = True
                mColProperties.Item("premise_address_zip") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' pma_country belongs with the pma_ mailing fields, but it is registered after the
    ''' premise_address_ keys in New.
    ''' </summary>
    Public Property pma_country() As String
        Get
            pma_country = mColProperties.Item("pma_country")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("pma_country") <> Value Then
                HasChanged = True
                mColProperties.Item("pma_country") = Value
            End If
        End Set
    End Property
    Public Property interest_refund_indicator() As String
        Get
            interest_refund_indicator = mColProperties.Item("interest_refund_indicator")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("interest_refund_indicator") <> Value Then
                HasChanged = True
                mColProperties.Item("interest_refund_indicator") = Value
            End If
        End Set
    End Property

    Public Property fcs_city_line() As String
        Get
            fcs_city_line = mColProperties.Item("fcs_city_line")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("fcs_city_line") <> Value Then
                HasChanged = True
                mColProperties.Item("fcs_city_line") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' cert_date compares Date values through the Object entry, so a stored value equal to the new
    ''' one leaves HasChanged untouched.
    ''' </summary>
    Public Property cert_date() As Date
        Get
            cert_date = mColProperties.Item("cert_date")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("cert_date") <> Value Then
                HasChanged = True
                mColProperties.Item("cert_date") = Value
            End If
        End Set
    End Property

    Public Property begdate() As Date
        Get
            begdate = mColProperties.Item("begdate")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("begdate") <> Value Then
                HasChanged = True
                mColProperties.Item("begdate") = Value
            End If
        End Set
    End Property

    Public Property enddate() As Date
        Get
            enddate = mColProperties.Item("enddate")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("enddate") <> Value Then
                HasChanged = True
                mColProperties.Item("enddate") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets the object name used in error reports and the effective-dating setting, then registers
    ''' each key with its starting value and a third name argument. unPackme inspects the runtime
    ''' type of each starting value when the matching column is null. For example, changing a
    ''' default from 0 to "" would make a null column fill that key with a space instead of 0.
    ''' </summary>
    Sub New()
        msOBJECTNAME = "PERSONALPROPERTY"
        msEffectiveDating = "Date"

        '*** Add other Property variables

        Call InitializeProperty("id", 0, "msdatpersid")
        Call InitializeProperty("interfacecontrolid", 0, "minterfacecontrolid")
        Call InitializeProperty("rownumber", 0, "mrownumber")
        Call InitializeProperty("propertyid", 0, "mpropertyid")
        Call InitializeProperty("taxyear", 0, "mtaxyear")
        Call InitializeProperty("c_date", "", "mc_date")
        Call InitializeProperty("rec_validity", "", "mrec_validity")
        Call InitializeProperty("propertynumber", "", "mpropertynumber")
        Call InitializeProperty("pta_corp_name", "", "mpta_corp_name")
        Call InitializeProperty("pma_owner_l1", "", "mpma_owner_l1")
        Call InitializeProperty("pma_owner_l2", "", "mpma_owner_l2")
        Call InitializeProperty("pta_trade_name", "", "mpta_trade_name")
        Call InitializeProperty("pma_addr_l1", "", "mpma_addr_l1")
        Call InitializeProperty("pma_addr_l2", "", "mpma_addr_l2")
        Call InitializeProperty("pma_addr_l3", "", "mpma_addr_l3")
        Call InitializeProperty("pma_addr_l4", "", "mpma_addr_l4")
        Call InitializeProperty("pma_city", "", "mpma_city")
        Call InitializeProperty("pma_state", "", "mpma_state")
        Call InitializeProperty("pma_zipcode", "", "mpma_zipcode")
        Call InitializeProperty("business_type", 0, "mbusiness_type")
        Call InitializeProperty("assessment_year", "", "massessment_year")
        Call InitializeProperty("ppnd_base_md", 0, "mppnd_base_md")
        Call InitializeProperty("ppnd_base_city", 0, "mppnd_base_city")
        Call InitializeProperty("ppnd_trans_code", "", "mppnd_trans_code")
        Call InitializeProperty("ppnd_base_adj_md", 0, "mppnd_base_adj_md")
        Call InitializeProperty("ppnd_base_adj_city", 0, "mppnd_base_adj_city")
        Call InitializeProperty("ppnd_ref_page", 0, "mppnd_ref_page")
        Call InitializeProperty("ppnd_ref_xtract", "", "mppnd_ref_xtract")
        Call InitializeProperty("ppnd_pref_page", 0, "mppnd_pref_page")
        Call InitializeProperty("ppnd_pref_xtract", "", "mppnd_pref_xtract")
        Call InitializeProperty("ppnd_estimated", "", "mppnd_estimated")
        ' The Date keys start at dtNow, so a new object that is never loaded carries that value in
        ' certification_date, cert_date, begdate and enddate.
        Call InitializeProperty("certification_date", dtNow, "mcertification_date")
        Call InitializeProperty("premise_address_line_1", "", "mpremise_address_line_1")
        Call InitializeProperty("premise_address_line_2", "", "mpremise_address_line_2")
        Call InitializeProperty("premise_address_line_3", "", "mpremise_address_line_3")
        Call InitializeProperty("premise_address_line_4", "", "mpremise_address_line_4")
        Call InitializeProperty("premise_address_city", "", "mpremise_address_city")
        Call InitializeProperty("premise_address_state", "", "mpremise_address_state")
        Call InitializeProperty("premise_address_zip", "", "mpremise_address_zip")
        Call InitializeProperty("pma_country", "", "mpma_country")
        Call InitializeProperty("interest_refund_indicator", "", "minterest_refund_indicator")
        Call InitializeProperty("fcs_city_line", "", "mfcs_city_line")
        Call InitializeProperty("cert_date", dtNow, "mcert_date")
        Call InitializeProperty("begdate", dtNow, "mbegdate")
        Call InitializeProperty("enddate", dtNow, "menddate")
        Call InitializeProperty("ENTITYSTATUS", 0, "MENTITYSTATUS")

    End Sub

    ''' <summary>
    ''' Unlike the other lookups, it takes no key arguments and queries by this object's own
    ''' propertynumber and assessment_year. It fills dtTable for the caller but does not load the
    ''' result into this object.
    ''' </summary>
    Public Function getPPInfoByPropNoAssmtYr(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************************
        ' Purpose : To get personal property information based on property number and assessment year
        '
        ' Parameters : ByRef dtTable As DataTable, ByVal dtEffDate As Date, 
        '              Optional ByRef lErrNo As Integer = 0, 
        '              Optional ByRef sErrDescr As String = ""
        ' Output    : DataTable and Boolean value
        ' Notes     :
        ' **************************************************************
        On Error GoTo ErrorHandler
        Dim sFields(,) As String
        ' The result starts as False so that every early Exit Function below reports failure.
        getPPInfoByPropNoAssmtYr = False

        ' setContext must succeed before the tran object is used. When it returns False, the
        ' function exits with lErrNo and sErrDescr as that call left them.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        ' CInt raises an error when assessment_year is the empty string set in New, or the single
        ' space unPackme stores for a null column. That error jumps to ErrorHandler, and the
        ' function returns False.
        If Not goTranConnect.tran.getPPByPropNoAssmtYr(propertynumber, CInt(assessment_year), sFields, dtTable, dtEffDate, lErrNo, sErrDescr) Then Exit Function

        '*** Return successful completion - return True
        getPPInfoByPropNoAssmtYr = True
        ' Exit Function keeps control from falling into ErrorHandler after a successful query.
        Exit Function

        '*** Error handler
ErrorHandler:
        getPPInfoByPropNoAssmtYr = False
        ' validateError receives the current error values along with the method and object names,
        ' and its return becomes the error number handed back through lErrNo.
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPPInfoByPropNoAssmtYr", msOBJECTNAME)
        Exit Function
    End Function


    ''' <summary>
    ''' Copies values from dtRow into obj's collection by position, and only for keys that have an
    ''' entry in mColDBNames. Keys without a mapping keep whatever obj already held. Once every key
    ''' has been processed, obj is marked as loaded, not new and unchanged, so the values written
    ''' here do not count as edits. getPPInfo calls it with Me as obj.
    ''' </summary>
    Public Overridable Function unPackme(ByRef obj As PERSONALPROPERTY, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' **************************************************************
        ' Purpose   : Populates class collection object with values from the DataRow
        '
        ' Parameters: sData           - (String) Array containing values/fields
        '             dtRow           - (DataRow) Row from DataTable containing values
        '             iIndex          - (Integer) Index into record array to retrieve (optional) 
        '             lErrNo          - (Long) Error number returned if error condition occurs
        '             sErrDescription - (String) Error description returned 
        ' Returns   : Boolean - True/False
        ' Notes     : If a field is not in the DataTable 
        '
        ' **************************************************************
        Dim iNCount As Integer
        Dim sKey As String
        Dim sOut As String
        Dim preErr As Exception

        ' With obj makes every leading-dot reference point at the object passed in, which need not
        ' be Me.
        With obj
            Try
                '*** Loop through all objects in (Object) collection class - mColProperties
                For iNCount = 0 To .mColProperties.Count - 1
                    '*** Get column (property) key 
                    sKey = .mColProperties.Keys.Get(iNCount)

                    '--- Check for valid DataTable field (if you add new properties to your collection you
                    '    may not have added the mapping in the database.
                    '    If field is invalid (not found) then use default value 
                    If .mColDBNames.Contains(sKey) Then
                        ' A null column is replaced by an empty value chosen from the runtime type
                        ' of the value already stored under that key, not from the property's
                        ' declared type. Integers, Doubles and Decimals become 0, dates become
                        ' 1/1/1910, and every other type, strings included, becomes a single space
                        ' rather than an empty string.
                        If dtRow.Item(.mColDBNames.Item(sKey)) Is DBNull.Value Then
                            ' GetType needs an entry that is not Nothing. Every default registered
                            ' in New is non-Nothing; an entry that was Nothing would throw and be
                            ' handled by the Catch block.
                            sOut = .mColProperties.Item(iNCount).GetType.ToString   'get type of the value
                            '*** Use the value returned by GetType to set variable / property to base ("empty") value
                            Select Case sOut
                                ' For example, ppnd_base_md, registered with the Integer 0,
                                ' reports System.Int32 and is reset to 0. A value loaded earlier
                                ' as a Decimal would report System.Decimal and also become 0.
                                Case "System.Int32", "System.Double", "System.Decimal"
                                    .mColProperties.Item(iNCount) = 0
                                Case "System.DateTime"
                                    ' A Date entry, such as begdate with its dtNow default, is
                                    ' replaced by this fixed date rather than left at its previous
                                    ' value.
                                    .mColProperties.Item(iNCount) = CDate("1/1/1910")
                                Case Else
                                    ' Strings and any type not listed above receive a single
                                    ' space.
                                    .mColProperties.Item(iNCount) = " "
                            End Select
                        Else
                            ' A non-null column is stored exactly as the DataRow returns it, so
                            ' the entry then has the column's runtime type. A later null for that
                            ' key is filled according to that type, not the type registered in
                            ' New.
                            .mColProperties.Item(iNCount) = dtRow.Item(.mColDBNames.Item(sKey))
                        End If
                    End If
                Next iNCount


                ' These flags are set only after every key has been processed. An exception
                ' part-way through leaves some entries updated and the flags unchanged.
                .IsNew = False
                .HasChanged = False
                .IsLoaded = True

                '*** Return successful completion - return True
                unPackme = True

            Catch ex As Exception
                ' The exception goes to ErrHandle, and lErrNo and sErrDescr are not set here. The
                ' function returns False because its result was never assigned True.
                preErr = ex
                ErrHandle(preErr)
            End Try
        End With
    End Function

    ''' <summary>
    ''' Fills dtTable with personal property rows selected by the given record-validity value as of
    ''' dtEffDate, and loads nothing into this object. It uses the same setContext-then-query
    ''' sequence, early False exits and ErrorHandler path as getPPInfoByPropNoAssmtYr.
    ''' </summary>
    Public Function getRecordsToUpdateMVPPropertyTables(ByRef dtTable As DataTable, ByVal dtEffDate As Date, ByVal sRecValidity As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim sFields(,) As String
        ' Starting at False makes both early exits below report failure without any further
        ' assignment.
        getRecordsToUpdateMVPPropertyTables = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getPPRecordsToUpdatePropertyTables(sRecValidity, sFields, dtTable, dtEffDate, lErrNo, sErrDescr) Then Exit Function

        '*** Return successful completion - return True
        getRecordsToUpdateMVPPropertyTables = True
        Exit Function

        '*** Error handler
ErrorHandler:
        getRecordsToUpdateMVPPropertyTables = False
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getRecordsToUpdateMVPPropertyTables", msOBJECTNAME)
        Exit Function
    End Function
    ''' <summary>
    ''' Looks rows up by the iSDATPersID argument, not by this object's sdatpersid property, and
    ''' returns them in dtTable without loading this object.
    ''' </summary>
    Public Function getPPWithSDATPERSID(ByRef dtTable As DataTable, ByVal dtEffDate As Date, ByVal iSDATPersID As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim sFields(,) As String
        getPPWithSDATPERSID = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        ' The query receives dtEffDate, so the rows returned depend on the effective date as well
        ' as the id.
        If Not goTranConnect.tran.getPPBySDATID(iSDATPersID, sFields, dtTable, dtEffDate, lErrNo, sErrDescr) Then Exit Function

        '*** Return successful completion - return True
        getPPWithSDATPERSID = True
        Exit Function

        '*** Error handler
ErrorHandler:
        getPPWithSDATPERSID = False
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPPWithSDATPERSID", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Queries by property id, tax year and effective date, then loads the first returned row into
    ''' this object through unPackme. It returns True only when at least one row came back and
    ''' unpacking succeeded. With zero rows it returns False without reaching ErrorHandler, so
    ''' lErrNo stays as the query left it. Any rows after the first remain in dttable for the
    ''' caller.
    ''' </summary>
    Public Function getPPInfo(ByVal mPropertyid As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                             ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                             Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler
        Dim sFields(,) As String
        getPPInfo = False

        ' As in the other lookups, a False from setContext ends the function with its initial
        ' False result.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getPersonalPropertyByPropId(mPropertyid, dttable, dtEffDate, iTaxYear, lErrNo, sErrDescr) Then Exit Function

        If dttable.Rows.Count > 0 Then
            ' Only row 0 is unpacked. Because unPackme clears HasChanged, the freshly loaded
            ' values do not count as edits, and IsNew becomes False.
            If Me.unPackme(Me, sFields, dttable.Rows(0), 0, lErrNo, sErrDescr) Then
                getPPInfo = True
            End If
        End If
        ' Both success and the no-row case reach this line, which keeps control out of
        ' ErrorHandler.
        Exit Function

ErrorHandler:
        getPPInfo = False
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPPInfo", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns assessment change rows for a property number and tax year in dttable. Unlike the
    ''' other lookups, it passes no effective date, declares no sFields array and loads nothing into
    ''' this object.
    ''' </summary>
    Public Function getPP_AssmtChanges(ByVal sPropertyNumber As String, ByVal iTaxYear As Integer, _
                          ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, _
                          Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler
        getPP_AssmtChanges = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        ' The property number comes from the sPropertyNumber argument, not from this object's
        ' propertynumber property.
        If Not goTranConnect.tran.getPP_ASSESSMENTCHANGES(sPropertyNumber, dttable, iTaxYear, lErrNo, sErrDescr) Then Exit Function

        getPP_AssmtChanges = True
        Exit Function

ErrorHandler:
        getPP_AssmtChanges = False
        ' The method name passed here lets validateError report which lookup failed, alongside the
        ' object name set in New.
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPP_AssmtChanges", msOBJECTNAME)
        Exit Function
    End Function

End Class

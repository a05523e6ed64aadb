''' <summary>
''' Holds the program's shared constants. Bill statuses and bill types are integer ids paired with
''' their display text; tax calendar codes and refund statuses are bare ids. SQL fragments are
''' concatenated into complete SELECT statements using keyword pieces that carry their own spacing.
''' The module also holds an effective-date window and a semi-annual tax year that is read once from
''' application settings and then cached.
''' </summary>
Friend Module Constants
    ''' <summary>
    ''' Each bill status is an id paired with the text shown for it, and the ids run 15590 to 15593
    ''' in declared order.
    ''' </summary>
    Public Const gi_BILLSTATUS_UNPAID As Integer = 15590
    Public Const gs_BILLSTATUS_UNPAID As String = "Unpaid"
    Public Const gi_BILLSTATUS_PAID_FIRSTHALF As Integer = 15591
    Public Const gs_BILLSTATUS_PAID_FIRSTHALF As String = "Paid 1st Half"
    Public Const gi_BILLSTATUS_PAID_INFULL As Integer = 15592
    Public Const gs_BILLSTATUS_PAID_INFULL As String = "Paid in Full"
    Public Const gi_BILLSTATUS_PARTIALLYPAID As Integer = 15593
    Public Const gs_BILLSTATUS_PARTIALLYPAID As String = "Partially Paid"

    'TAXCALENDARCODE
    Public Const gi_TAXCALENDARCODES_DISCOUNT1 As Integer = 28248
    ''' <summary>
    ''' Unlike the bill statuses, these codes are not consecutive and have no text partner.
    ''' </summary>
    Public Const gi_TAXCALENDARCODES_DISCOUNT2 As Integer = 23879
    Public Const gi_TAXCALENDARCODES_FLATTAX As Integer = 32318
    Public Const gi_TAXCALENDARCODES_INTEREST_PENALTY As Integer = 8260
    Public Const gi_TAXCALENDARCODES_SERVICEFEE As Integer = 25381

    Public Const gsBLANKSTRING As String = ""
    Public Const gsHOMEOWNERINDCHAR As String = "H"
    Public Const gsHOMEOWNERINDCHAR1 As String = "D"
    Public Const gsSEMIANNUAL1INDICATOR As String = "S1"
    Public Const gsSEMIANNUAL2INDICATOR As String = "S2"


    Public Const gsACTIVE As String = "A"
    Public Const gsINACTIVE As String = "I"

    Public Const giSTATELOSTINT As Short = 10500
    Public Const giCITYLOSTINT As Short = 10400

    'BILLTYPE
    Public Const gi_BILLTYPE_REALPROP_FULLYEAR As Short = 15600
    ''' <summary>
    ''' Several columns carry aliases such as ID and PropType, so a result row exposes them under
    ''' those names rather than their column names.
    ''' </summary>
    Public Const gsTAXSETSQYFLD As String = " t_f.MFUNDPROFILEID,T_T.mTaxSetDetailsId ID,t_t.mpropertytype PropType,t_t.mbilltype, t_f.mfundid, t_s.mtypecode,t_t.mtaxrate, t_t.mintrate, t_t.mdisc1rate, t_t.mdisc2rate, t_t.mfileindicator, t_f.mratefactor, t_f.mfundtype, t_f.mmultiplier,t_f.mjuryhierarchy,t_t.mshortname "
    Public Const gsTAXSETSQYFROM As String = " T_TAXSETDETAILS t_t, T_FUNDPROFILE t_f, T_SYSTYPE t_s"
    ''' <summary>
    ''' Joins the details to the fund profile by fund profile id, and the fund profile to T_SYSTYPE
    ''' by fund id. The outer parentheses keep these joins grouped when more conditions are appended
    ''' with gsAND.
    ''' </summary>
    Public Const gsTAXSETSQYWHERE As String = "((t_t.mfundprofileid = t_f.mfundprofileid) AND (t_f.mfundid = t_s.msystypeid)) "
    Public Const gsTAXSETSQYORDERBY As String = " t_t.mpropertytype,t_t.mbilltype, t_f.mfundtype, t_f.mfundid "

    ''' <summary>
    ''' T_SYSTYPE appears three times: as t_s for the tax schedule, as t_sys2 for the bill type and
    ''' as t_sys3 for the event type, each joined separately in gsTAXSCHDSQYWHERE.
    ''' </summary>
    Public Const gsTAXSCHDSQYFLD As String = " t_t.mpropertytype PropertyType, t_t.mbilltype BillType, t_sys2.mtypecode BillTypeCode, t_sys2.mdescr BillTypeDescr," & _
                    "t_t.mtaxschedule TaxSchedule, t_s.mtypecode TaxSchType, t_s.mdescr TaxSchDesc," & _
                    "t_t.meventtype Event,  t_sys3.mtypecode EventType, t_sys3.mdescr," & _
                    "t_t.mdaystobilldate DaysToBillDt,t_t.mduedays DueDays, t_t.mdaystoend DaysToEom, " & _
                    "t_t.mbegtaxyear, t_t.mendtaxyear,t_t.meffstatus, t_s.mbegtaxyear, t_s.mendtaxyear, " & _
                    "t_s.meffstatus,t_sys3.mbegtaxyear, t_sys3.mendtaxyear, t_sys3.meffstatus," & _
                    "t_sys2.mbegtaxyear, t_sys2.mendtaxyear, t_sys2.meffstatus "
    Public Const gsTAXSCHDSQYFROM As String = " T_TAXSCHEDULES t_t, T_SYSTYPE t_s, T_SYSTYPE t_sys2,T_SYSTYPE t_sys3,T_CONTROLTABLE "
    Public Const gsTAXSCHDSQYWHERE As String = "((t_t.mtaxschedule = t_s.msystypeid) And (t_t.meventtype = t_sys3.msystypeid)AND " & _
                                              "(t_t.mbilltype = t_sys2.msystypeid)) "
    Public Const gsTAXSCHDSQYORDERBY As String = " t_t.mpropertytype, t_t.mbilltype, t_t.mtaxschedule, t_t.meventtype"

    Public Const gsALLOCATIONRULESSQYFLD As String = "t_a.mbilltype,t_a.mpaymenttype, t_a.mprioryearsind,t_a.mallocationorder, t_a.mfundprofileid,t_a.mint_indicator,  t_s.mdescr,t_a.mbegtaxyear, t_a.mendtaxyear, t_s.mbegtaxyear, t_s.mendtaxyear "
    Public Const gsALLOCATIONRULESSQYFROM As String = " T_ALLOCATIONRULES t_a, T_SYSTYPE t_s "
    Public Const gsALLOCATIONRULESSQYWHERE As String = "((t_a.mbilltype = t_s.msystypeid)) "
    Public Const gsALLOCATIONRULESSQYORDERBY As String = " mbilltype, mpaymenttype, mallocationorder "

    ''' <summary>
    ''' These pieces carry their own surrounding spaces, so gsSELECT &amp; gsTAXSETSQYFLD &amp;
    ''' gsFROM &amp; gsTAXSETSQYFROM &amp; gsWHERE &amp; gsTAXSETSQYWHERE &amp; gsORDER &amp;
    ''' gsTAXSETSQYORDERBY yields a complete statement with no extra separators.
    ''' </summary>
    Public Const gsSELECT As String = "Select "
    Public Const gsVALUES As String = " Values "
    Public Const gsFROM As String = " From "
    Public Const gsWHERE As String = " Where "
    Public Const gsORDER As String = " Order By "
    Public Const gsSET As String = " Set "

    Public Const gsAND As String = " AND "
    Public Const gsOR As String = " OR "
    Public Const gsIN As String = " IN "
    Public Const gsBETWEEN As String = " BETWEEN "
    ''' <summary>
    ''' gsDATE and gsEDATE wrap a quoted date in the ODBC date escape, for example gsDATE &amp; gsSQ
    ''' &amp; "2005-06-01" &amp; gsSQ &amp; gsEDATE gives { d '2005-06-01' }.
    ''' </summary>
    Public Const gsDATE As String = "{ d "

    Public Const gsEDATE As String = " }"
    Public Const gsSQ As String = "'"
    Public Const gsEQUALS As String = " = "
    Public Const gsSPACECOMMASPACE As String = " , "
    Public Const gsCOMMASPACE As String = ", "
    Public Const gsHYPHEN As String = "-"
    Public Const giHYPHENCODE As Short = 189

    Public Const gsOP As String = "("
    Public Const gsCP As String = ")"


    Public Const giONE As Integer = 1
    Public Const giTWO As Integer = 2
    Public Const giTHREE As Integer = 3
    Public Const giFOUR As Integer = 4
    Public Const giFIVE As Integer = 5
    Public Const giSIX As Integer = 6
    Public Const giSAVEN As Integer = 7
    Public Const giEIGHT As Integer = 8
    Public Const giNINE As Integer = 9
    Public Const giZERO As Integer = 0


    'BILLTYPE
    Public Const gs_BILLTYPE_REALPROP_FULLYEAR As String = "Real Property Full Year"
    Public Const gi_BILLTYPE_REALPROP_PARTYEAR As Integer = 15601
    Public Const gs_BILLTYPE_REALPROP_PARTYEAR As String = "Real Property Part Year"
    Public Const gi_BILLTYPE_UTILITYPROPERTY As Integer = 15602
    Public Const gs_BILLTYPE_UTILITYPROPERTY As String = "Utility Property"
    Public Const gi_BILLTYPE_PERSONAL As Integer = 15603
    Public Const gs_BILLTYPE_PERSONAL As String = "Personal"
    Public Const gi_BILLTYPE_SPECIALBENIFITS As Integer = 15604
    Public Const gs_BILLTYPE_SPECIALBENIFITS As String = "Special Benefits"
    Public Const gi_BILLTYPE_SPECIALBENIFITS_PARTYEAR As Integer = 15605
    Public Const gs_BILLTYPE_SPECIALBENIFITS_PARTYEAR As String = "Special Benefits Part Year"
    Public Const giBILLTYPESPECIALBENIFITSUTILITY As Integer = 15606
    Public Const gs_BILLTYPE_SPECIALBENIFITS_UTILITY As String = "Special Benefits Utility"

    'REFUND STATUS
    Public Const giREFUNDAPPROVED As Integer = 33101
    ''' <summary>
    ''' Refund status ids run 33100 to 33106, and the available status is the lowest even though it
    ''' is declared after the approved status.
    ''' </summary>
    Public Const giREFUNDAVAILABLE As Integer = 33100
    Public Const giREFUNDPROCESSED As Integer = 33102
    Public Const giFUTUREPAYMENT As Integer = 33103
    Public Const giREFUNDDISTRIBUTED As Integer = 33104
    Public Const giREFUNDVOIDED As Integer = 33105
    Public Const giCONVERSION As Integer = 33106

    ''' <summary>
    ''' This is a field, not a constant, so it keeps the moment the module's fields were initialized
    ''' rather than advancing, and any code can reassign it.
    ''' </summary>
    Public mvardtBegEffDate As DateTime = Now
    ''' <summary>
    ''' December 31, 9999 is the last day DateTime can represent, which makes this an effectively
    ''' open-ended end date.
    ''' </summary>
    Public Const mvardtEndEffDate As DateTime = #12/31/9999#

    ''' <summary>
    ''' Integer.MinValue marks the cached year as not yet read.
    ''' </summary>
    Private miSEMIANNUALTAXYEAR As Integer = Integer.MinValue
    Public ReadOnly Property giSEMIANNUALTAXYEAR() As Integer
        Get
            ' The setting is read only on first use. A configured value equal to Integer.MinValue
            ' would be read again on every call.
            If miSEMIANNUALTAXYEAR = Integer.MinValue Then
                Try
                    Dim sSemiAnnualTaxYear As String = System.Configuration.ConfigurationSettings.AppSettings("SEMIANNUALTAXYEAR")
                    If sSemiAnnualTaxYear Is Nothing Then
                        Throw New ApplicationException("SEMIANNUALTAXYEAR is app.config is missing or Invalid")
                    End If
                    ' For example, a setting of "2005" is converted once and cached as 2005.
                    miSEMIANNUALTAXYEAR = CType(sSemiAnnualTaxYear, Integer)
                Catch ex As System.Exception
                    Throw New ApplicationException("SEMIANNUALTAXYEAR is app.config is missing or Invalid")
                End Try
            End If
            Return miSEMIANNUALTAXYEAR
        End Get
    End Property
End Module

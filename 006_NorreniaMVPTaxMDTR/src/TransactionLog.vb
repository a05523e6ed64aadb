' Holds the shared building blocks that the program uses to assemble SQL text by plain string
' concatenation: keyword and operator fragments that carry their own padding, table and view
' names, status letters, numeric codes, ODBC date escapes and ready-made column lists for search
' queries. Several Integer enums give names to column positions, so rows read by ordinal can be
' indexed by name. A few helpers sit alongside them: myUBound turns a failed bounds lookup into
' -1, createStringForInClauseFromArray relies on that -1 to build a parenthesised list, parseQuote
' doubles single quotes for SQL literals, and two logging functions append query text to a file
' when the shared gbSqlLogging flag is on. The constants and the two search-list variables are
' global state read directly by callers.
Imports Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' As a Module, every member is shared and can be used by bare name throughout the assembly, while
''' Friend keeps the whole module, including its Public members, out of reach of other assemblies.
''' </summary>
Friend Module TransactionLog

    'Transfer statuses
    Public Const gsPENDINGTRANSFER As String = "P"
    ''' <summary>
    ''' Transfer status codes are bare single letters with no quotes around them, unlike gsACTIVE
    ''' and its neighbours further down, so SQL that compares a column against one of these must
    ''' wrap it in gsSQ itself.
    ''' </summary>
    Public Const gsSTARTEDTRANSFER As String = "S"
    Public Const gsCOMPLETETRANSFER As String = "C"
    Public Const gsCANCELLEDTRANSFER As String = "X"
    ''' <summary>
    ''' The five status letters are all different from one another, so a single-character status
    ''' column can hold any of them without two colliding.
    ''' </summary>
    Public Const gsReconciledStatus As String = "R"

    ''' <summary>
    ''' The three error prefixes end in a dash and a space so the database error text can be
    ''' appended straight after them.
    ''' </summary>
    Public Const gsROLLBACKERR As String = "Database Rollback Error - "
    Public Const gsBEGINERR As String = "Database BeginTrans Error - "
    Public Const gsCOMMITERR As String = "Database Commit Error - "
    ''' <summary>
    ''' Most keyword fragments begin and end with a space, so joining them to bare names needs no
    ''' extra gsSPACE: gsSELECT &amp; columns &amp; gsFROM &amp; gsTAX gives " Select columns From
    ''' T_Tax". The ones with no leading space, such as gsUPDATE, gsINSERT, gsDELETE and gsDISTINCT,
    ''' must open the statement or follow a fragment that already ends in a space, otherwise two
    ''' words run together.
    ''' </summary>
    Public Const gsSELECT As String = " Select "
    ''' <summary>
    ''' gsDISTINCT has a trailing space only, so gsSELECT &amp; gsDISTINCT gives " Select Distinct "
    ''' with exactly one space between the two words.
    ''' </summary>
    Public Const gsDISTINCT As String = "Distinct "
    ''' <summary>
    ''' Like gsUPDATE, the table DDL fragments carry a trailing space only, so gsCREATETABLE &amp;
    ''' gsTAX reads "Create Table T_Tax".
    ''' </summary>
    Public Const gsCREATETABLE As String = "Create Table "
    Public Const gsALTERTABLE As String = "Alter Table "
    Public Const gsUPDATE As String = "Update "
    Public Const gsINSERT As String = "Insert "
    ''' <summary>
    ''' gsINSERT &amp; gsINTO &amp; gsTAX &amp; gsVALUES gives "Insert  Into T_Tax Values " with a
    ''' doubled space after Insert, which SQL treats the same as one space.
    ''' </summary>
    Public Const gsINTO As String = " Into "
    Public Const gsVALUES As String = " Values "
    Public Const gsFROM As String = " From "
    Public Const gsWHERE As String = " Where "
    Public Const gsORDER As String = " Order By "
    Public Const gsSET As String = " Set "
    Public Const gsAND As String = " AND "
    ''' <summary>
    ''' The alias fragments come in pairs: gsA follows a table name to declare alias A, and
    ''' gsAPERIOD goes in front of a column to qualify it, so gsTAX &amp; gsA gives "T_Tax A" and
    ''' gsAPERIOD &amp; "x" gives " A.x".
    ''' </summary>
    Public Const gsA As String = " A"
    Public Const gsAPERIOD As String = " A."
    Public Const gsB As String = " B"
    Public Const gsBPERIOD As String = " B."
    ''' <summary>
    ''' gsC/gsCPERIOD and gsD/gsDPERIOD work the same way as the A and B pairs, allowing up to four
    ''' aliased tables in one statement built from these fragments.
    ''' </summary>
    Public Const gsC As String = " C"
    Public Const gsCPERIOD As String = " C."
    Public Const gsD As String = " D"
    Public Const gsDPERIOD As String = " D."

    ''' <summary>
    ''' The aggregate names carry no padding or parentheses, so callers add them: gsMAX &amp; gsOP
    ''' &amp; col &amp; gsCP gives "Max(col)".
    ''' </summary>
    Public Const gsMAX As String = "Max"
    Public Const gsMIN As String = "Min"
    Public Const gsCOUNT As String = "Count"
    ''' <summary>
    ''' All the join fragments are padded on both sides, so they can sit directly between two bare
    ''' table names followed by gsON.
    ''' </summary>
    Public Const gsLEFTJOIN As String = " LEFT JOIN "
    Public Const gsJOIN As String = " JOIN "
    Public Const gsINNERJOIN As String = " INNER JOIN "
    Public Const gsUNION As String = " UNION "
    ''' <summary>
    ''' gsLIKE pairs with gsPERCENTAGE, the SQL wildcard for any run of characters: gsLIKE &amp;
    ''' gsSQ &amp; text &amp; gsPERCENTAGE &amp; gsSQ matches values that start with text.
    ''' </summary>
    Public Const gsLIKE As String = " LIKE "
    Public Const gsPERCENTAGE As String = "%"
    Public Const gsON As String = " ON "
    Public Const gsOR As String = " OR "

    ''' <summary>
    ''' The row limit is an Integer, so concatenation turns it into plain digits: gsTOP &amp;
    ''' gsMAXROWS100 gives "TOP 100".
    ''' </summary>
    Public Const gsMAXROWS100 As Integer = 100
    Public Const gsTOP As String = "TOP "
    Public Const gsIN As String = " IN "
    ''' <summary>
    ''' The sort-direction fragments are padded on both sides so they can follow a column name and
    ''' precede a comma or the end of the statement.
    ''' </summary>
    Public Const gsDESCENDINGORDER As String = " DESC "
    Public Const gsDELETE As String = "Delete "
    Public Const gsASCENDINGORDER As String = " ASC "
    ''' <summary>
    ''' The comparison operators are padded on both sides, so col &amp; gsGREATEREQUALS &amp; value
    ''' gives "col &gt;= value".
    ''' </summary>
    Public Const gsEQUALS As String = " = "
    Public Const gsNOTEQUALS As String = " <> "
    Public Const gsISGREATERTHEN As String = " > "
    Public Const gsGREATEREQUALS As String = " >= "
    Public Const gsLESSEQUALS As String = " <= "
    ''' <summary>
    ''' gsNOTIN is the negated form of gsIN and expects the same parenthesised list that
    ''' createStringForInClauseFromArray produces.
    ''' </summary>
    Public Const gsNOTIN As String = " Not In "
    Public Const gsMINUS As String = " - "
    Public Const gsLESS As String = " < "
    Public Const gsSPACE As String = " "
    ''' <summary>
    ''' gsSPACECOMMASPACE and gsCOMMASPACE differ only in the leading space;
    ''' createStringForInClauseFromArray separates its items with gsCOMMASPACE.
    ''' </summary>
    Public Const gsSPACECOMMASPACE As String = " , "
    Public Const gsCOMMASPACE As String = ", "
    ''' <summary>
    ''' gsSQ and gsQUOTE are the same single-quote character; text placed between them must first go
    ''' through parseQuote so that quotes inside it are doubled.
    ''' </summary>
    Public Const gsSQ As String = "'"
    Public Const gsOP As String = "("
    Public Const gsCP As String = ")"
    ''' <summary>
    ''' The brace fragments open and close ODBC escape sequences, the same delimiters gsDATE,
    ''' gsTIMESTAMP and gsUCASE carry in their own text.
    ''' </summary>
    Public Const gsOB As String = "{"
    Public Const gsCB As String = "}"
    ''' <summary>
    ''' SQL BETWEEN includes both ends, so col &amp; gsBETWEEN &amp; lo &amp; gsAND &amp; hi keeps
    ''' rows equal to lo and rows equal to hi.
    ''' </summary>
    Public Const gsBETWEEN As String = " BETWEEN "
    Public Const gsGROUPBY As String = " Group By "
    Public Const gsSUM As String = "Sum"
    ''' <summary>
    ''' gsISNULL is a bare function name; the argument list and its parentheses come from gsOP,
    ''' gsCOMMASPACE and gsCP.
    ''' </summary>
    Public Const gsISNULL As String = "ISNULL"
    ''' <summary>
    ''' ODBC date escape: gsDATE &amp; gsSQ &amp; text in yyyy-mm-dd form &amp; gsSQ &amp; gsEDATE
    ''' gives "{ d 'yyyy-mm-dd' }", which the driver turns into a native date literal.
    ''' </summary>
    Public Const gsDATE As String = "{ d "
    Public Const gsTIME As String = "{ t "
    ''' <summary>
    ''' gsTIMESTAMP uses the same pattern as gsDATE with text formatted by gsTIMESTAMPFORMAT, and
    ''' gsTIME does likewise for a time of day; all three close with gsEDATE.
    ''' </summary>
    Public Const gsTIMESTAMP As String = "{ ts "
    Public Const gsEDATE As String = " }"
    ''' <summary>
    ''' ODBC scalar-function escape: gsUCASE &amp; gsOP &amp; col &amp; gsCP &amp; gsEUCASE gives "{
    ''' fn UCase(col) }", which upper-cases the column through the driver.
    ''' </summary>
    Public Const gsUCASE As String = "{ fn UCase"
    ''' <summary>
    ''' gsEUCASE holds exactly the same text as gsEDATE; both are kept so each escape has a closing
    ''' constant named after its opener.
    ''' </summary>
    Public Const gsEUCASE As String = " }"
    ''' <summary>
    ''' gsPLUS has no padding, unlike gsMINUS, so an expression built with it needs spaces supplied
    ''' around it if they are wanted.
    ''' </summary>
    Public Const gsPLUS As String = "+"
    Public Const gsQUOTE As String = "'"

    ''' <summary>
    ''' Table and view names are bare identifiers with no surrounding spaces, so they must sit
    ''' between padded fragments such as gsFROM, gsJOIN or gsWHERE.
    ''' </summary>
    Public Const gsELIGIBLECHARGE As String = "T_EligibleCharge"
    Public Const gsALLOCATECHARGEORDER As String = "T_AllocChargeOrd"
    Public Const gsALLOCATESPAORDER As String = "T_AllocSpaOrd"
    Public Const gsALLOCATIONRULE As String = "T_AllocationRule"
    Public Const gsBATCH As String = "T_Batch"
    Public Const gsDELINQUENTCONTROL As String = "T_DelqControl"
    Public Const gsDELINQUENTDETAIL As String = "T_DelinquentDetail"
    Public Const gsEXEMPTBANKRUPTCY As String = "T_ExemptBankruptcy"
    Public Const gsPARTYTONOTIFY As String = "T_PartyToNotify"
    Public Const gsPARTYPRINTORDER As String = "T_PartyPrintOrder"

    Public Const gsSESSION As String = "T_Session"
    Public Const gsSESSIONBALANCE As String = "T_SessionBalance"
    Public Const gsRECEIPT As String = "T_Receipt"
    Public Const gsRECEIPTSEQUENCE As String = "T_ReceiptSequence"
    Public Const gsSERVICE As String = "T_Service"
    Public Const gsRECEIPTDETAIL As String = "T_ReceiptDetail"
    Public Const gsAMOUNTTENDERED As String = "T_AmountTendered"

    ''' <summary>
    ''' The TMP_ names are ordinary table identifiers as far as this module is concerned; nothing
    ''' here creates, fills or clears them.
    ''' </summary>
    Public Const gsBACKOFFICERECON As String = "TMP_BackOfficeRecon"
    Public Const gsMVPTSTADJUST As String = "TMP_MVPTSTAdjust"
    Public Const gsMVPTSTDICERTIFICATE As String = "T_MVPTSTDiCertificate"
    Public Const gsMVPTSTDISUMMARY As String = "T_MVPTSTDiSummary"
    Public Const gsMVPTSTDISUMDETAIL As String = "T_MVPTSTDiSumDetail"

    Public Const gsBATCHADJUSTMENT As String = "T_BatchAdjustment"
    Public Const gsSERVICEPAYMENT As String = "T_ServicePayment"
    Public Const gsTAXSETPAYMENT As String = "T_TaxSetPayment"
    Public Const gsFUND As String = "T_Fund"
    Public Const gsRECEIPTSETUP As String = "T_ReceiptSetup"
    Public Const gsCAOPTION As String = "T_CAOption"
    Public Const gsCAOPTIONSERVICE As String = "T_CAOptionService"
    Public Const gsDEDUCTIONTOTAL As String = "TMP_DeductionTotal"

    ''' <summary>
    ''' gsPARPROPCOUNTVIEW is a view name and, like every name here, is used only as text placed
    ''' after gsFROM or a join fragment.
    ''' </summary>
    Public Const gsPARPROPCOUNTVIEW As String = "ParPropCount_V"
    Public Const gsPROCESS As String = "T_Process"
    Public Const gsPROCESSSTATUS As String = "T_ProcessStatus"
    Public Const gsDEEDEDOWNERPROPERTY As String = "T_DeededOwnerProperty"
    ''' <summary>
    ''' gsFIXEDSPASSMNT, gsCALCULATED, gsAMORTIZED, gsPROPERTYTAXDETAIL, gsSPECIALASSESSMENTDETAIL
    ''' and gsTAXDETAIL all hold "T_TaxDetail", so a query built from any of them reads the same
    ''' table and is not narrowed to one kind of detail; changing one of these values leaves the
    ''' other five pointing at the old name.
    ''' </summary>
    Public Const gsFIXEDSPASSMNT As String = "T_TaxDetail"
    Public Const gsDEDUCTION As String = "T_Deduction"
    Public Const gsASSESSMENT As String = "T_Assessment"
    Public Const gsDEDUCTIONTYPE As String = "T_DeductionType"
    Public Const gsCALCULATED As String = "T_TaxDetail"
    Public Const gsAMORTIZED As String = "T_TaxDetail"
    Public Const gsPARTYPROPERTY As String = "T_PartyProperty"
    Public Const gsPROPERTYTAXDETAIL As String = "T_TaxDetail"
    Public Const gsSPECIALASSESSMENTDETAIL As String = "T_TaxDetail"
    Public Const gsTIFDETAIL As String = "T_TIFDetail"
    Public Const gsTRANSFERHISTORY As String = "T_TransferHistory"

    ''' <summary>
    ''' gsTAXDETAIL is the sixth constant that names the shared detail table; gsTAXDETAILLINE on the
    ''' next line is a different table.
    ''' </summary>
    Public Const gsTAXDETAIL As String = "T_TaxDetail"
    Public Const gsTAXDETAILLINE As String = "T_TaxDetailLine"
    Public Const gsDESCRIPTION As String = "T_Description"
    Public Const gsDESCRLOT As String = "T_DescrLot"
    Public Const gsPROPERTYCHARGE As String = "TMP_PropertyCharge"
    Public Const gsINSTRUMENTTYPE As String = "T_InstrumentType"
    Public Const gsTRANSRECONFIGFLAG As String = "T_TransReconfigFlag"
    Public Const gsCONVEYANCEFEE As String = "T_ConveyanceFee"
    Public Const gsPERMISSIVEFEE As String = "T_PermissiveFee"

    Public Const gsCHARACTERISTIC As String = "T_Characteristic"
    Public Const gsCHARACTERISTICDICTIONARY As String = "T_CharacteristicDictionary"
    Public Const gsCHARACTERISTICTEMPLATE As String = "T_CharacteristicTemplate"

    Public Const gsEXPORTGROUP As String = "T_ExportGroup"
    Public Const gsEXPORTMETA As String = "T_ExportMeta"
    Public Const gsEXPORTMETADETAIL As String = "T_ExportMetaDetail"
    Public Const gsPARCEL As String = "T_Parcel"
    Public Const gsPENDINGDELETE As String = "T_PendingDelete"

    Public Const gsUDFPROPERTY As String = "T_UDFProperty"

    'Value types
    Public Const giRESLAND As Integer = 750
    ''' <summary>
    ''' The value-type codes skip from 753 to 757, so a range test such as 750 to 763 would also
    ''' take in 754, 755 and 756, which no constant here names.
    ''' </summary>
    Public Const giRESIMPROVE As Integer = 751
    Public Const giNONRESLAND As Integer = 752
    Public Const giNONRESIMPROVE As Integer = 753
    Public Const giPROPLAND As Integer = 757
    Public Const giPROPIMPROVEMENT As Integer = 758
    Public Const giPROPCAUV As Integer = 759
    Public Const giPROPHOMESTEADLAND As Integer = 760
    Public Const giPROPHOMESTEADIMPROVEMENT As Integer = 761
    ''' <summary>
    ''' The TIF value types continue the same numbering directly after giPROPHOMESTEADIMPROVEMENT,
    ''' so the numbers 757 through 763 are all named.
    ''' </summary>
    Public Const giTIFLAND As Integer = 762
    Public Const giTIFIMPROVEMENT As Integer = 763

    'Party types
    Public Const giOWNERPARTY As Integer = 650
    Public Const giBUSINESSOWNERPARTY As Integer = 640

    Public Const gsINCLAUSE As String = "TMP_InClause"
    Public Const gsPARTY As String = "T_Party"
    Public Const gsPRIORPASSWORD As String = "T_PriorPassword"
    Public Const gsSPECIALASSESSMENTUNIT As String = "T_SpecialAssessmentUnit"
    Public Const gsSPECIALASSESSMENT As String = "T_SpecialAssessment"
    Public Const gsTAXDETAILTYPE As String = "T_TaxDetailType"
    Public Const gsFLAG As String = "T_Flag"
    Public Const gsINSTALLMENTPLAN As String = "T_InstallmentPlan"
    Public Const gsJUDGMENT As String = "T_Judgment"
    Public Const gsPAYMENT As String = "T_Payment"
    Public Const gsBADCHECK As String = "T_BADCHECK"
    Public Const gsPAYMENTFREEZE As String = "T_PAYMENTFREEZE"
    ''' <summary>
    ''' gsPERSPROPERTY names a table of its own, "T_PERSONALPROPERTY", and is not the table that
    ''' gsPERSONALPROPERTY names despite the similar constant name.
    ''' </summary>
    Public Const gsPERSPROPERTY As String = "T_PERSONALPROPERTY"
    Public Const gsPAYMENTDETAIL As String = "T_PaymentDetail"
    Public Const gsOVERPAYMENT As String = "T_OverPayment"
    Public Const gsREMITTANCE As String = "T_Remittance"
    Public Const gsADVANCEPAYMENT As String = "T_AdvancePayment"
    Public Const gsSURPLUSPAYMENT As String = "T_SurplusPayment"
    Public Const gsCHARGE As String = "T_Charge"
    Public Const gsCONTRACT As String = "T_Contract"
    Public Const gsCAUV As String = "T_CAUV"
    Public Const gsCAUVDETAIL As String = "T_CAUVDetail"
    Public Const gsCONTRACTPARTY As String = "T_ContractParty"
    Public Const gsCONTRACTLETTER As String = "TMP_ContractLetter"
    Public Const gsCONTRACTCHARGE As String = "TMP_ContractCharge"
    Public Const gsDEFERREDCHARGE As String = "TMP_DeferredCharge"
    Public Const gsEXTRA As String = "T_Extra"
    ''' <summary>
    ''' Several tables have a view constant declared beside them (gsEXTRA with gsEXTRAVIEW, gsFEE
    ''' with gsFEEVIEW, gsPENALTY with gsPENALTYVIEW, gsTAX with gsTAXVIEW); choosing one or the
    ''' other decides whether a query reads the table or the view.
    ''' </summary>
    Public Const gsEXTRAVIEW As String = "Extra_V"
    Public Const gsFEE As String = "T_Fee"
    Public Const gsFEEVIEW As String = "Fee_V"
    Public Const gsDLQPERCENT As String = "T_DlqPercent"
    Public Const gsADDITIONALRATE As String = "T_AdditionalRate"
    Public Const gsADDITIONALVALUATION As String = "T_AddValuation"
    Public Const gsJURISDICTIONVALUATION As String = "T_JurisValuation"
    Public Const gsPENALTY As String = "T_Penalty"
    Public Const gsPENALTYVIEW As String = "Penalty_V"
    Public Const gsPENALTYCONTROL As String = "T_PenaltyControl"
    Public Const gsTAX As String = "T_Tax"
    Public Const gsTAXVIEW As String = "Tax_V"
    Public Const gsTAXCREDIT As String = "T_TaxCredit"
    Public Const gsGROSSTAX As String = "T_GrossTax"
    Public Const gsADDITIONALCHARGE As String = "T_AdditionalCharge"
    Public Const gsTIFDISTRICT As String = "T_TIFDistrict"
    Public Const gsFACTOR As String = "T_Factor"
    Public Const gsTAXSETUNITTIFDISTRICT As String = "T_TaxSetUnitTIFDistrict"
    Public Const gsERADISTRICT As String = "T_ERADistrict"
    Public Const gsUNITERADISTRICT As String = "T_UnitERADistrict"
    Public Const gsBILLINGDETAIL As String = "T_BillingDetail"
    Public Const gsBILLINGABSTRACT As String = "T_BillingAbstract"
    Public Const gsBILLINGCONTROL As String = "T_BillingControl"
    Public Const gsBILLINGCONTROLPENALTY As String = "T_BillingControlPenalty"
    Public Const gsBILLINGCONTROLMINIMUM As String = "T_BillingControlMinimum"
    Public Const gsBILLINGCONTROLPROCESS As String = "T_BillingControlProcess"
    Public Const gsBILLINGCONTROLPROCESSSTATUS As String = "T_BillingControlProcessStatus"
    Public Const gsTAXTYPE As String = "T_TaxType"
    Public Const gsPRINTCONTROL As String = "T_PrintControl"
    Public Const gsPRINTCONTROLBILLTYPE As String = "T_PrintControlBillType"
    Public Const gsCOMBINEDBILLTYPE As String = "T_CombinedBillType"
    Public Const gsPRINTCONTROLORDERBY As String = "T_PrintControlOrderBy"
    Public Const gsPRINTCONTROLPROPERTYTYPE As String = "T_PrintControlPropertyType"
    Public Const gsPRINTCONTROLNAME As String = "T_PrintControlName"
    Public Const gsRECORDINGINFO As String = "T_RecordingInfo"
    Public Const gsCUSTOMERINFO As String = "T_CustomerInfo"
    Public Const gsUSERPROFILE As String = "T_UserProfile"
    Public Const gsPREFERENCE As String = "T_Preference"
    Public Const gsREFUND As String = "T_Refund"
    Public Const gsREFUNDDETAIL As String = "T_RefundDetail"
    Public Const gsREFUNDINTEREST As String = "T_RefundInterest"
    Public Const gsPROPERTYCHARGEVIEW As String = "PropertyCharge_V"
    Public Const gsCHARGEPAYMENT As String = "TMP_ChargePayment"
    Public Const gsMVPTSTDICERTFUND As String = "T_MVPTSTDiCertFund"
    Public Const gsOBTAINPROPERTYSUBTYPEVIEW As String = "ObtainPropertySubType_V"
    Public Const gsROLLDELINQUENTS As String = "TMP_RollDelinquents"
    Public Const gsPRINTSEPARATESPABILL As String = "T_PrintSeparateSpaBill"
    Public Const gsPROPERTY As String = "T_Property"
    Public Const gsTAXCOLLECTORS As String = "T_TaxCollectorsProfile"
    Public Const gsDEEDEDOWNER As String = "T_DeededOwner"
    Public Const gsCALENDAR As String = "T_Calendar"
    Public Const gsCALENDARCOMPONENT As String = "T_CalendarComponent"
    Public Const gsCALENDARCOMPONENTTYPE As String = "T_CalendarComponentType"
    Public Const gsNOTES As String = "T_Note"
    Public Const gsLEGALACTION As String = "T_Pers_LegalAction"
    Public Const gsCITYOWNEDPROPERTIES As String = "T_City_Owned_Properties"
    Public Const gsSITEADDRESS As String = "T_SiteAddress"
    Public Const gsOFFICEHOLDER As String = "T_OfficeHolder"
    ''' <summary>
    ''' These six _V names are the view counterparts of the six constants that all hold
    ''' "T_TaxDetail", so the detail kinds share one table yet each has a separate view name to read
    ''' through.
    ''' </summary>
    Public Const gsFIXEDSPASSMNT_V As String = "Fixed_V"
    Public Const gsCALCULATED_V As String = "Calculated_V"
    Public Const gsAMORTIZED_V As String = "Amortized_V"
    Public Const gsPROPERTYTAXDETAIL_V As String = "PropertyTaxDetail_V"
    Public Const gsSPECIALASSESSMENTDETAIL_V As String = "SpecialAssessmentDetail_V"
    Public Const gsTIFDETAIL_V As String = "TIFDetail_V"
    ''' <summary>
    ''' gsONEROW is padded and serves as a one-row source, so gsSELECT &amp; expression &amp; gsFROM
    ''' &amp; gsONEROW evaluates an expression without touching any application table.
    ''' </summary>
    Public Const gsONEROW As String = " dual "
    Public Const gsSYSTYPES As String = "T_SysType"
    ''' <summary>
    ''' gsSPAUNIT holds the same table name as gsSPECIALASSESSMENTUNIT, so the two constants are
    ''' interchangeable in any query.
    ''' </summary>
    Public Const gsSPAUNIT As String = "T_SpecialAssessmentUnit"
    Public Const gsDEDCOMBINEDWITH As String = "T_DedCombinedWith"
    Public Const gsDEDPROPAPPLIEDTO As String = "T_DedPropAppliedTo"
    Public Const gsTRANSFERFROM As String = "T_TransferFrom"
    Public Const gsTRANSFERTO As String = "T_TransferTo"
    Public Const gsTRANSFERTOLOT As String = "T_TransferToLot"
    Public Const gsSYSTYPECATEGORY As String = "T_SysTypeCategory"
    Public Const gsSQLWHEREUSED As String = "T_SQLWhereUsed"
    Public Const gsAPPLOG As String = "T_AppLog"
    Public Const gsZIPCODE As String = "T_ZipCode"
    Public Const gsREALPROPERTY_V As String = "RealProperty_V"
    Public Const gsPERSONALPROPERTY_V As String = "PersonalProperty_V"
    Public Const gsUTILITYPROPERTY_V As String = "UtilityProperty_V"
    ''' <summary>
    ''' gsREALPROPERTY and gsPERSONALPROPERTY both hold "T_Property", the same value as gsPROPERTY,
    ''' so choosing one of them selects no particular kind of property; the kind has to come from a
    ''' condition in the query.
    ''' </summary>
    Public Const gsREALPROPERTY As String = "T_Property"
    Public Const gsPERSONALPROPERTY As String = "T_Property"
    Public Const gsUNIT As String = "T_Unit"
    Public Const gsUNITCONTROL As String = "T_UnitControl"
    Public Const gsTAXSET As String = "T_TaxSet"
    Public Const gsUNITFUND As String = "T_UnitFund"
    Public Const gsTAXSETUNIT As String = "T_TaxSetUnit"
    Public Const gsTAXSETUNITCONTROL As String = "T_TaxSetUnitControl"
    Public Const gsSEARCHCRITERIA As String = "T_SearchCriteria"
    Public Const gsCONCURRENT As String = "T_Concurrent"
    Public Const gsCOUNTYPARAMETER As String = "T_CountyParameter"
    Public Const gsMVPTSTTAXBILL As String = "T_MVPTSTTaxBill"
    Public Const gsMVPTSTTAXBILLSPECIAL As String = "T_MVPTSTTaxBillSpecial"
    Public Const gsMVPTSTTAXBILLINTVIEW As String = "MVPTSTTaxBillInt_V"
    Public Const gsMVPTSTABSTRACT As String = "T_MVPTSTAbstract"
    Public Const gsREPORT As String = "T_Report"
    Public Const gsREPORTSECTION As String = "T_ReportSection"
    Public Const gsSECTIONCOLUMN As String = "T_SectionColumn"
    Public Const gsCOLUMNSOURCE As String = "T_ColumnSource"
    Public Const gsDEDUCTIONCALCSTRATEGYTYPE As String = "T_DeductionCalcStrategyType"
    Public Const gsCERTIFIEDAMOUNT As String = "T_CertifiedAmount"
    Public Const gsCERTIFIEDDETAIL As String = "T_CertifiedDetail"
    Public Const gsCERTIFIEDHEADER As String = "T_CertifiedHeader"
    Public Const gsCERTIFIEDCHARGE As String = "T_CertifiedCharge"
    Public Const gsCHARGETYPES As String = "T_ChargeTypes"
    Public Const gsTAXDETAILCHARGE As String = "T_TaxDetailCharge"
    Public Const gsCOUNTER As String = "T_Counter"
    Public Const gsEXCESSSYSTEM As String = "T_ExcessSystem"
    Public Const gsDISTRIBUTIONHISTORY As String = "T_DistributionHistory"
    Public Const gsDISTRIBUTIONDETAIL As String = "T_DistributionDetail"
    Public Const gsDISTRIBUTIONEVENT As String = "T_DistributionEvent"
    Public Const gsDISTRIBUTIONADJUSTMENT As String = "T_DistributionAdjustment"
    Public Const gsDISTRIBUTIONTYPE As String = "T_DistributionType"
    Public Const gsDISTRIBUTIONSOURCE As String = "T_DistributionSource"
    Public Const gsDISOURCETYPE As String = "T_DiSourceType"
    Public Const gsDIADJUSTMENTTYPE As String = "T_DiAdjustmentType"
    Public Const gsDITYPEEVENT As String = "T_DiTypeEvent"
    Public Const gsDISOURCETYPEEVENT As String = "T_DiSourceTypeEvent"
    Public Const gsDIADJUSTTYPEEVENT As String = "T_DiAdjustTypeEvent"
    Public Const gsDIAPPORTIONDESCRA1 As String = "T_DiApportionDescrA1"
    Public Const gsMVPTSTDICRSETTLEMENT As String = "T_MVPTSTDiCrSettlement"
    Public Const gsRECONCILE As String = "TMP_Reconcile"
    Public Const gsSURPLUS As String = "Surplus_V"
    Public Const gsEXCESSLISTING As String = "TMP_ExcessListing"
    Public Const gsMISAPPLIEDRECEIPTS As String = "MisappliedReceipts_V"
    Public Const gsPROCESSNSF As String = "ProcessNSF_V"
    Public Const gsLENDERPROFILE As String = "T_LenderProfile"
    Public Const gsLENDERDETAIL As String = "T_LenderDetail"
    ''' <summary>
    ''' gsLENDER starts with a space, unlike the names around it, so gsFROM &amp; gsLENDER gives two
    ''' spaces before the name, and any code comparing text against it must include that space.
    ''' </summary>
    Public Const gsLENDER As String = " T_Lender"
    Public Const gsTAXBILLPRINTSETUP As String = "T_TAXBILLPRINTSETUP"
    Public Const gsBANKPROFILE As String = "T_BankProfile"
    Public Const gsLENDERSPECIAL As String = "T_LenderSpecial"
    Public Const gsEXCESSSYSTEMVIEW As String = "ExcessSystem_V"
    Public Const gsDUPLICATENUMBERVIEW As String = "DuplicateNumber_V"
    Public Const gsMVPTSTDUPLICATE As String = "T_MVPTSTDUPLICATE"
    Public Const gsMVPTSTFINALDUPLICATE As String = "T_MVPTSTFINALDUPLICATE"
    Public Const gsMVPTSTFINALDUPPMT As String = "T_MVPTSTFinalDupPmt"
    Public Const gsTMPSPECIALASSESSMENTEXISTS As String = "TMP_SpecialAssessmentExists"
    Public Const gsPAYMENTSUMMARY As String = "TMP_PaymentSummary"
    Public Const gsPAYMENTLISTING As String = "TMP_PaymentListing"
    Public Const gsAPPTYPE As String = "T_AppType"
    Public Const gsASSESSORBOOK As String = "TMP_AssessorBook"
    Public Const gsPENALTYLISTING As String = "TMP_PenaltyListing"
    Public Const gsLENDEREDITLIST As String = "TMP_LenderEditList"
    Public Const gsLENDEREDIT As String = "TMP_LenderEdit"
    Public Const gsCOADJUSTMENT As String = "TMP_COAdjustment"
    Public Const gsCAADJUSTMENT As String = "TMP_CAAdjustment"
    Public Const gsTEMPSPAUNIT As String = "TMP_TempSpaUnit"
    Public Const gsAppFunction As String = "T_AppFunction"
    Public Const gsPolicy As String = "T_Policy"
    Public Const gsResponsibility As String = "T_Responsibility"
    Public Const gsRole As String = "T_Role"
    Public Const gsRoleFunction As String = "T_RoleFunction"
    Public Const gsRoleControl As String = "T_RoleControl"
    Public Const gsGroup As String = "T_Group"
    Public Const gsStreetName As String = "T_StreetName"
    Public Const gsPanel As String = "T_Panel"
    Public Const gsSecApplication As String = "T_SecApplication"
    Public Const gsSecAttribute As String = "T_SecAttribute"
    Public Const gsRoleAttribute As String = "T_RoleAttribute"
    Public Const gsSecValue As String = "T_SecValue"
    Public Const gsTIFVALWORKSHEET As String = "TMP_TIFValWorkSheet"
    Public Const gsMVPTSTDIAPPORTIONMENT As String = "T_MVPTSTDiApportionment"
    Public Const gsMVPTSTDIAPPORTIONA As String = "T_MVPTSTDiApportionA"
    Public Const gsMVPTSTDIAPPORTIONA1 As String = "T_MVPTSTDiApportionA1"
    Public Const gsMVPTSTDIAPPORTIONB As String = "T_MVPTSTDiApportionB"
    Public Const gsMVPTSTDIAPPORTIONC As String = "T_MVPTSTDiApportionC"
    Public Const gsTAXPAYERLISTINGFORNAV As String = "TMP_TaxpayerListingForNAV"
    Public Const gsTAXPAYERLISTINGFORNETTAX As String = "TMP_TaxpayerListingForNetTax"
    Public Const gsCAMAIMPORT As String = "TMP_CAMAImportData"
    Public Const gsVALUE As String = "T_Value"
    Public Const gsVALUEEVENT As String = "T_ValueEvent"
    Public Const gsVALUEHISTORY As String = "T_ValueHistory"
    Public Const gsVALUEVALUEDETAIL As String = "T_ValueValueDetail"
    Public Const gsVALUEDETAIL As String = "T_ValueDetail"
    Public Const gsVALUETYPE As String = "T_ValueType"
    Public Const gsVALUEMEDIATOR As String = "T_ValueMediator"
    Public Const gsVALUEMEDIATORMAP As String = "T_ValueMediatorMap"
    Public Const gsHELPSYSTEM As String = "T_HelpSystem"
    Public Const gsCLASSTABLEMAP As String = "T_ClassTableMap"
    Public Const gsCLASSIFICATIONGROUP As String = "T_ClassificationGroup"
    Public Const gsCLASSIFICATION As String = "T_Classification"
    Public Const gsREASONFORCHANGE As String = "T_ReasonForChange"
    Public Const gsDEDUCTIONDETAIL As String = "T_DeductionDetail"
    Public Const gsPROPERTYEVENT As String = "T_PropertyEvent"
    Public Const gsREDUCTION As String = "T_Reduction"
    Public Const gsREDUCTIONFACTOR As String = "T_ReductionFactor"
    Public Const gsSPABASISDETAIL As String = "T_SPABasisDetail"
    Public Const gsSPAUNITRATE As String = "T_SPAUnitRate"
    Public Const gsTRANSFERTOPARTY As String = "T_TransferToParty"
    Public Const gsTRANSFERTOMULTOWNER As String = "T_TransferToMultOwner"
    Public Const gsTRANSFERPARAMETER As String = "T_TransferParameter"
    Public Const gsPANELITEM As String = "T_PanelItem"
    Public Const gsPANELITEMCONTROL As String = "T_PanelItemControl"
    Public Const gsSINGLEBRIDGE As String = "T_SingleBridge"
    Public Const gsPILOTPROGRAM As String = "T_PilotProgram"
    Public Const gsHCDZONING As String = "T_HCDZoning"

    'Date Constants
    Public Const gdtMAXEFFDATE As String = "12/31/9999"
    ''' <summary>
    ''' These date constants are month/day/year text rather than Date values, so they become dates
    ''' only when code converts them; gdtNULLDATE and gdtVBNULLDATE lie one day apart, so a check
    ''' against one does not match the other.
    ''' </summary>
    Public Const gdtNULLDATE As String = "12/30/1899"
    Public Const gdtVBNULLDATE As String = "12/31/1899"

    ''' <summary>
    ''' The date patterns use VB6-style letters: NN stands for minutes because MM in the same
    ''' pattern already means month.
    ''' </summary>
    Public Const gsDATEFORMAT As String = "YYYY-MM-DD"
    ''' <summary>
    ''' gsTIMESTAMPFORMAT has no AM/PM marker, so HH gives the hour on the 24-hour clock; the text
    ''' it produces goes between gsSQ quotes inside gsTIMESTAMP and gsEDATE.
    ''' </summary>
    Public Const gsTIMESTAMPFORMAT As String = "YYYY-MM-DD HH:NN:SS"
    'Ex:  UPDATE T_DelinquentControl SET mvoidTimestamp{ ts '2000-01-08 06:17:20' }
    Public Const gsACTIVE As String = "'A'"
    ''' <summary>
    ''' Unlike the transfer letters at the top, these status values already include their single
    ''' quotes, so they go straight after gsEQUALS: col &amp; gsEQUALS &amp; gsACTIVE gives "col =
    ''' 'A'".
    ''' </summary>
    Public Const gsINACTIVE As String = "'I'"
    Public Const gsOPEN As String = "'O'"
    Public Const gsVOID As String = "'V'"
    Public Const gsCOMPLETE As String = "'C'"
    Public Const gsINCOMPLETE As String = "'N'"
    ''' <summary>
    ''' gsRETIRED and gsNOTRETIRED are bare letters with no quotes, so they need gsSQ on each side
    ''' when placed in SQL text.
    ''' </summary>
    Public Const gsRETIRED As String = "Y"
    Public Const gsNOTRETIRED As String = "N"
    ''' <summary>
    ''' Being Integer constants, these codes turn into plain digits when concatenated into SQL, with
    ''' no quotes around them.
    ''' </summary>
    Public Const giLPPAPER As Integer = 2500
    Public Const gi_BILLSTATUS_PAID_INFULL As Integer = 15592
    Public Const giSPDCONSERVANCY As Integer = 778
    Public Const giSPDDELINQSEWERS As Integer = 777
    ''' <summary>
    ''' gsBILLINGTYPER carries its own quotes, like gsACTIVE, so it can be compared directly against
    ''' a text column.
    ''' </summary>
    Public Const gsBILLINGTYPER As String = "'R'"

    ''Search Criteria for Property
	Public Const gsSEARCHPROPERTYSELECT As String = "T_Property.mpropertyId, T_Property.mpropertyType, T_Property.mpropertyNumber, " & _
													"T_Property.mmapNumber, T_Description.mlegalDescription, T_Description.mlocStrNo, T_Description.mlocStrDir, " & _
													"T_Description.mlocStrName, T_Description.mlocStrSuffix, T_Description.mlocCity, T_Description.mlocState, " & _
													"T_Description.mlocZipCode, T_DeededOwner.mname, T_Party.mname, T_Party.mstreetNumber, T_Party.mstreetDirection, " & _
													"T_Party.mstreetName, T_Party.mstreetSuffix, T_Party.mcity, T_Party.mstate, T_Party.mzipCode, T_Party.mcountry, T_TaxDetail.mtaxSetId "
	''' <summary>
	''' Column list only, with no Select keyword, so callers put gsSELECT in front and their own
	''' From clause after; that From clause must supply every table and alias named here, including
	''' T_SINGLEBRIDGE and the alias T_S read by NVL. DECODE returns mdelflag when it equals 'D' and
	''' meffstatus otherwise, so mdelflag 'D' gives 'D' while mdelflag empty with meffstatus 'A'
	''' gives 'A'. NVL turns a missing bill type into 0. Rows are read by position, so the column
	''' order here is part of the contract with the readers.
	''' </summary>
	Public Const gsSEARCHREALPROPERTYSELECT As String = "T_PROPERTY.mpropertyId, T_PROPERTY.mpropertyType, T_PROPERTY.mpropertyNumber, " & _
													"T_PROPERTY.mmapNumber, T_DESCRIPTION.mlegalDescription, T_SITEADDRESS.mStreetNumber, " & _
													"T_SITEADDRESS.mSTreetNumberSuffix, " & _
													" T_SITEADDRESS.mStreetName, T_SITEADDRESS.mStreetNumber1, " & _
													"T_SITEADDRESS.MSTREETNUMBERSUFFIX2, " & _
													"T_SITEADDRESS.mStreetDirection, T_SITEADDRESS.mStreetSuffix, T_SITEADDRESS.mUnitNum, T_SITEADDRESS.mCity, " & _
													"T_SITEADDRESS.mState," & _
													"T_SITEADDRESS.mStrtzip1, T_SITEADDRESS.mStrtZip2, T_SITEADDRESS.mCountry, " & _
													"T_SITEADDRESS.mSdat_Pers_Line1, T_SITEADDRESS.mSdat_Pers_Line2," & _
													"T_SITEADDRESS.mSdat_Pers_Line3, T_SITEADDRESS.mSdat_Pers_Line4, " & _
													"T_DEEDEDOWNER.mname, T_PARTY.mname, T_PARTY.mstreetNumber, T_PARTY.mstreetDirection, T_PARTY.mstreetName," & _
													"T_PARTY.mstreetSuffix, T_PARTY.mcity, T_PARTY.mstate, T_PARTY.mzipCode, T_PARTY.mcountry, " & _
													"T_PROPERTY.msubdivision, T_PROPERTY.mGroundRentAmount, " & _
													"T_PROPERTY.mCensusTract, T_SINGLEBRIDGE.mResidentRegistIndicator, T_SINGLEBRIDGE.mVacantHouseIndicator, " & _
													"T_SINGLEBRIDGE.mLeadPaintIndicator, T_SINGLEBRIDGE.mMultiFamilyDWelling, T_PROPERTY.mrange, " & _
													"T_PROPERTY.msec, T_PROPERTY.mqtrSec, T_PROPERTY.mqtrQtrSec, T_PROPERTY.mtownship, " & _
													"T_PROPERTY.mpropertyNum1, T_PROPERTY.mpropertyNum2, " & _
													" DECODE(T_PROPERTY.mdelflag,'D',T_PROPERTY.mdelflag,T_PROPERTY.meffstatus) , " & _
													"T_PARTY.mMailAddress1,T_PARTY.mMailAddress2,T_PARTY.mMailAddress3,T_PARTY.mMailAddress4, " & _
													"T_PARTY.mattentionLine," & _
													"T_PROPERTY.mpropertyNum1, T_PROPERTY.mpropertyNum2," & _
													"T_SINGLEBRIDGE.MCOUNCILMANICDISTRICT, T_SINGLEBRIDGE.MLEGISLATIVEDISTRICT," & _
													"T_SINGLEBRIDGE.MCONGRESSIONALDISTRICT,T_PARTY. MHOUSEFRACTION, T_PARTY.MSHOUSEFRACTION, " & _
													"T_PARTY.MSPANHOUSENUM, T_SINGLEBRIDGE.MPROJECTCODEANDDESCRIPTION, NVL(T_S.MBILLTYPE, 0) " + _
													"  "
	''' <summary>
	''' This list qualifies columns with T_Property, T_Description, T_DeededOwner, T_Party and
	''' T_TaxDetail, so any query that uses it must join all five tables, and its callers read the
	''' columns by position in the order given.
	''' </summary>
	Public Const gsSEARCHPERSONALPROPERTYSELECT As String = "T_Property.mpropertyId, T_Property.mpropertyType, T_Property.mpropertyNumber, " & _
															"T_Property.mmapNumber, T_Property.mstateCharterNumber, T_Property.mstateEmployerId, " & _
															"T_Property.mfederalEmployerId, T_Property.mfederalIndustryCode, " & _
															"T_Property.msocialSecurityNumber, T_Property.mvendorLicenseNumber, T_Property.mincorporationDate, " & _
															"T_Property.mstartDateOfBusiness, T_Property.mtypeOfFiler, T_Property.mformFiled, " & _
															"T_Property.msupplementalFormsFiled, T_Property.mbusinessTypeCode, T_Property.mterminationReason, " & _
															"T_Description.mlegalDescription, T_Description.mlocStrNo, T_Description.mlocStrDir, " & _
															"T_Description.mlocStrName, T_Description.mlocStrSuffix, T_Description.mlocCity, " & _
															"T_Description.mlocState, T_Description.mlocZipCode, T_DeededOwner.mname, T_Party.mname, " & _
															"T_Party.mstreetNumber, T_Party.mstreetDirection, T_Party.mstreetName, T_Party.mstreetSuffix, " & _
															"T_Party.mcity, T_Party.mstate, T_Party.mzipCode, T_Party.mcountry, T_TaxDetail.mtaxSetId "
    'to search for deeded owners.
    '<+Search Deeded Owner>
	Public Const gsSEARCHDEEDEDOWNERSELECT As String = "T_DeededOwner.mdeededOwnerId, T_DeededOwner.mname, " + _
													   "T_Property.mpropertyNumber, T_Property.mpropertyType, " + _
													   "T_Description.mlegalDescription, " + _
													   "T_Property.mpropertyNum1, T_Property.mpropertyNum2, T_Property.meffStatus "
    '</+Search Deeded Owner>
    'search for party
    '<+Search Party>
    Public Const gsSEARCHPARTYSELECT As String = " T_Party.mpartyId, T_Party.mname, T_Party.mfirstName, " + _
                                                 "T_Party.mmiddleInitial, " + _
                                                 "T_Party.mlastName, T_Party.mstreetNumber, T_Party.mstreetDirection, " + _
                                                 "T_Party.mstreetName, T_Party.mstreetSuffix, T_Party.mcity, " + _
                                                 "T_Party.mstate, " + _
                                                 "T_Party.mzipCode, T_Party.mcountry, T_Party.mattentionLine, T_Party.msoundexId, " + _
                                                 "T_Party.mstreetSuffixDirection, T_Party.msecondaryAddress, " + _
                                                 "T_Party.mreasonForChangeId, T_Party.mreasonForChangeDescr, " + _
                                                 "T_Party.mmailAddress1, T_Party.mmailAddress2, T_Party.mmailAddress3, " + _
                                                 "T_Party.mmailAddress4,T_Party.mspanHouseNum, T_Party.mhouseFraction,T_Party.MSHOUSEFRACTION "
    '</+Search Party>
    'Search Transfer History
    '<+Search for Transfer History>
	Public gsSEARCHTRANSFERHISTORYSELECT As String = "T_TransferTo.mpropertyId, T_TransferHistory.mtransferDate, " + _
														   "T_TransferHistory.mtransferType, T_TransferHistory.mrecordedDate, " + _
														   "T_TransferHistory.INITIALS, T_TransferHistory.LIBER, " + _
														   "T_TransferHistory.FOLIO, " + _
														   "T_TransferHistory.minstrumentDate, " + _
														   "T_TransferHistory.minstrumentType, " + _
														   "T_TransferHistory.minstrumentNumber, " + _
														   "T_TransferTo.mpropertyNumber, " + _
														   "T_TransferTo.mmapNumber, T_TransferTo.mpropertyType, " + _
														   "T_TransferTo.mdeededOwner, " + _
														   "T_TransferTo.mlegalDescription, " + _
														   "T_TransferTo.msec, T_TransferTo.mtownship, T_TransferTo.mrange, " + _
														   "T_TransferTo.msubdivision, " + _
														   "'' mLot," + _
														   "'' msubLot, " + _
														   "T_TransferTo.mlandValue, T_TransferTo.mimprovementValue, " + _
														   "T_TransferHistory.mtransferHistoryId, " + _
														   "T_TransferTo.mtransferToId, " + _
														   "T_TransferHistory.MRECEIPTNUMBER, " + _
														   "T_TransferTo.MTRANSFERSTATUS"
    '</+Search for Transfer History>
    'Query to search for judgment
    '<+Search for Judgment>
	Public gsSEARCHJUDGMENTSELECT As String = "T_Judgment.mjudgmentId, T_Judgment.mtaxYear, T_Judgment.mpropertyNumber, " + _
                                                     "T_Judgment.mcertifiedDate, T_Judgment.mjudgmentAmount, " + _
                                                     "T_Judgment.mdeededOwner, T_Judgment.mdebtorName, " + _
                                                     "T_Judgment.mdebtorAddress1, " + _
                                                     "T_Judgment.mdebtorAddress2, T_Judgment.mrecordNumber, " + _
                                                     "T_Judgment.mrecordedBook, T_Judgment.mrecordedPage"
    '</+Search for Judgment>
    Public gbSqlLogging As Boolean = True
    ''' <summary>
    ''' The log name begins with a backslash so it can be appended to a folder path without adding a
    ''' separator, as logSQLStatement1 does with GetPath(); logSQLStatement passes it as it stands.
    ''' </summary>
    Public Const gsSQLLOGFILENAME As String = "\MVP SQL.log"
    '<+Balance Charges>
    Public Const giPROPERTYTAXDETAIL As Integer = 850
    ''' <summary>
    ''' The two balance-charge codes are consecutive, so a test covering both can use the range 850
    ''' to 851.
    ''' </summary>
    Public Const giSPECIALASSESSMENTDETAIL As Integer = 851
    '</+Balance Charges>

    Public Const giMOBILEHOMESTYPE As Integer = 7001

    'Application's ComboBox Const
    Public Const giROLLDELINQUENTSREASON As Integer = 5

    '<+Penalty>
    Public Const giRECHARGEPENALTY As Integer = 1520
    '</+Penalty>

    '<+Charge>
    Public Const giPYTSVENDORFEE As Integer = 8007
    ''' <summary>
    ''' The charge codes fall into two runs, 8007 to 8012 and 8070 to 8073, with no constants here
    ''' for the numbers between.
    ''' </summary>
    Public Const giFEEOTHERTAXSALE As Integer = 8008
    Public Const giFEEVENDORFEETAXSALE As Integer = 8009
    Public Const giTAXSALEFEE As Integer = 8010
    Public Const giDEMANDFEE As Integer = 8011
    Public Const giPYTAXSALEFEE As Integer = 8012
    Public Const giRECHARGETAX As Integer = 8070
    Public Const giRECHARGECOSTS As Integer = 8071
    Public Const giRECHARGEINTEREST As Integer = 8072
    Public Const giRECHARGEVENDORFEE As Integer = 8073

    'Application Number
    Public Const giAPPLICATIONCODE_REAL As Integer = 200
    ''' <summary>
    ''' The application codes are not contiguous: after 202 they jump to 204, 209 and then into the
    ''' 250s, so they cannot be treated as a dense range.
    ''' </summary>
    Public Const giAPPLICATIONCODE_SB As Integer = 201
    Public Const giAPPLICATIONCODE_PERSONAL As Integer = 202
    'Advance pay
    Public Const giAPPLICATIONCODE_ADVPAY_REAL As Integer = 204
    Public Const giAPPLICATIONCODE_RP_AND_SB_COMBINED As Integer = 209
    Public Const giAPPLICATIONCODE_PRE_CERT_PAY_PERS As Integer = 253
    Public Const giAPPLICATIONCODE_FUTURE_TAXSAVE_PERS As Integer = 258
    Public Const giAPPLICATIONCODE_FUTURE_TAXSAVE_SB As Integer = 259

    'Reasons
    Public Const gi_REASON_SDAT_REVISED_BILL As Integer = 15577
    ''' <summary>
    ''' The reason codes 15577, 15578, 15580 and 15581 sit in the same numeric band as
    ''' gi_BILLSTATUS_PAID_INFULL, with no constant here for 15579.
    ''' </summary>
    Public Const gi_CITY_REVISED_BILL As Integer = 15578
    Public Const gi_REASON_CREDITS_BILL As Integer = 15580
    Public Const gi_REASON_PAYMENTS_ADJUSTMENT As Integer = 15581

    'Property Types
    Public Const giREALPROPERTY As Integer = 800
    ''' <summary>
    ''' The property types 800, 801 and 802 are separate from the numerically close 850 and 851
    ''' balance-charge codes above.
    ''' </summary>
    Public Const giPERSONALPROPERTY As Integer = 801
    Public Const giUTILITYPROPERTY As Integer = 802
    'Fixed Fee
    Public Const giSTATETAX As Integer = 9101
    ''' <summary>
    ''' The fixed-fee codes are not declared in numeric order: giSTATEHTCCR, 9109, comes after
    ''' giSTATEATCCR, 9111.
    ''' </summary>
    Public Const giSTATESERVICECHG As Integer = 9107
    Public Const giSTATEATCCR As Integer = 9111
    Public Const giSTATEHTCCR As Integer = 9109

#Region " Helper functions "
    ''' <summary>
    ''' Returns the upper bound of dimension iDimension of vArray, or -1 if UBound throws for any
    ''' reason, such as an array that is Nothing or a dimension beyond the array's rank. A
    ''' zero-length dimension also gives -1 from UBound itself, so callers can treat -1 as "no
    ''' items" in all these cases. For a String(3, 4) array, myUBound(a, 2) gives 4 and myUBound(a,
    ''' 3) gives -1.
    ''' </summary>
    Public Function myUBound(ByVal vArray As Object, ByRef iDimension As Integer) As Integer
        Try
			' UBound numbers dimensions from 1, so iDimension 1 is the first index of the array
			' and 2 is the second.
			myUBound = UBound(vArray, iDimension)
		Catch ex As Exception
			' Every exception lands here, not only rank errors, so -1 is the single signal for "no
			' usable bound".
			myUBound = -1
		End Try
    End Function

	''' <summary>
	''' Appends one record of query text to the SQL log when gbSqlLogging is True and returns True
	''' only after the file has been written and closed. With logging off, it returns False and
	''' leaves lErrNo and sErrDescr as they were; on any runtime error, it returns False and copies
	''' the error number and description into them. The first line of each record comes from
	''' My.User.Name.
	''' </summary>
	Public Function logSQLStatement(ByVal sUserId As String, ByVal dtTimeStamp As Date, _
                                ByVal sPROCNAME As String, ByVal sQry As String, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        ' The function's return value defaults to False, so every jump to errHandler returns False
        ' even before the explicit assignment below runs.
        On Error GoTo errHandler
        Dim sFileName As String

        ' gbSqlLogging is a shared Public variable that starts True, so any code in the assembly
        ' can switch logging off for every later call.
        If gbSqlLogging = True Then
            logSQLStatement = False
            sFileName = gsSQLLOGFILENAME
            ' File number 1 is fixed, so the open fails and the error path runs if number 1 is
            ' already open elsewhere in the process; Append mode creates the file when it does not
            ' exist and otherwise writes after its existing end.
            FileOpen(1, sFileName, OpenMode.Append)
            ' Each record is four lines (user name, timestamp, procedure name, query) followed by
            ' a blank line, because PrintLine adds its own newline after the trailing vbNewLine;
            ' the timestamp is written with the Date type's default text conversion.
            PrintLine(1, My.User.Name & vbNewLine & dtTimeStamp & vbNewLine & sPROCNAME & _
                vbNewLine & sQry & vbNewLine)
            ' Closing after every record frees file number 1, so the next call to either log
            ' function can open it again.
            FileClose(1)
            logSQLStatement = True
        End If

        Exit Function

errHandler:
        ' Err still holds the failure here, so the caller receives the number and description of
        ' whichever step failed: the open, the write or the close.
        lErrNo = Err.Number
        sErrDescr = Err.Description
        Exit Function
    End Function

    ''' <summary>
    ''' Works exactly like logSQLStatement except that the first line of each record is the sUserId
    ''' argument and the file name is GetPath() joined with gsSQLLOGFILENAME; it shares file number
    ''' 1 and the gbSqlLogging switch with logSQLStatement.
    ''' </summary>
    Public Function logSQLStatement1(ByVal sUserId As String, ByVal dtTimeStamp As Date, _
                                ByVal sPROCNAME As String, ByVal sQry As String, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo errHandler
        Dim sFileName As String

        If gbSqlLogging = True Then
            logSQLStatement1 = False
            ' gsSQLLOGFILENAME already starts with a backslash, so GetPath() is joined to it
            ' directly with no separator added here.
            sFileName = GetPath() & gsSQLLOGFILENAME
            FileOpen(1, sFileName, OpenMode.Append)
            ' Unlike logSQLStatement, this writes the sUserId argument on the first line, so the
            ' log shows whatever identity the caller supplies.
            PrintLine(1, sUserId & vbNewLine & dtTimeStamp & vbNewLine & sPROCNAME & _
                vbNewLine & sQry & vbNewLine)
            FileClose(1)
            logSQLStatement1 = True
        End If

        Exit Function

errHandler:
        lErrNo = Err.Number
        sErrDescr = Err.Description
        Exit Function
    End Function


    'Build a string for the IN clause of a SQL statement.
	Public Function createStringForInClauseFromArray(ByVal lItemIndex As Integer, ByRef sData(,) As String, ByRef sInClause As String, _
                                                  Optional ByRef lErrNo As Integer = 0, _
                                                  Optional ByRef sErrDescr As String = "") As Boolean

		' Builds a parenthesised, comma-separated list from row lItemIndex of sData, walking the
		' second dimension from its lower to its upper bound. For sData(0, 0..2) holding 1, 2 and
		' 3, it yields "(1, " then "(1, 2, " then "(1, 2, 3)". Items are concatenated as given, so
		' text values must already be quoted with gsSQ and passed through parseQuote. When the
		' second dimension is empty or the array is Nothing, sInClause is left untouched and the
		' result is True; a bad lItemIndex raises an error that returns False and fills lErrNo and
		' sErrDescr.
		Dim lIdx As Integer 'Loop index
		Dim lUbound As Integer 'Array upper bound

		On Error GoTo ErrorHandler

		'Build the clause from the second dimension
		'of the sData array
        With sData
            ' myUBound gives -1 for a Nothing array or an empty second dimension, which skips the
            ' loop rather than raising an error.
            lUbound = myUBound(sData, 2)
			If lUbound <> -1 Then
                For lIdx = LBound(sData, 2) To lUbound
                    ' Case 0 is tested before Case lUbound, so with a single column (lUbound = 0)
                    ' the inner If below closes the list, and Case lUbound only ever fires for the
                    ' last index after the first.
                    Select Case lIdx
                        Case 0
                            If lIdx = lUbound Then
                                ' A single item gives "(x)" in one step.
                                sInClause = "(" & sData(lItemIndex, lIdx) & ")"
                            Else
                                ' The first item assigns rather than appends, so anything
                                ' sInClause held on entry is discarded once the row has at least
                                ' one item.
                                sInClause = "(" & sData(lItemIndex, lIdx) & gsCOMMASPACE
                            End If
                        Case lUbound
                            ' The last item closes the parenthesis with no trailing comma.
                            sInClause = sInClause & sData(lItemIndex, lIdx) & ")"
                        Case Else
                            sInClause = sInClause & sData(lItemIndex, lIdx) & gsCOMMASPACE
                    End Select
                Next lIdx
            End If
        End With

		' True is returned even when the loop did not run, so a True result does not by itself
		' mean sInClause holds a list.
		createStringForInClauseFromArray = True

		Exit Function
' The return value is still False here, and because the first array access fails before any
' assignment, a bad lItemIndex leaves sInClause as it was.
ErrorHandler:
		lErrNo = Err.Number
		sErrDescr = Err.Description

	End Function
	'return the string after replacing single quotes.
    Public Function parseQuote(ByVal sitem As String, Optional ByRef iPosition As Integer = 1) As String
        ' Doubles every single quote in sitem so the text can sit between gsSQ quotes in SQL,
        ' searching from iPosition, which must be 1 or more because InStr rejects 0. For O'Brien,
        ' the quote is found at 2, the text becomes O''Brien, the search restarts at 4, finds
        ' nothing and returns O''Brien. The call recurses once per quote, and because iPosition is
        ' ByRef, the caller's variable ends at 0. The result gets no outer quotes of its own.
        iPosition = InStr(iPosition, sitem, "'")
        If iPosition = 0 Then parseQuote = sitem : Exit Function
        ' Mid(sitem, 1, iPosition) keeps everything up to and including the quote just found, and
        ' one more quote is added after it.
        sitem = Mid(sitem, 1, iPosition) & "'" & Mid(sitem, iPosition + 1)
        ' Moving two places passes both the original and the added quote, so the new quote is
        ' never found and doubled again; "''" therefore becomes "''''".
        iPosition = iPosition + 2
        ' The recursion stops when InStr returns 0, which also happens once the start position
        ' runs past the end of the string.
        parseQuote = parseQuote(sitem, iPosition)
    End Function
	''' <summary>
	''' Shows only the exception's stack trace, not its message, in a modal message box, so the
	''' calling code waits until the user dismisses it.
	''' </summary>
	Public Sub errHandle(ByVal ex As Exception)
		MsgBox(ex.StackTrace)
	End Sub

#End Region

#Region " Constants FILL Columns in Order. "
    'From T_AssessorBook Fill
    Public Enum giFILLASSESSORBOOK
        ''' <summary>
        ''' Enum members with no explicit value are numbered from 0 in the order written, so
        ''' giABASSESSORBOOKID is 0, giABASSESSMENTTYPE1 is 15 and giABPROPERTYTYPE is 113;
        ''' inserting, removing or moving a member renumbers every member after it and changes which
        ''' column position the names select.
        ''' </summary>
        giABASSESSORBOOKID
        giABRANDOMID
        giABMACHINEID
        giABPROPERTYNUMBER
        giABDEEDEDOWNER
        giABPARTYNAME
        giABOWNERADDRESSLINE1
        giABOWNERADDRESSLINE2
        giABMAPNUMBER
        giABLEGALDESCRIPTION
        giABTAXSETDESCR
        giABTOTALDEDUCTIONS
        giABLANDVALUE
        giABIMPROVEMENTVALUE
        giABNAV
        ''' <summary>
        ''' The assessment members alternate type and amount four times, so assessment type k sits
        ''' at 15 + 2(k - 1) and its amount one place later: type 4 is 21 and amount 4 is 22.
        ''' </summary>
        giABASSESSMENTTYPE1
        giABASSESSMENTAMT1
        giABASSESSMENTTYPE2
        giABASSESSMENTAMT2
        giABASSESSMENTTYPE3
        giABASSESSMENTAMT3
        giABASSESSMENTTYPE4
        giABASSESSMENTAMT4
        ''' <summary>
        ''' The deduction members repeat type, amount and override thirty times, so deduction type n
        ''' is 23 + 3(n - 1), its amount is one more and its override two more: type 1 is 23 and
        ''' type 30 is 110, with override 30 at 112.
        ''' </summary>
        giABDEDUCTIONTYPE1
        giABDEDUCTIONAMT1
        giABDEDUCTIONOVERRIDE1
        giABDEDUCTIONTYPE2
        giABDEDUCTIONAMT2
        giABDEDUCTIONOVERRIDE2
        giABDEDUCTIONTYPE3
        giABDEDUCTIONAMT3
        giABDEDUCTIONOVERRIDE3
        giABDEDUCTIONTYPE4
        giABDEDUCTIONAMT4
        giABDEDUCTIONOVERRIDE4
        giABDEDUCTIONTYPE5
        giABDEDUCTIONAMT5
        giABDEDUCTIONOVERRIDE5
        giABDEDUCTIONTYPE6
        giABDEDUCTIONAMT6
        giABDEDUCTIONOVERRIDE6
        giABDEDUCTIONTYPE7
        giABDEDUCTIONAMT7
        giABDEDUCTIONOVERRIDE7
        giABDEDUCTIONTYPE8
        giABDEDUCTIONAMT8
        giABDEDUCTIONOVERRIDE8
        giABDEDUCTIONTYPE9
        giABDEDUCTIONAMT9
        giABDEDUCTIONOVERRIDE9
        giABDEDUCTIONTYPE10
        giABDEDUCTIONAMT10
        giABDEDUCTIONOVERRIDE10
        giABDEDUCTIONTYPE11
        giABDEDUCTIONAMT11
        giABDEDUCTIONOVERRIDE11
        giABDEDUCTIONTYPE12
        giABDEDUCTIONAMT12
        giABDEDUCTIONOVERRIDE12
        giABDEDUCTIONTYPE13
        giABDEDUCTIONAMT13
        giABDEDUCTIONOVERRIDE13
        giABDEDUCTIONTYPE14
        giABDEDUCTIONAMT14
        giABDEDUCTIONOVERRIDE14
        giABDEDUCTIONTYPE15
        giABDEDUCTIONAMT15
        giABDEDUCTIONOVERRIDE15
        giABDEDUCTIONTYPE16
        giABDEDUCTIONAMT16
        giABDEDUCTIONOVERRIDE16
        giABDEDUCTIONTYPE17
        giABDEDUCTIONAMT17
        giABDEDUCTIONOVERRIDE17
        giABDEDUCTIONTYPE18
        giABDEDUCTIONAMT18
        giABDEDUCTIONOVERRIDE18
        giABDEDUCTIONTYPE19
        giABDEDUCTIONAMT19
        giABDEDUCTIONOVERRIDE19
        giABDEDUCTIONTYPE20
        giABDEDUCTIONAMT20
        giABDEDUCTIONOVERRIDE20
        giABDEDUCTIONTYPE21
        giABDEDUCTIONAMT21
        giABDEDUCTIONOVERRIDE21
        giABDEDUCTIONTYPE22
        giABDEDUCTIONAMT22
        giABDEDUCTIONOVERRIDE22
        giABDEDUCTIONTYPE23
        giABDEDUCTIONAMT23
        giABDEDUCTIONOVERRIDE23
        giABDEDUCTIONTYPE24
        giABDEDUCTIONAMT24
        giABDEDUCTIONOVERRIDE24
        giABDEDUCTIONTYPE25
        giABDEDUCTIONAMT25
        giABDEDUCTIONOVERRIDE25
        giABDEDUCTIONTYPE26
        giABDEDUCTIONAMT26
        giABDEDUCTIONOVERRIDE26
        giABDEDUCTIONTYPE27
        giABDEDUCTIONAMT27
        giABDEDUCTIONOVERRIDE27
        giABDEDUCTIONTYPE28
        giABDEDUCTIONAMT28
        giABDEDUCTIONOVERRIDE28
        giABDEDUCTIONTYPE29
        giABDEDUCTIONAMT29
        giABDEDUCTIONOVERRIDE29
        giABDEDUCTIONTYPE30
        giABDEDUCTIONAMT30
        giABDEDUCTIONOVERRIDE30
        ''' <summary>
        ''' giABPROPERTYTYPE follows the thirtieth override and so has the value 113.
        ''' </summary>
        giABPROPERTYTYPE
    End Enum


    'From T_Classification Fill
    Public Enum giFILLCLASSIFICATION
        ''' <summary>
        ''' The first eight members (id, begin and end tax year, begin and end effective date, user
        ''' id, effective status, change timestamp) keep this same order in
        ''' giFILLCLASSIFICATIONGROUP, giFILLDEDUCTIONDETAIL, giFILLMVPTSTABSTRACT,
        ''' giFILLREASONFORCHANGE, giFILLVALUE, giFILLVALUEDETAIL, giFILLVALUEMEDIATOR,
        ''' giFILLVALUEMEDIATORMAP and giFILLVALUETYPE, so the effective-status member is 6 in each;
        ''' giFILLSPABASISDETAIL and giFILLSPAUNITRATE do not follow it.
        ''' </summary>
        giCLASSMCLASSIFICATIONID
        giCLASSMBEGTAXYEAR
        giCLASSMENDTAXYEAR
        giCLASSMBEGEFFDATE
        giCLASSMENDEFFDATE
        giCLASSMUSERID
        giCLASSMEFFSTATUS
        giCLASSMCHANGETIMESTAMP
        giCLASSMCLASSIFICATION
        giCLASSMDESCR
        giCLASSMCLASSIFICATIONGROUPID
    End Enum

    'From T_ClassificationGroup Fill
    Public Enum giFILLCLASSIFICATIONGROUP
        ''' <summary>
        ''' Shares the eight-member leading order with giFILLCLASSIFICATION, so
        ''' giCLASSGROUPMEFFSTATUS and giCLASSMEFFSTATUS are both 6; after that the two enums
        ''' differ, and giCLASSGROUPMSUBTYPE is 11.
        ''' </summary>
        giCLASSGROUPMCLASSIFICATIONGROUPID
        giCLASSGROUPMBEGTAXYEAR
        giCLASSGROUPMENDTAXYEAR
        giCLASSGROUPMBEGEFFDATE
        giCLASSGROUPMENDEFFDATE
        giCLASSGROUPMUSERID
        giCLASSGROUPMEFFSTATUS
        giCLASSGROUPMCHANGETIMESTAMP
        giCLASSGROUPMCLASSIFICATIONGROUPCODE
        giCLASSGROUPMDESCR
        giCLASSGROUPMBEHAVIORALATTRIBUTE
        giCLASSGROUPMSUBTYPE
    End Enum

    'From T_DeductionDetail Fill
    Public Enum giFILLDEDUCTIONDETAIL
        ''' <summary>
        ''' Follows the same leading order, with the detail type at 8 and the owning deduction id at
        ''' 9.
        ''' </summary>
        giDEDDETMDEDUCTIONDETAILID
        giDEDDETMBEGTAXYEAR
        giDEDDETMENDTAXYEAR
        giDEDDETMBEGEFFDATE
        giDEDDETMENDEFFDATE
        giDEDDETMUSERID
        giDEDDETMEFFSTATUS
        giDEDDETMCHANGETIMESTAMP
        giDEDDETMDEDUCTIONDETAILTYPE
        giDEDDETMDEDUCTIONID
    End Enum



    'From T_MVPTSTAbstract Fill
    Public Enum giFILLMVPTSTABSTRACT
        ''' <summary>
        ''' The abstract members run from 0 to 21, with giBABSMAMOUNT at 20 just before the report
        ''' type at 21.
        ''' </summary>
        giBABSMMVPTSTABSTRACTID
        giBABSMBEGTAXYEAR
        giBABSMENDTAXYEAR
        giBABSMBEGEFFDATE
        giBABSMENDEFFDATE
        giBABSMUSERID
        giBABSMEFFSTATUS
        giBABSMCHANGETIMESTAMP
        giBABSMREPORTDESCR
        giBABSMSECTIONDESCR
        giBABSMSECTIONNUMBER
        giBABSMROWTYPE
        giBABSMSECTIONHEADING
        giBABSMTAXSETID
        giBABSMROWRATE
        giBABSMTAXSETCODE
        giBABSMTAXSETDESCR
        giBABSMTAXSETPRINTORDER
        giBABSMCOLUMNNUMBER
        giBABSMCOLUMNHEADING
        giBABSMAMOUNT
        giBABSMREPORTTYPE
    End Enum


    'From T_MVPTSTDiCrSettlement Fill
    Public Enum giFILLMVPTSTDICRSETTLEMENT
        ''' <summary>
        ''' Unlike most enums here, this one has no tax-year or effective-date members; its values
        ''' run from 0 to 65, with giMDCCHANGETIMESTAMP last at 65 and giMDCDIAPPORTIONID at 64.
        ''' </summary>
        giMDCDICREDITSETTLEID
        giMDCRANDOMID
        giMDCMACHINEID
        giMDCHALFABSSPTRCRAMT
        giMDCHALFABSHOMECRAMT
        giMDCHALFABSPPTRCRAMT
        giMDCHALFMOBILEPPTRAMT
        giMDCSPRBEFAPPADJSPTR
        giMDCSPRBEFAPPADJHOME
        giMDCSPRBEFAPPADJPPTR
        giMDCSPRCOLSPTRCRAMT
        giMDCSPRCOLHOMECRAMT
        giMDCSPRCOLPPTRCRAMT
        giMDCSPRBALDUESPTRCR
        giMDCSPRBALDUEHOMECR
        giMDCSPRBALDUEPPTRCR
        giMDCSPRSPTRCRTOST
        giMDCSPRHOMECRTOST
        giMDCSPRPPTRCRTOST
        giMDCABSSPTRCRAMT
        giMDCABSHOMECRAMT
        giMDCABSPPTRCRAMT
        giMDCADDSPTRCRAMT
        giMDCADDHOMECRAMT
        giMDCADDPPTRCRAMT
        giMDCADDMOBSPTRCRAMT
        giMDCADDMOBPPTRCRAMT
        giMDCADDDLSPTRCRAMT
        giMDCADDDLHOMECRAMT
        giMDCADDDLPPTRCRAMT
        giMDCTOTALSPTRCRAMT
        giMDCTOTALHOMECRAMT
        giMDCTOTALPPTRCRAMT
        giMDCCOFESPTRCRAMT
        giMDCCOFEHOMECRAMT
        giMDCCOFEPPTRCRAMT
        giMDCTOTBEFAPPADJSPTR
        giMDCTOTBEFAPPADJHOME
        giMDCTOTBEFAPPADJPPTR
        giMDCTOTALDEDSPTRC
        giMDCTOTALDEDHOMECR
        giMDCTOTALDEDPPTRC
        giMDCNETBALDUESPTRCR
        giMDCNETBALDUEHOMECR
        giMDCNETBALDUEPPTRCR
        giMDCPRIORDISTRSPTRCR
        giMDCPRIORDISTRHOMECR
        giMDCPRIORDISTRPPTRCR
        giMDCDECBALDUESPTRCR
        giMDCDECBALDUEHOMECR
        giMDCDECBALDUEPPTRCR
        giMDCREFUNDEDHOMECRAMT
        giMDCTOTALDUESPTRCR
        giMDCTOTALDUEHOMECR
        giMDCTOTALDUEPPTRCR
        giMDCFALLCOLSPTRCRAMT
        giMDCFALLCOLHOMECRAMT
        giMDCFALLCOLPPTRCRAMT
        giMDCFALLBALDUESPTRCR
        giMDCFALLBALDUEHOMECR
        giMDCFALLBALDUEPPTRCR
        giMDCFALLSPTRCRTOST
        giMDCFALLHOMECRTOST
        giMDCFALLPPTRCRTOST
        giMDCDIAPPORTIONID
        ''' <summary>
        ''' The change timestamp comes last here rather than eighth, so code that assumes the common
        ''' leading order would read the wrong position for this enum.
        ''' </summary>
        giMDCCHANGETIMESTAMP
    End Enum


    'From T_MVPTSTDuplicate Fill
    Public Enum giFILLMVPTSTDUPLICATE
        ''' <summary>
        ''' The values run from 0 to 133, ending at giMTDPYRINTEREST. Many members share a stem with
        ''' giFILLMVPTSTFINALDUPLICATE, but the two sets of values do not line up throughout, so a
        ''' member from one enum must not be used to index rows laid out by the other.
        ''' </summary>
        giMTDMVPTSTDUPLICATEID
        giMTDBEGTAXYEAR
        giMTDENDTAXYEAR
        giMTDBEGEFFDATE
        giMTDENDEFFDATE
        giMTDPROPERTYTYPEDESCR
        giMTDPROPERTYTYPEPRINTORDER
        giMTDPROPERTYSUBTYPEDESC
        giMTDPROPERTYSUBTYPEPRINTORDER
        giMTDCOMBINEDBILLIND
        giMTDSPATYPEIND
        ''' <summary>
        ''' giMTDTAXSETDESCR is 11, whereas giMTFDTAXSETDESCR is 12, because this enum has the
        ''' combined-bill and SPA-type indicators where the final-duplicate enum has three row-type
        ''' and number members.
        ''' </summary>
        giMTDTAXSETDESCR
        giMTDACRES
        giMTDBENEFITEDACRES
        giMTDPROPERTYNUMBER
        giMTDMAPNUMBER
        giMTDBILLNUMBER
        giMTDTAXYEAR
        giMTDTAXRATE
        giMTDHOMESTEADCREDITRATE
        giMTDREPLACEMENTCREDITRATE
        giMTDLEGALDESCRIPTION
        giMTDDEEDEDOWNERNAME
        giMTDTAXPAYERNAME
        giMTDTAXPAYERSTREETNAME
        giMTDTAXPAYERSTREETNUMBER
        giMTDTAXPAYERSTREETDIRECTION
        giMTDTAXPAYERSTREETSUFFIX
        giMTDTAXPAYERCITY
        giMTDTAXPAYERSTATE
        giMTDTAXPAYERZIPCODE
        giMTDTAXPAYERCOUNTRY
        giMTDTAXPAYERATTENTIONLINE
        giMTDCOUNTYNAME
        giMTDAPPROVALYEAR
        giMTDRESDEDUCTVALUE
        giMTDNETRESVALUE
        giMTDRESLANDVALUE
        giMTDRESIMPROVEMENTVALUE
        giMTDGROSSRESAMOUNT1
        giMTDRESREPLACEMENTCREDITAMOUNT1
        giMTDRESHOMESTEADCREDITAMOUNT1
        giMTDRESNETTAXAMOUNT1
        giMTDNONRESDEDUCTVALUE
        giMTDNETNONRESVALUE
        giMTDNONRESLANDVALUE
        giMTDNONRESIMPROVEMENTVALUE
        giMTDGROSSNONRESAMOUNT1
        giMTDNONRESREPLACEMENTCREDITAMOUNT1
        giMTDNONRESNETTAXAMOUNT1
        giMTDPROCESSCHARGEAMOUNT1
        giMTDNETTAXAMOUNT1
        giMTDLASTYEARBILLNUMBER
        giMTDLATEASSESSMENTPENALTY1
        giMTDLATEASSESSMENTINTEREST1
        giMTDDELINQUENTTAXAMOUNT
        giMTDDELINQUENTPENALTYAMOUNT
        giMTDTOTALDELQTAXPENALTYAMOUNT
        giMTDTOTALPREPAYMENTAMOUNT1
        giMTDTOTALAMOUNTDUE1
        giMTDPENALTYPERCENT
        giMTDDEDUCTTYPECODE1
        giMTDDEDUCTTYPECODE2
        giMTDDEDUCTTYPECODE3
        giMTDDEDUCTTYPECODE4
        giMTDDEDUCTTYPECODE5
        giMTDDEDUCTTYPECODE6
        giMTDDEDUCTTYPECODE7
        giMTDDEDUCTTYPECODE8
        giMTDDEDUCTVALUE1
        giMTDDEDUCTVALUE2
        giMTDDEDUCTVALUE3
        giMTDDEDUCTVALUE4
        giMTDDEDUCTVALUE5
        giMTDDEDUCTVALUE6
        giMTDDEDUCTVALUE7
        giMTDDEDUCTVALUE8
        giMTDTAXBILLINGTYPE
        giMTDUSERID
        giMTDEFFSTATUS
        giMTDCHANGETIMESTAMP
        giMTDLASTDELINQUENTTAXAMOUNT
        giMTDPREVDELINQUENTTAXAMOUNT
        giMTDLASTDELINQUENTPENALTYAMOUNT
        giMTDPREVDELINQUENTPENALTYAMOUNT
        giMTDPROCESSCHARGEAMOUNT2
        giMTDNETTAXAMOUNT2
        giMTDGROSSRESAMOUNT2
        giMTDRESREPLACEMENTCREDITAMOUNT2
        giMTDRESHOMESTEADCREDITAMOUNT2
        giMTDRESNETTAXAMOUNT2
        giMTDGROSSNONRESAMOUNT2
        giMTDNONRESREPLACEMENTCREDITAMOUNT2
        giMTDNONRESNETTAXAMOUNT2
        giMTDLATEASSESSMENTPENALTY2
        giMTDLATEASSESSMENTINTEREST2
        giMTDTAXSETID
        giMTDTOTALAMOUNTDUE2
        giMTDPROPERTYTYPE
        giMTDPROPERTYSUBTYPE
        giMTDPARTYTYPE
        giMTDCOUNTYNUMBER
        giMTDTAXDETAILID
        giMTDTAXSALEFEE
        giMTDPRYRTAXSALEFEE
        giMTDDEMANDFEE
        giMTDINTAFTERDUEDATE
        giMTDSPAVALUEDESCR
        giMTDCYTAXAMT1
        giMTDCYTAXAMT2
        giMTDCYPENAMT1
        giMTDCYPENAMT2
        giMTDSPAFIXEDFEEAMT
        giMTDLYSPAFIXEDFEEAMT
        giMTDPYSPAFIXEDFEEAMT
        ''' <summary>
        ''' giMTDPROPERTYID, 115, has no counterpart in the final-duplicate enum, which brings the
        ''' two enums back into step: giMTDSPAVALUE and giMTFDSPAVALUE are both 116, and
        ''' giMTDLENDERID and giMTFDLENDERID are both 121.
        ''' </summary>
        giMTDPROPERTYID
        giMTDSPAVALUE
        giMTDSPAVALUETYPE
        giMTDPPTRCREDITAMT1
        giMTDPPTRCREDITAMT2
        giMTDPPTRCREDITVALUE
        giMTDLENDERID
        giMTDINITIALAMOUNT1 'initial billed amount
        giMTDINITIALAMOUNT2 'initial billed amount
        giMTDDELQINSTALLMENT1 ' flag for delq install plan where fall install . amount includes prepayment amout and past due
        giMTDDELQINSTALLMENT2 'fall delq installment filler
        giMTDINITIALINTEREST 'Pending Interest
        giMTDINITIALPENALTY 'Pending Interest
        giMTDFUTUREBALOFPRIN 'For future reference
        giMTDINSTALLINTEREST1  'interest calculated for only last year installments may be needed
        giMTDINSTALLINTEREST2   'interest calculated for only last year installments may be needed
        giMTDLYRINTEREST1
        giMTDLYRINTEREST2
        giMTDPYRINTEREST    'Pending Interest
    End Enum


    'From T_MVPTSTFinalDuplicate Fill
    Public Enum giFILLMVPTSTFINALDUPLICATE
        giMTFDMVPTSTFINALDUPID
        giMTFDBEGTAXYEAR
        giMTFDENDTAXYEAR
        giMTFDBEGEFFDATE
        giMTFDENDEFFDATE
        giMTFDPROPERTYTYPEDESCR
        giMTFDPROPERTYTYPEPRINTORDER
        giMTFDPROPERTYSUBTYPEDESC
        giMTFDPROPERTYSUBTYPEPRINTORDER
        giMTFDROWTYPE
        giMTFDROWTYPEORDER
        giMTFDAANUMBER
        ''' <summary>
        ''' From here through giMTFDPYSPAFIXEDFEEAMT (115), each member is one higher than its
        ''' same-stem member in giFILLMVPTSTDUPLICATE; the judgment members after giMTFDLENDERID run
        ''' up to giMTFDCERTIFIEDDATE at 126.
        ''' </summary>
        giMTFDTAXSETDESCR
        giMTFDACRES
        giMTFDBENEFITEDACRES
        giMTFDPROPERTYNUMBER
        giMTFDMAPNUMBER
        giMTFDBILLNUMBER
        giMTFDTAXYEAR
        giMTFDTAXRATE
        giMTFDHOMESTEADCREDITRATE
        giMTFDREPLACEMENTCREDITRATE
        giMTFDLEGALDESCRIPTION
        giMTFDDEEDEDOWNERNAME
        giMTFDTAXPAYERNAME
        giMTFDTAXPAYERSTREETNAME
        giMTFDTAXPAYERSTREETNUMBER
        giMTFDTAXPAYERSTREETDIRECTION
        giMTFDTAXPAYERSTREETSUFFIX
        giMTFDTAXPAYERCITY
        giMTFDTAXPAYERSTATE
        giMTFDTAXPAYERZIPCODE
        giMTFDTAXPAYERCOUNTRY
        giMTFDTAXPAYERATTENTIONLINE
        giMTFDCOUNTYNAME
        giMTFDAPPROVALYEAR
        giMTFDRESDEDUCTVALUE
        giMTFDNETRESVALUE
        giMTFDRESLANDVALUE
        giMTFDRESIMPROVEMENTVALUE
        giMTFDGROSSRESAMOUNT1
        giMTFDRESREPLACEMENTCREDITAMOUNT1
        giMTFDRESHOMESTEADCREDITAMOUNT1
        giMTFDRESNETTAXAMOUNT1
        giMTFDNONRESDEDUCTVALUE
        giMTFDNETNONRESVALUE
        giMTFDNONRESLANDVALUE
        giMTFDNONRESIMPROVEMENTVALUE
        giMTFDGROSSNONRESAMOUNT1
        giMTFDNONRESREPLACEMENTCREDITAMOUNT1
        giMTFDNONRESNETTAXAMOUNT1
        giMTFDPROCESSCHARGEAMOUNT1
        giMTFDNETTAXAMOUNT1
        giMTFDLASTYEARBILLNUMBER
        giMTFDLATEASSESSMENTPENALTY1
        giMTFDLATEASSESSMENTINTEREST1
        giMTFDDELINQUENTTAXAMOUNT
        giMTFDDELINQUENTPENALTYAMOUNT
        giMTFDTOTALDELQTAXPENALTYAMOUNT
        giMTFDTOTALPREPAYMENTAMOUNT1
        giMTFDTOTALAMOUNTDUE1
        giMTFDPENALTYPERCENT
        giMTFDDEDUCTTYPECODE1
        giMTFDDEDUCTTYPECODE2
        giMTFDDEDUCTTYPECODE3
        giMTFDDEDUCTTYPECODE4
        giMTFDDEDUCTTYPECODE5
        giMTFDDEDUCTTYPECODE6
        giMTFDDEDUCTTYPECODE7
        giMTFDDEDUCTTYPECODE8
        giMTFDDEDUCTVALUE1
        giMTFDDEDUCTVALUE2
        giMTFDDEDUCTVALUE3
        giMTFDDEDUCTVALUE4
        giMTFDDEDUCTVALUE5
        giMTFDDEDUCTVALUE6
        giMTFDDEDUCTVALUE7
        giMTFDDEDUCTVALUE8
        giMTFDTAXBILLINGTYPE
        giMTFDUSERID
        giMTFDEFFSTATUS
        giMTFDCHANGETIMESTAMP
        giMTFDLASTDELINQUENTTAXAMOUNT
        giMTFDPREVDELINQUENTTAXAMOUNT
        giMTFDLASTDELINQUENTPENALTYAMOUNT
        giMTFDPREVDELINQUENTPENALTYAMOUNT
        giMTFDPROCESSCHARGEAMOUNT2
        giMTFDNETTAXAMOUNT2
        giMTFDGROSSRESAMOUNT2
        giMTFDRESREPLACEMENTCREDITAMOUNT2
        giMTFDRESHOMESTEADCREDITAMOUNT2
        giMTFDRESNETTAXAMOUNT2
        giMTFDGROSSNONRESAMOUNT2
        giMTFDNONRESREPLACEMENTCREDITAMOUNT2
        giMTFDNONRESNETTAXAMOUNT2
        giMTFDLATEASSESSMENTPENALTY2
        giMTFDLATEASSESSMENTINTEREST2
        giMTFDTAXSETID
        giMTFDTOTALAMOUNTDUE2
        giMTFDPROPERTYTYPE
        giMTFDPROPERTYSUBTYPE
        giMTFDPARTYTYPE
        giMTFDCOUNTYNUMBER
        giMTFDTAXDETAILID
        giMTFDTAXSALEFEE
        giMTFDPRYRTAXSALEFEE
        giMTFDDEMANDFEE
        giMTFDINTAFTERDUEDATE
        giMTFDSPAVALUEDESCR
        giMTFDCYTAXAMT1
        giMTFDCYTAXAMT2
        giMTFDCYPENAMT1
        giMTFDCYPENAMT2
        giMTFDSPAFIXEDFEEAMT
        giMTFDLYSPAFIXEDFEEAMT
        giMTFDPYSPAFIXEDFEEAMT
        giMTFDSPAVALUE
        giMTFDSPAVALUETYPE
        giMTFDPPTRCREDITAMT1
        giMTFDPPTRCREDITAMT2
        giMTFDPPTRCREDITVALUE
        giMTFDLENDERID
        giMTFDJUDGMENTBILLNO
        giMTFDRECORDNUMBER
        giMTFDRECORDEDBOOK
        giMTFDRECORDEDPAGE
        giMTFDCERTIFIEDDATE
    End Enum

    'From T_MVPTSTTaxBill Fill
    Public Enum giFILLMVPTSTTAXBILL
        ''' <summary>
        ''' The tax-bill members run from 0 to 276, grouped as the existing Data set markers show;
        ''' because the values are implicit, every grouping boundary moves if a member is added
        ''' earlier in the list.
        ''' </summary>
        giMTBMVPTSTTAXBILLID
        giMTBBEGTAXYEAR
        giMTBENDTAXYEAR
        giMTBBEGEFFDATE
        giMTBENDEFFDATE
        giMTBPROPERTYTYPEDESCR
        giMTBPROPERTYTYPEPRINTORDER
        giMTBPROPERTYSUBTYPEDESC
        giMTBPROPERTYSUBTYPEPRINTORDER
        giMTBTAXSETDESCR
        giMTBACRES
        giMTBBENEFITEDACRES
        giMTBPROPERTYNUMBER
        giMTBMAPNUMBER
        giMTBBILLNUMBER
        giMTBTAXYEAR
        giMTBRETURNNAME
        giMTBRETURNSTREETNAME
        giMTBRETURNSTREETNUMBER
        giMTBRETURNSTREETDIRECTION
        giMTBRETURNSTREETSUFFIX
        giMTBRETURNCITY
        giMTBRETURNSTATE
        giMTBRETURNZIPCODE
        giMTBRETURNCOUNTRY
        giMTBRETURNATTENTIONLINE
        giMTBTAXRATE
        giMTBHOMESTEADCREDITRATE
        giMTBREPLACEMENTCREDITRATE
        giMTBLEGALDESCRIPTION
        ''' <summary>
        ''' The unit members alternate code and first amount ten times, so unit code k is 30 + 2(k -
        ''' 1) with its first amount one later: unit code 10 is 48 and giMTBUNITCODETOTALDESCR is
        ''' 50.
        ''' </summary>
        giMTBUNITCODE1
        giMTBUNIT1AMOUNT1
        giMTBUNITCODE2
        giMTBUNIT1AMOUNT2
        giMTBUNITCODE3
        giMTBUNIT1AMOUNT3
        giMTBUNITCODE4
        giMTBUNIT1AMOUNT4
        giMTBUNITCODE5
        giMTBUNIT1AMOUNT5
        giMTBUNITCODE6
        giMTBUNIT1AMOUNT6
        giMTBUNITCODE7
        giMTBUNIT1AMOUNT7
        giMTBUNITCODE8
        giMTBUNIT1AMOUNT8
        giMTBUNITCODE9
        giMTBUNIT1AMOUNT9
        giMTBUNITCODE10
        giMTBUNIT1AMOUNT10
        giMTBUNITCODETOTALDESCR
        giMTBUNIT1AMOUNTTOTAL
        giMTBDEEDEDOWNERNAME
        giMTBTAXPAYERNAME
        giMTBTAXPAYERSTREETNAME
        giMTBTAXPAYERSTREETNUMBER
        giMTBTAXPAYERSTREETDIRECTION
        giMTBTAXPAYERSTREETSUFFIX
        giMTBTAXPAYERCITY
        giMTBTAXPAYERSTATE
        giMTBTAXPAYERZIPCODE
        giMTBTAXPAYERCOUNTRY
        giMTBTAXPAYERATTENTIONLINE
        giMTBTAXSALEWARNINGMSG
        giMTBCOUNTYNAME
        giMTBAPPROVALYEAR
        giMTBRESDEDUCTVALUE
        giMTBNETRESVALUE
        giMTBRESLANDVALUE
        giMTBRESIMPROVEMENTVALUE
        giMTBGROSSRESAMOUNT1
        giMTBRESREPLACEMENTCREDITAMOUNT1
        giMTBRESHOMESTEADCREDITAMOUNT1
        giMTBRESNETTAXAMOUNT1
        giMTBNONRESDEDUCTVALUE
        giMTBNETNONRESVALUE
        giMTBNONRESLANDVALUE
        giMTBNONRESIMPROVEMENTVALUE
        giMTBGROSSNONRESAMOUNT1
        giMTBNONRESREPLACEMENTCREDITAMOUNT1
        giMTBNONRESNETTAXAMOUNT1
        giMTBPROCESSCHARGEAMOUNT1
        giMTBNETTAXAMOUNT1
        giMTBLASTYEARBILLNUMBER
        giMTBLATEASSESSMENTPENALTY1
        giMTBLATEASSESSMENTINTEREST1
        giMTBDELINQUENTTAXAMOUNT
        giMTBDELINQUENTPENALTYAMOUNT
        giMTBTOTALDELQTAXPENALTYAMOUNT
        giMTBTOTALPREPAYMENTAMOUNT1
        giMTBPREPAYMENTMSG
        giMTBTOTALAMOUNTDUE1
        giMTBPENALTYPERCENT
        giMTBSPRINGINSTALLMENTDUEDATE
        giMTBFALLINSTALLMENTDUEDATE
        giMTBDEDUCTTYPECODE1
        giMTBDEDUCTTYPECODE2
        giMTBDEDUCTTYPECODE3
        giMTBDEDUCTTYPECODE4
        giMTBDEDUCTTYPECODE5
        giMTBDEDUCTTYPECODE6
        giMTBDEDUCTTYPECODE7
        giMTBDEDUCTTYPECODE8
        giMTBDEDUCTVALUE1
        giMTBDEDUCTVALUE2
        giMTBDEDUCTVALUE3
        giMTBDEDUCTVALUE4
        giMTBDEDUCTVALUE5
        giMTBDEDUCTVALUE6
        giMTBDEDUCTVALUE7
        giMTBDEDUCTVALUE8
        giMTBBARCODENUMBER1
        giMTBALLDUEFIRSTINSTALLMSG
        giMTBTAXBILLINGTYPE
        giMTBBILLADJUSTMENTMSG
        giMTBOPTIONALCOUNTYMSG
        giMTBUSERID
        giMTBEFFSTATUS
        giMTBCHANGETIMESTAMP
        giMTBLASTDELINQUENTTAXAMOUNT
        giMTBPREVDELINQUENTTAXAMOUNT
        giMTBLASTDELINQUENTPENALTYAMOUNT
        giMTBPREVDELINQUENTPENALTYAMOUNT
        giMTBPROCESSCHARGEAMOUNT2
        giMTBNETTAXAMOUNT2
        ''' <summary>
        ''' The second-period unit amounts are kept in a separate run, so unit k's second amount is
        ''' 124 + k (125 to 134) and sits far from its first amount.
        ''' </summary>
        giMTBUNIT2AMOUNT1
        giMTBUNIT2AMOUNT2
        giMTBUNIT2AMOUNT3
        giMTBUNIT2AMOUNT4
        giMTBUNIT2AMOUNT5
        giMTBUNIT2AMOUNT6
        giMTBUNIT2AMOUNT7
        giMTBUNIT2AMOUNT8
        giMTBUNIT2AMOUNT9
        giMTBUNIT2AMOUNT10
        giMTBUNIT2AMOUNTTOTAL
        giMTBGROSSRESAMOUNT2
        giMTBRESREPLACEMENTCREDITAMOUNT2
        giMTBRESHOMESTEADCREDITAMOUNT2
        giMTBRESNETTAXAMOUNT2
        giMTBGROSSNONRESAMOUNT2
        giMTBNONRESREPLACEMENTCREDITAMOUNT2
        giMTBNONRESNETTAXAMOUNT2
        giMTBLATEASSESSMENTPENALTY2
        giMTBLATEASSESSMENTINTEREST2
        giMTBTAXSETID
        giMTBTOTALPREPAYMENTAMOUNT2
        giMTBTOTALAMOUNTDUE2
        giMTBBARCODENUMBER2
        giMTBCOMBINEDBILLIND
        giMTBSPATYPEIND
        giMTBPROPERTYTYPE
        giMTBPROPERTYSUBTYPE
        giMTBPROPERTYID
        giMTBPARTYTYPE
        giMTBTAXDETAILID
        giMTBPENAMT1
        giMTBFYPENAMT1
        giMTBTAXSALEFEE
        giMTBPRYRTAXSALEFEE
        giMTBDEMANDFEE
        giMTBCYTAXAMT1
        giMTBCYTAXAMT2
        giMTBCYPENAMT1
        giMTBCYPENAMT2
        giMTBINTAFTERDUEDATE
        giMTBSPAFIXEDFEEAMT
        giMTBLYSPAFIXEDFEEAMT
        giMTBPYSPAFIXEDFEEAMT
        giMTBSPADETAILTYPEDESCR
        giMTBLENDERPROCESSTYPE
        giMTBZERODUE
        giMTBPPTRCREDITAMT1
        giMTBPPTRCREDITAMT2
        giMTBPPTRCREDITVALUE
        giMTBPPTRCREDITTEXT
        giMTBPARTYID
        ''' <summary>
        ''' The unit descriptions form a third run, so unit k's description is 176 + k, from 177 to
        ''' 186.
        ''' </summary>
        giMTBUNITDESCR1
        giMTBUNITDESCR2
        giMTBUNITDESCR3
        giMTBUNITDESCR4
        giMTBUNITDESCR5
        giMTBUNITDESCR6
        giMTBUNITDESCR7
        giMTBUNITDESCR8
        giMTBUNITDESCR9
        giMTBUNITDESCR10
        giMTBPAYMENTAMOUNT1 'holds payments AFTER the START of the YEAR(THIS YEAR'S INSTALLMENT IS DUE).
        giMTBDLPAYMENTAMOUNT
        giMTBTAXSETCODE
        giMTBPAYMENTAMOUNT2
        giMTBLOCSTRDIR
        giMTBLOCSTRNO
        giMTBLOCSTRNAME
        giMTBLOCSTRSUFFIX
        giMTBLOCCITY
        giMTBLOCSTATE
        giMTBLOCZIPCODE
        giMTBRECHGVENDORFEE
        giMTBRECHGCOSTS
        giMTBRECHGPENALTY
        giMTBRECHGTAX
        giMTBRECHGINTEREST
        '----------------------------Data set-16-------------------------------------
        giMTBOTHTAXFEEPENAMT
        ''' <summary>
        ''' The Data set-16 marker does not change numbering: giMTBOTHTAXFEEPENAMT continues at 203
        ''' after giMTBRECHGINTEREST at 202, so this member is 204.
        ''' </summary>
        giMTBOTHTAXFEEPENAMTPD
        ''' <summary>
        ''' Each SPA block has eight members in the order description, two net taxes, delinquent tax
        ''' and penalty, two prepayments and two totals, so SPA n's description is 206 + 8(n - 1):
        ''' SPA 6 starts at 246 and its second total is 253.
        ''' </summary>
        giMTBSPA1DESCR
        giMTBSPA1NETTAX1
        giMTBSPA1NETTAX2
        giMTBSPA1DELQTAXPEN
        giMTBSPA1PREPAY1
        giMTBSPA1PREPAY2
        giMTBSPA1TOTAL1
        giMTBSPA1TOTAL2
        giMTBSPA2DESCR
        giMTBSPA2NETTAX1
        giMTBSPA2NETTAX2
        giMTBSPA2DELQTAXPEN
        giMTBSPA2PREPAY1
        giMTBSPA2PREPAY2
        giMTBSPA2TOTAL1
        giMTBSPA2TOTAL2
        giMTBSPA3DESCR
        giMTBSPA3NETTAX1
        giMTBSPA3NETTAX2
        giMTBSPA3DELQTAXPEN
        giMTBSPA3PREPAY1
        giMTBSPA3PREPAY2
        giMTBSPA3TOTAL1
        giMTBSPA3TOTAL2
        giMTBSPA4DESCR
        giMTBSPA4NETTAX1
        giMTBSPA4NETTAX2
        giMTBSPA4DELQTAXPEN
        giMTBSPA4PREPAY1
        giMTBSPA4PREPAY2
        giMTBSPA4TOTAL1
        giMTBSPA4TOTAL2
        giMTBSPA5DESCR
        giMTBSPA5NETTAX1
        giMTBSPA5NETTAX2
        giMTBSPA5DELQTAXPEN
        giMTBSPA5PREPAY1
        giMTBSPA5PREPAY2
        giMTBSPA5TOTAL1
        giMTBSPA5TOTAL2
        giMTBSPA6DESCR
        giMTBSPA6NETTAX1
        giMTBSPA6NETTAX2
        giMTBSPA6DELQTAXPEN
        giMTBSPA6PREPAY1
        giMTBSPA6PREPAY2
        giMTBSPA6TOTAL1
        giMTBSPA6TOTAL2
        giMTBPROPTOTALDUE1
        giMTBPROPTOTALDUE2
        giMTBDELQTAXPENALTY2
        giMTBINITIALAMOUNT1 'initial billed amount
        giMTBINITIALAMOUNT2 'initial billed amount
        giMTBDELQINSTALLMENT1 ' flag for delq install plan where fall install . amount includes prepayment amout and past due
        giMTBDELQINSTALLMENT2 'fall delq installment filler
        giMTBINITIALINTEREST 'Pending Interest
        giMTBINITIALPENALTY 'Pending Interest
        '----------------------------Data set-17-------------------------------------
        giMTBFUTUREBALOFPRIN 'For future reference
        ''' <summary>
        ''' After the Data set-17 marker the count continues unbroken: giMTBFUTUREBALOFPRIN is 262
        ''' and this member is 263.
        ''' </summary>
        giMTBINSTALLINTEREST1  'interest calculated for only last year installments may be needed
        giMTBINSTALLINTEREST2   'interest calculated for only last year installments may be needed
        giMTBLYRINTEREST1
        giMTBLYRINTEREST2
        giMTBPYRINTEREST 'Pending Interest
        giMTBNUMINITINSTALL
        giMTBFBOPPAID
        giMTBTOTALAMOUNTPAID
        ''' <summary>
        ''' The second delinquent amounts for the SPA blocks are appended at the end rather than
        ''' inside each block, so SPA n's second value is 270 + n while its first is 209 + 8(n - 1):
        ''' SPA 1 uses 209 and 271.
        ''' </summary>
        giMTBSPA1DELQTAXPEN2
        giMTBSPA2DELQTAXPEN2
        giMTBSPA3DELQTAXPEN2
        giMTBSPA4DELQTAXPEN2
        giMTBSPA5DELQTAXPEN2
        giMTBSPA6DELQTAXPEN2
    End Enum



    'From T_ReasonForChange Fill
    Public Enum giFILLREASONFORCHANGE
        ''' <summary>
        ''' Follows the common leading order, with the code at 8, the description at 9 and the
        ''' availability indicator last at 11.
        ''' </summary>
        giREASONFCMREASONFORCHANGEID
        giREASONFCMBEGTAXYEAR
        giREASONFCMENDTAXYEAR
        giREASONFCMBEGEFFDATE
        giREASONFCMENDEFFDATE
        giREASONFCMUSERID
        giREASONFCMEFFSTATUS
        giREASONFCMCHANGETIMESTAMP
        giREASONFCMREASONFORCHANGECODE
        giREASONFCMDESCR
        giREASONFCMBEHAVIORALATTRIBUTE
        giREASONFCAVAILABILITYINDICATOR
    End Enum

    ''' <summary>
    ''' The basis type sits at 5, ahead of the user id, so giSPABDUSERID is 6 and giSPABDEFFSTATUS
    ''' is 7, one more than in the enums with the common leading order.
    ''' </summary>
    Public Enum giFILLSPABASISDETAIL
        giSPABDSPABASISDETAILID
        giSPABDBEGTAXYEAR
        giSPABDENDTAXYEAR
        giSPABDBEGEFFDATE
        giSPABDENDEFFDATE
        giSPABDBASISTYPE
        giSPABDUSERID
        giSPABDEFFSTATUS
        giSPABDCHANGETIMESTAMP
        giSPABDSPAID
    End Enum

    ''' <summary>
    ''' The tax year and three rates are placed before the user id, so giSPAURUSERID is 9 and
    ''' giSPAURSPAID is the last member at 12.
    ''' </summary>
    Public Enum giFILLSPAUNITRATE
        giSPAURSPAUNITRATEID
        giSPAURBEGTAXYEAR
        giSPAURENDTAXYEAR
        giSPAURBEGEFFDATE
        giSPAURENDEFFDATE
        giSPAURTAXYEAR
        giSPAURMILLAGERATE
        giSPAURPRINCIPALRATE
        giSPAURINTERESTRATE
        giSPAURUSERID
        giSPAUREFFSTATUS
        giSPAURCHANGETIMESTAMP
        giSPAURSPAID
    End Enum

    'From T_Value Fill
    Public Enum giFILLVALUE
        ''' <summary>
        ''' Follows the common leading order; the value members run from 0 to 17, with giVALMDATE
        ''' last at 17.
        ''' </summary>
        giVALMVALUEID
        giVALMBEGTAXYEAR
        giVALMENDTAXYEAR
        giVALMBEGEFFDATE
        giVALMENDEFFDATE
        giVALMUSERID
        giVALMEFFSTATUS
        giVALMCHANGETIMESTAMP
        giVALMCLASSIFICATIONID
        giVALMVALUETYPEID
        giVALMNOTE
        giVALMTAXSETID
        giVALMREASONFORCHANGEID
        giVALMPROPERTYID
        giVALMPARENTVALUEID
        giVALMPARENTVALUEBEGTAXYEAR
        giVALMVALUEDBY
        giVALMDATE
    End Enum

    ''' <summary>
    ''' Follows the common leading order, with the physical, usage and classification type ids at 8,
    ''' 9 and 10 and the amount at 11.
    ''' </summary>
    Public Enum giFILLVALUEDETAIL
        giVALDETMVALUEDETAILID
        giVALDETMBEGTAXYEAR
        giVALDETMENDTAXYEAR
        giVALDETMBEGEFFDATE
        giVALDETMENDEFFDATE
        giVALDETMUSERID
        giVALDETMEFFSTATUS
        giVALDETMCHANGETIMESTAMP
        giVALDETMPHYSICALTYPEID
        giVALDETMUSAGETYPEID
        giVALDETMCLASSIFICATIONID
        giVALDETMAMOUNT
        giVALDETMREASONFORCHANGEID
    End Enum


    'From T_ValueMediator Fill
    Public Enum giFILLVALUEMEDIATOR
        ''' <summary>
        ''' After the leading eight, the remaining members come in id and begin-tax-year pairs for
        ''' the value detail, the assessment and the deduction, at 8 to 13.
        ''' </summary>
        giVALMEDMVALUEMEDIATORID
        giVALMEDMBEGTAXYEAR
        giVALMEDMENDTAXYEAR
        giVALMEDMBEGEFFDATE
        giVALMEDMENDEFFDATE
        giVALMEDMUSERID
        giVALMEDMEFFSTATUS
        giVALMEDMCHANGETIMESTAMP
        giVALMEDMVALUEDETAILID
        giVALMEDMVALUEDETAILBEGTAXYEAR
        giVALMEDMASSESSMENTID
        giVALMEDMASSESSMENTBEGTAXYEAR
        giVALMEDMDEDUCTIONID
        giVALMEDMDEDUCTIONBEGTAXYEAR
    End Enum
    'From T_ValueMediatorMap Fill
    Public Enum giFILLVALUEMEDIATORMAP
        ''' <summary>
        ''' Visual Basic names are not case-sensitive, so the mixed-case first member is referred to
        ''' in any case; the members run from 0 to 16.
        ''' </summary>
        giVALmedmapMVALUEmediatormapID
        giVALMEDMAPMBEGTAXYEAR
        giVALMEDMAPMENDTAXYEAR
        giVALMEDMAPMBEGEFFDATE
        giVALMEDMAPMENDEFFDATE
        giVALMEDMAPMUSERID
        giVALMEDMAPMEFFSTATUS
        giVALMEDMAPMCHANGETIMESTAMP
        giVALMEDMAPMMEDIATIONMETHOD
        giVALMEDMAPMPERCENTAGEFACTOR
        giVALMEDMAPMROUNDINGFACTOR
        giVALMEDMAPMUSAGETYPEID
        giVALMEDMAPMPHYSICALTYPEID
        giVALMEDMAPMCLASSIFICATIONID
        giVALMEDMAPMDEDUCTIONTYPEID
        giVALMEDMAPMASSESSMENTTYPE
        giVALMEDMAPMASSESSMENTSUBTYPE
    End Enum

    'From T_ValueType Fill
    Public Enum giFILLVALUETYPE
        ''' <summary>
        ''' Follows the common leading order, with the three creation flags at 11, 12 and 13.
        ''' </summary>
        giVALTYPEMVALUETYPEID
        giVALTYPEMBEGTAXYEAR
        giVALTYPEMENDTAXYEAR
        giVALTYPEMBEGEFFDATE
        giVALTYPEMENDEFFDATE
        giVALTYPEMUSERID
        giVALTYPEMEFFSTATUS
        giVALTYPEMCHANGETIMESTAMP
        giVALTYPEMVALUETYPECODE
        giVALTYPEMDESCR
        giVALTYPEMPROMOTEVALUETYPEID
        giVALTYPEMCREATESVALUEEVENT
        giVALTYPEMCREATESVALUEHISTORY
        giVALTYPEMCREATESASMTDED
    End Enum

    ''' <summary>
    ''' Unlike the enums above, this one has no user id or status in the leading positions: the
    ''' reduction type is 5, the user id is 26, and giREDPHONE is the last member at 30.
    ''' </summary>
    Public Enum giREDUCTION
        giREDREDUCTIONID
        giREDBEGTAXYEAR
        giREDENDTAXYEAR
        giREDBEGEFFDATE
        giREDENDEFFDATE
        giREDREDUCTIONTYPE
        giREDQUALIFIED
        giREDOWNEROCCUPIED
        giREDPRIMARYYEAROWNERBORN
        giREDPRIMARYOWNERDISABLED
        giREDINCOME
        giREDSOCIALSECURITYINCOME
        giREDSECONDARYOWNERNAME
        giREDSECONDARYYEAROWNERBORN
        giREDSECONDARYOWNERDISABLED
        giREDLIFEESTATE
        giREDTRUST
        giREDLANDCONTRACT
        giREDREFUNDYEAR
        giREDREFUNDAMOUNT
        giREDAPPLICATIONDATE
        giREDMAILDATE
        giREDMAILREASON
        giREDRETURNDATE
        giREDRETURNREASON
        giREDCOMMENT
        giREDUSERID
        giREDEFFSTATUS
        giREDCHANGETIMESTAMP
        giREDPROPERTYID
        giREDPHONE
    End Enum

    ''' <summary>
    ''' The income bounds and the percentage and maximum amount occupy 7 to 10, with the user id,
    ''' status and change timestamp after them at 11 to 13.
    ''' </summary>
    Public Enum giREDUCTIONFACTOR
        giRDFHOMESTEADREDUCTIONID
        giRDFBEGTAXYEAR
        giRDFENDTAXYEAR
        giRDFBEGEFFDATE
        giRDFENDEFFDATE
        giRDFTYPECODE
        giRDFDESCR
        giRDFMININCOME
        giRDFMAXINCOME
        giRDFREDUCTIONPERCENT
        giRDFMAXREDUCTIONAMOUNT
        giRDFUSERID
        giRDFEFFSTATUS
        giRDFCHANGETIMESTAMP
    End Enum

    ''' <summary>
    ''' The members run from 0 to 42, with giSAUINVALIDATED last; the user id, status and timestamp
    ''' are at 14 to 16, in the middle rather than at the front, so they do not follow the common
    ''' leading order.
    ''' </summary>
    Public Enum giSPAUNIT
        giSAUSPAID
        giSAUBEGTAXYEAR
        giSAUENDTAXYEAR
        giSAUBEGEFFDATE
        giSAUENDEFFDATE
        giSAUSPADETAILTYPE
        giSAUSPATYPE
        giSAUTYPECODE
        giSAUDESCR
        giSAUSPAVALUETYPE
        giSAUBILLINGTYPE
        giSAUBILLINGPERIOD
        giSAUFUNDACCOUNTNUMBER
        giSAUREQUIRED
        giSAUUSERID
        giSAUEFFSTATUS
        giSAUCHANGETIMESTAMP
        giSAUTAXSETID
        giSAUPARTYID
        giSAULENDERPAYMENT 'Payment to lender
        giSAUBEGDATE
        giSAUINITDUEDATE
        giSAUMININSTALLAMOUNT
        giSAUNUMINITINSTALL   'Number of installmanets until installment amount become minimum. Remaning installmanets uses prepayment and remaing installment is rebilled
        giSAUNUMINSTALL     ' Used for calculating the installment amount
        giSAUINSTALLPERYEAR ' may be used for prepayvment within the year like intarest calculation.
        giSAUCURRENTINSTALLNUMBERBILLED
        giSAUENTRYTYPE 'P,M,S (Pre-printed, manual, system)
        giSAUSTARTYEAR
        giSAUEXPIRATIONYEAR
        giSAUCANRECERTIFY 'Y,N
        giSAUDATEBONDSOLD 'Date bonds sold
        giSAUCERTIFIEDSOURCE 'Y,N
        giSAUCHARGEADMINFEE 'Y,N Charge Administration Fee
        giSAUADMINFEETYPE 'F,P (Fixed or Percentage) type of administration fee
        giSAUADMINFEEAMOUNT 'Administration fee amount
        giSAUCHARGEPAYOFFFEE 'Y,N Charge Payoff Fund fee
        giSAUPAYOFFFEETYPE 'F,P type of Payoff Fund Fee
        giSAUPAYOFFFEEAMOUNT 'Payoff Fund Fee amount
        giSAUCHARGEPENALTY 'Y,N charge delinquent penalty
        giSAUUSECAUV
        giSAUFEEINCLUDED
        giSAUINVALIDATED
    End Enum

#End Region

End Module

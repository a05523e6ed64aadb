Option Strict Off
Option Explicit On


''' <summary>
''' Shared constants for the BR namespace. Several values repeat across groups, so a value does not
''' map back to a single constant. Change a value only together with every place that stores or
''' looks up that text.
''' </summary>
Module basShared
	
	''' <summary>
	''' The seven action texts are camelCase with no "m" prefix, so none of them equals any
	''' attribute text in this module. An action key and an attribute key cannot be mixed up by
	''' value.
	''' </summary>
	Public Const gsGETMULTIPLEOWNER_ACTION As String = "getMultipleOwner"
	Public Const gsGETPRIMARYMULTIPLEOWNER_ACTION As String = "getPrimaryMultipleOwner"
	Public Const gsGETALLMULTIPLEOWNERS_ACTION As String = "getAllMultipleOwners"
	Public Const gsTOTALOWNERSHIP_ACTION As String = "totalOwnership"
	Public Const gsADDMULTIPLEOWNER_ACTION As String = "addMultipleOwner"
	Public Const gsREMOVEMULTIPLEOWNER_ACTION As String = "removeMultipleOwner"
	Public Const gsMULTIPLEOWNERCOUNT_ACTION As String = "multipleOwnerCount"
	
	''' <summary>
	''' Both escrow payment texts start with a capital letter. VB's = under the default Option
	''' Compare Binary matches "Depletion" but not "depletion", while a case-insensitive compare
	''' matches both.
	''' </summary>
	Public Const gsESCROW_DEPLETION_PAYMENT As String = "Depletion"
	Public Const gsESCROW_PERCENTAGE_PAYMENT As String = "Percentage"
	
	''' <summary>
	''' Begin and end values are separate keys. "mbegTaxYear" and "mendTaxYear" also differ from the
	''' plain "mtaxYear" held by gsSPAUR_TAXYEAR_ATTR.
	''' </summary>
	Public Const gsBEGTAXYEAR_ATTR As String = "mbegTaxYear"
	Public Const gsENDTAXYEAR_ATTR As String = "mendTaxYear"
	Public Const gsBEGEFFDATE_ATTR As String = "mbegEffDate"
	Public Const gsENDEFFDATE_ATTR As String = "mendEffDate"
	Public Const gsEFFSTATUS_ATTR As String = "meffStatus"
	''' <summary>
	''' The four state flags misLoaded, mhasChanged, misNew and misDeleted are four distinct texts.
	''' Setting one key never touches another.
	''' </summary>
	Public Const gsISLOADED_ATTR As String = "misLoaded"
	Public Const gsHASCHANGED_ATTR As String = "mhasChanged"
	Public Const gsISNEW_ATTR As String = "misNew"
	Public Const gsISDELETED_ATTR As String = "misDeleted"
	''' <summary>
	''' "mchangeTimeStamp" has a capital S. A case-sensitive lookup must use that exact casing.
	''' </summary>
	Public Const gsCHANGETIMESTAMP_ATTR As String = "mchangeTimeStamp"
	Public Const gsUSERID_ATTR As String = "muserId"
	''' <summary>
	''' "mtransfertoid" is all lower case after the "m". A case-sensitive search for "TransferTo"
	''' finds "mTransferToMOID" and "mTransferToPartyID" below, but not this key.
	''' </summary>
	Public Const gsTRANSFERTOID_ATTR As String = "mtransfertoid"
	
	Public Const gsCOMMENT_ATTR As String = "mcomment"
	''' <summary>
	''' The mail and return dates pair with the mail and return reasons held by gsMAILREASON_ATTR
	''' and gsRETURNREASON_ATTR further down.
	''' </summary>
	Public Const gsMAILDATE_ATTR As String = "mmailDate"
	Public Const gsRETURNDATE_ATTR As String = "mreturnDate"
	Public Const gsREDUCTIONID_ATTR As String = "mreductionId"
	Public Const gsREDUCTIONTYPE_ATTR As String = "mreductionType"
	Public Const gsQUALIFIED_ATTR As String = "mqualified"
	Public Const gsOWNEROCCUPIED_ATTR As String = "mownerOccupied"
	''' <summary>
	''' Primary and secondary owner keys come in matching pairs for birth year and disabled. Only
	''' the secondary side has a name key (gsSECONDARYOWNERNAME_ATTR) in this module.
	''' </summary>
	Public Const gsPRIMARYYEAROWNERBORN_ATTR As String = "mprimaryYearOwnerBorn"
	Public Const gsPRIMARYOWNERDISABLED_ATTR As String = "mprimaryOwnerDisabled"
	''' <summary>
	''' "mincome" is a separate key from "mminIncome" and "mmaxIncome" held by gsMININCOME_ATTR and
	''' gsMAXINCOME_ATTR.
	''' </summary>
	Public Const gsINCOME_ATTR As String = "mincome"
	Public Const gsSOCIALSECURITYINCOME_ATTR As String = "msocialSecurityIncome"
	Public Const gsSECONDARYOWNERNAME_ATTR As String = "msecondaryOwnerName"
	Public Const gsSECONDARYYEAROWNERBORN_ATTR As String = "msecondaryYearOwnerBorn"
	Public Const gsSECONDARYOWNERDISABLED_ATTR As String = "msecondaryOwnerDisabled"
	Public Const gsLIFEESTATE_ATTR As String = "mlifeEstate"
	Public Const gsTRUST_ATTR As String = "mtrust"
	Public Const gsLANDCONTRACT_ATTR As String = "mlandContract"
	Public Const gsREFUNDYEAR_ATTR As String = "mrefundYear"
	Public Const gsREFUNDAMOUNT_ATTR As String = "mrefundAmount"
	Public Const gsAPPLICATIONDATE_ATTR As String = "mapplicationDate"
	Public Const gsMAILREASON_ATTR As String = "mmailReason"
	Public Const gsRETURNREASON_ATTR As String = "mreturnReason"
	''' <summary>
	''' gsPROPERTYID_ATTR, gsCAUVPROPERTYID_ATTR and gsMO_PROPERTYID_ATTR all hold "mpropertyId", so
	''' they name one key.
	''' </summary>
	Public Const gsPROPERTYID_ATTR As String = "mpropertyId"
	Public Const gsPHONE_ATTR As String = "mphone"
	
	''' <summary>
	''' The value is "mReductionFactorId", which is not built from the constant's own name. Search
	''' by value when tracing this key.
	''' </summary>
	Public Const gsHOMESTEADREDUCTIONID_ATTR As String = "mReductionFactorId"
	Public Const gsTYPECODE_ATTR As String = "mtypeCode"
	''' <summary>
	''' The same "mdescr" text is also held by gsCYCLE_DESCR_ATTR and gsCLASSIFICATION_DESCR_ATTR.
	''' </summary>
	Public Const gsDESCR_ATTR As String = "mdescr"
	''' <summary>
	''' The minimum and maximum income keys are two separate texts. Nothing in this module checks
	''' that one is below the other.
	''' </summary>
	Public Const gsMININCOME_ATTR As String = "mminIncome"
	Public Const gsMAXINCOME_ATTR As String = "mmaxIncome"
	Public Const gsREDUCTIONPERCENT_ATTR As String = "mreductionPercent"
	Public Const gsREDUCTIONAMOUNT_ATTR As String = "mreductionAmount"
	
	''' <summary>
	''' The county parameter keys follow the "m" plus name pattern, but several shorten the
	''' constant's wording. Search by the value when tracing them.
	''' </summary>
	Public Const gsCOUNTYPARAMETERID_ATTR As String = "mcountyParameterId"
	Public Const gsCOUNTYNAME_ATTR As String = "mcountyName"
	Public Const gsCOUNTYNUMBER_ATTR As String = "mcountyNumber"
	Public Const gsSTARTINGBILLNUMBER_ATTR As String = "mstartingBillNumber"
	Public Const gsSTARTEACHTAXSET_ATTR As String = "mstartEachTaxSet"
	Public Const gsMAPNUMBERMASK_ATTR As String = "mmapNumberMask"
	''' <summary>
	''' "mAANumberMask" and "mCENumberMask" keep capitals after the "m", while "mmapNumberMask" is
	''' lower case. All three are separate keys under a case-sensitive compare.
	''' </summary>
	Public Const gsAANUMBERMASK_ATTR As String = "mAANumberMask"
	Public Const gsCENUMBERMASK_ATTR As String = "mCENumberMask"
	Public Const gsBREAKOUTTYPE_ATTR As String = "mbreakoutType"
	Public Const gsREALPROPERTYNOMASK_ATTR As String = "mrealPropertyNoMask"
	Public Const gsPERSPROPERTYNOMASK_ATTR As String = "mpersPropertyNoMask"
	Public Const gsPPTRCQUALIFYINGAV_ATTR As String = "mpptrcQualifyingAv"
	Public Const gsSTATE_ATTR As String = "mstate"
	Public Const gsSTATEDIUNITID_ATTR As String = "mstateDiUnitId"
	Public Const gsTXFRMULTIPLEDEEDEDOWNERS_ATTR As String = "mtxfrMultipleDeededOwners"
	Public Const gsAPPINTTYPE_ATTR As String = "mappIntType"
	''' <summary>
	''' The gsCP_ names carry a CP part that their values do not. "mcalcStyle" reads like any other
	''' attribute key, so the group cannot be found by searching values for "CP".
	''' </summary>
	Public Const gsCP_CALCSTYLE_ATTR As String = "mcalcStyle"
	Public Const gsCP_CAUVCALCULATIONMETHOD_ATTR As String = "mcauvCalculationMethod"
	Public Const gsCP_CAUVRECOUPMENTYEARS_ATTR As String = "mcauvRecoupmentYears"
	Public Const gsCP_PERVALUATIONFACTOR_ATTR As String = "mperValuationFactor"
	Public Const gsCP_CREDITFACTOR01_ATTR As String = "mcreditFactor01"
	Public Const gsCP_CREDITFACTOR02_ATTR As String = "mcreditFactor02"
	Public Const gsCP_CALCSALESCREDIT_ATTR As String = "mcalcSalesCredit"
	Public Const gsCP_SALESTAXFACTOR_ATTR As String = "msalesTaxFactor"
	Public Const gsCP_CAUVCAMAINTERFACE_ATTR As String = "mcauvCamaInterface"
	''' <summary>
	''' The value starts "mvrefund". A prefix search for "mrefund" finds "mrefundYear" and
	''' "mrefundAmount" but not this key.
	''' </summary>
	Public Const gsCP_REFUNDINTEREST_ATTR As String = "mvrefundInterest"
	''' <summary>
	''' These three keys start with "mm", as in "mmOwnerPercTol". They share no prefix with
	''' "mmultipleOwnerId" of gsMO_MULTIPLEOWNERSHIPID_ATTR beyond those two letters.
	''' </summary>
	Public Const gsCP_MOWNERPERCTOL_ATTR As String = "mmOwnerPercTol"
	Public Const gsCP_MOWNERZEROPERC_ATTR As String = "mmOwnerZeroPerc"
	Public Const gsCP_MOWNERSAMENAME_ATTR As String = "mmOwnerSameName"
	''' <summary>
	''' "mBORIntType" and "mappIntType" (gsAPPINTTYPE_ATTR) both end in "IntType" but are distinct
	''' keys.
	''' </summary>
	Public Const gsCP_BORINTTYPE_ATTR As String = "mBORIntType"
	''' <summary>
	''' "mhomesteadMaxIncome" is a different key from the general "mmaxIncome" of gsMAXINCOME_ATTR.
	''' </summary>
	Public Const gsCP_HOMESTEADMAXINCOME_ATTR As String = "mhomesteadMaxIncome"
	Public Const gsCP_HOMESTEADSENIORAGE_ATTR As String = "mhomesteadSeniorAge"

	''' <summary>
	''' gsCAUVID_ATTR and gsCAUVDET_CAUVID_ATTR differ only in letter case. A case-insensitive
	''' lookup, such as a VB Collection key, treats them as one.
	''' </summary>
	Public Const gsCAUVID_ATTR As String = "mcauvId"
	Public Const gsINITIALYEAR_ATTR As String = "minitialYear"
	Public Const gsCAUVAPPLICATIONNUMBER_ATTR As String = "mcauvApplicationNumber"
	''' <summary>
	''' The value does not contain all the words of the constant's name. "magMonthYear" on the next
	''' line has no "District" either, so search by value.
	''' </summary>
	Public Const gsAGRICULTURALDISTRICTAPPLICATIONNUMBER_ATTR As String = "magDistrictApplicationNumber"
	Public Const gsAGRICULTURALDISTRICTMONTHYEAR_ATTR As String = "magMonthYear"
	Public Const gsFIELDCHECKREQUIRED_ATTR As String = "mfieldCheckRequired"
	Public Const gsCAUVPROPERTYID_ATTR As String = "mpropertyId"
	
	Public Const gsCAUVDET_ID_ATTR As String = "mcauvDetailId"
	''' <summary>
	''' The value is the plural "mfieldCheckResults", while the name ends in RESULT. It is also
	''' distinct from "mfieldCheckRequired" in the group above.
	''' </summary>
	Public Const gsCAUVDET_FIELDCHECKRESULT_ATTR As String = "mfieldCheckResults"
	Public Const gsCAUVDET_TAXSAVINGS_ATTR As String = "mtaxSavings"
	Public Const gsCAUVDET_MARKETACRES_ATTR As String = "mmarketAcres"
	Public Const gsCAUVDET_MARKETLANDVALUE_ATTR As String = "mmarketLandValue"
	Public Const gsCAUVDET_CAUVACRES_ATTR As String = "mcauvAcres"
	Public Const gsCAUVDET_CAUVVALUE_ATTR As String = "mcauvValue"
	Public Const gsCAUVDET_RECOUPMENTELIGIBLE_ATTR As String = "mrecoupmentEligible"
	''' <summary>
	''' "mOriginalAcres" and "mOriginalTaxSavings" use a capital O. gsLAND_ORIGINALACRES and
	''' gsLAND_ORIGINALTAXSAVINGS hold the same words without the "m", so the two groups never
	''' compare equal.
	''' </summary>
	Public Const gsCAUVDET_ORIGINALACRES_ATTR As String = "mOriginalAcres"
	Public Const gsCAUVDET_ORIGINALTAXSAVINGS_ATTR As String = "mOriginalTaxSavings"
	Public Const gsCAUVDET_SAVINGSRATE_ATTR As String = "msavingsRate"
	''' <summary>
	''' The text spells "mpreviusRecoupmentAcres", while the next key spells
	''' "mpreviousRecoupmentSavings". A search for "mpreviousRecoupment" finds only the savings key.
	''' </summary>
	Public Const gsCAUVDET_PREVIOUSRECOUPMENTACRES_ATTR As String = "mpreviusRecoupmentAcres"
	Public Const gsCAUVDET_PREVIOUSRECOUPMENTSAVINGS_ATTR As String = "mpreviousRecoupmentSavings"
	Public Const gsCAUVDET_CAUVID_ATTR As String = "mCauvId"
	''' <summary>
	''' "mRecoupedAcres" and "mRecoupedSavings" start with a capital R after the "m".
	''' "mrecoupmentEligible" is lower case.
	''' </summary>
	Public Const gsCAUVDET_RECOUPEDACRES_ATTR As String = "mRecoupedAcres"
	Public Const gsCAUVDET_RECOUPEDSAVINGS_ATTR As String = "mRecoupedSavings"
		
	Public Const gsCYCLE_CYCLEID_ATTR As String = "mcycleId"
	Public Const gsCYCLE_DESCR_ATTR As String = "mdescr"
	Public Const gsCYCLE_INITIALDUEDATE_ATTR As String = "minitialDueDate"
	''' <summary>
	''' "minstallments", "minstallmentDue" and "minstallmentPlanId" all begin with "minstallment". A
	''' prefix match on that text hits all three.
	''' </summary>
	Public Const gsCYCLE_INSTALLMENTS_ATTR As String = "minstallments"
	Public Const gsCYCLE_TAXYEARDUE_ATTR As String = "mtaxYearDue"
	Public Const gsCYCLE_INSTALLMENTDUE_ATTR As String = "minstallmentDue"
	
	''' <summary>
	''' The value is "minstallmentPlanId", which is not built from the constant's name. Search by
	''' value when tracing this key.
	''' </summary>
	Public Const gsCYCLE_THEINSTALLMENTPLAN_ATTR As String = "minstallmentPlanId"
	Public Const gsCOUPONSPRINTDATE_ATTR As String = "mcouponsPrintDate"
	Public Const gsESTIMATIONDATE_ATTR As String = "mestimationDate"
	Public Const gsCYCLE_OPENSTATUS_ATTR As String = "mopenStatus"
	''' <summary>
	''' "mescrowItemId" and "mescrowItemCycleId" (gsESCROWITEMCYCLEID_ATTR) share the prefix
	''' "mescrowItem". A StartsWith test on it returns both.
	''' </summary>
	Public Const gsESCROWITEMID_ATTR As String = "mescrowItemId"
	''' <summary>
	''' "midentifier" is a prefix of "midentifierId" and "midentifierSubType". A StartsWith match on
	''' the first text also selects the other two.
	''' </summary>
	Public Const gsIDENTIFIER_ATTR As String = "midentifier"
	Public Const gsIDENTIFIERID_ATTR As String = "midentifierId"
	Public Const gsIDENTIFIERSUBTYPE_ATTR As String = "midentifierSubType"
	Public Const gsESCROWACCTID_ATTR As String = "mescrowAcctId"
	Public Const gsSERVICEID_ATTR As String = "mserviceId"
	Public Const gsACCOUNTNUMBER_ATTR As String = "maccountNumber"
	Public Const gsSTUBNUMBER_ATTR As String = "mstubNumber"
	Public Const gsBEGINBALANCE_ATTR As String = "mbeginBalance"
	''' <summary>
	''' This holds the same text as gsMO_PARTYID_ATTR.
	''' </summary>
	Public Const gsPARTYID_ATTR As String = "mpartyId"
	
	''' <summary>
	''' The gsLAND_ values have no "m" prefix, and their names have no _ATTR suffix. They do not
	''' follow the form of the attribute constants above.
	''' </summary>
	Public Const gsLAND_LANDUSECODE As String = "LandUseCode"
	Public Const gsLAND_LANDTYPE As String = "LandType"
	Public Const gsLAND_ORIGINALACRES As String = "OriginalAcres"
	Public Const gsLAND_ORIGINALTAXSAVINGS As String = "OriginalTaxSavings"
	Public Const gsLAND_SAVINGSRATE As String = "SavingsRate"
	Public Const gsLAND_PREVIOUSRECOUPMENTACRES As String = "PreviousRecoupmentAcres"
	Public Const gsLAND_PREVIOUSRECOUPMENTSAVINGS As String = "PreviousRecoupmentSavings"
	''' <summary>
	''' "RecoupmentEligible" equals "mrecoupmentEligible" of gsCAUVDET_RECOUPMENTELIGIBLE_ATTR only
	''' after the "m" is dropped and case is ignored.
	''' </summary>
	Public Const gsLAND_RECOUPMENTELIGIBLE As String = "RecoupmentEligible"
	Public Const gsLAND_EFFFRONTSQFTACRE As String = "EffFrontSqftAcre"
	Public Const gsLAND_LANDLINEVALUE As String = "LandLineValue"
	Public Const gsLAND_AGUSE As String = "AgUse"
	
	Public Const gsESCROWITEMCYCLEID_ATTR As String = "mescrowItemCycleId"
	''' <summary>
	''' The two amounts are numbered keys, "mamount1" and "mamount2". Neither is a prefix of the
	''' other, since each ends in a different digit.
	''' </summary>
	Public Const gsAMOUNT1_ATTR As String = "mamount1"
	Public Const gsAMOUNT2_ATTR As String = "mamount2"
	
	Public Const gsMO_MULTIPLEOWNERSHIPID_ATTR As String = "mmultipleOwnerId"
	Public Const gsMO_ENTRYMETHOD_ATTR As String = "mentryMethod"
	Public Const gsMO_PERCENTAGEOFOWNERSHIP_ATTR As String = "mpercentOfOwnership"
	''' <summary>
	''' Numerator and denominator are kept as two keys apart from "mpercentOfOwnership". Nothing
	''' here links the three values.
	''' </summary>
	Public Const gsMO_NUMERATOR_ATTR As String = "mnumerator"
	Public Const gsMO_DENOMINATOR_ATTR As String = "mdenominator"
	Public Const gsMO_PRIMARYOWNER_ATTR As String = "mprimaryOwner"
	''' <summary>
	''' "mdisplayOrder" differs from gsIT_DISPLAYORDER_ATTR's "mDisplayOrder" only in the case of
	''' the d. A case-insensitive lookup treats them as one key.
	''' </summary>
	Public Const gsMO_DISPLAYORDER_ATTR As String = "mdisplayOrder"
	Public Const gsMO_PARTYID_ATTR As String = "mpartyId"
	Public Const gsMO_PROPERTYID_ATTR As String = "mpropertyId"
	Public Const gsMO_DEEDEDOWNERID_ATTR As String = "mdeededOwnerId"
	Public Const gsMO_NAME_ATTR As String = "mname"
	
	''' <summary>
	''' "XML" has no "m" prefix and is upper case, unlike the attribute keys.
	''' </summary>
	Public Const gsXML As String = "XML"
	
	'********** SpaBasisDetail constants
	Public Const gsSPABD_SPABASISDETAILID_ATTR As String = "mSPABasisDetailId"
	Public Const gsSPABD_BASISTYPE_ATTR As String = "mbasisType"
	''' <summary>
	''' This holds the same text as gsSPAUR_SPAID_ATTR.
	''' </summary>
	Public Const gsSPABD_SPAID_ATTR As String = "mspaId"
	
	'********* SPA Unit Rate constants
	Public Const gsSPAUR_SPAUNITRATEID_ATTR As String = "mspaUnitRateID"
	Public Const gsSPAUR_TAXYEAR_ATTR As String = "mtaxYear"
	Public Const gsSPAUR_MILLAGERATE_ATTR As String = "mmillageRate"
	Public Const gsSPAUR_PRINCIPALRATE_ATTR As String = "mprincipalRate"
	Public Const gsSPAUR_INTERESTRATE_ATTR As String = "minterestRate"
	Public Const gsSPAUR_SPAID_ATTR As String = "mspaId"
	
	'********* TransferParameter constants
	Public Const gsTP_TRANSFERPARAMETERID_ATTR As String = "mTransParamID"
	''' <summary>
	''' Casing varies across the group: "mAutoConveyNo" and "mAllowMailAddrChg" are capitalised,
	''' while "mautoDeedNo" and "mautoInstNo" are not. Use the exact text for case-sensitive
	''' lookups.
	''' </summary>
	Public Const gsTP_AUTOCONVEYNO_ATTR As String = "mAutoConveyNo"
	Public Const gsTP_AUTODEEDNO_ATTR As String = "mautoDeedNo"
	Public Const gsTP_ALLOWMAILADDRCHG_ATTR As String = "mAllowMailAddrChg"
	Public Const gsTP_ALLOWCHGOFOWNER_ATTR As String = "mallowChgOfOwner"
	Public Const gsTP_AUTOINSTNO_ATTR As String = "mautoInstNo"
	Public Const gsTP_TRANSFERFEE_ATTR As String = "mtransferFee"
	Public Const gsTP_ALLOWMULTOWNERTXFR_ATTR As String = "mallowMultOwnTxfr"
	Public Const gsTP_ALLOWTRFONPENDING_ATTR As String = "mallowTrfOnPending"
	Public Const gsTP_USECASHIERING_ATTR As String = "museCashiering"
	
	'********* ConveyanceFee constants
	Public Const gsCF_CONVEYANCEFEEID_ATTR As String = "mConveyanceFeeID"
	''' <summary>
	''' The ConveyanceFee and PermissiveFee groups hold the same texts for min, max, percent and
	''' fixed amount, so both groups name the same keys.
	''' </summary>
	Public Const gsCF_MINAMOUNT_ATTR As String = "mminAmount"
	Public Const gsCF_MAXAMOUNT_ATTR As String = "mmaxAmount"
	Public Const gsCF_PERCENT_ATTR As String = "mpercent"
	Public Const gsCF_FIXEDAMOUNT_ATTR As String = "mFixedAmount"
	
	'********* PermissiveFee constants
	Public Const gsPF_PERMISSIVEFEEID_ATTR As String = "mpermissiveFeeID"
	Public Const gsPF_MINAMOUNT_ATTR As String = "mminAmount"
	Public Const gsPF_MAXAMOUNT_ATTR As String = "mmaxAmount"
	Public Const gsPF_PERCENT_ATTR As String = "mpercent"
	Public Const gsPF_FIXEDAMOUNT_ATTR As String = "mFixedAmount"
	
	'********** Instrument Type constants
	Public Const gsIT_INSTRUMENTTYPEID_ATTR As String = "mInstrumentTypeId"
	Public Const gsIT_DESCRIPTION_ATTR As String = "mDescription"
	''' <summary>
	''' "mUseConveyNo" and "mUseDeedNo" are shorter than their constants' names. "mUseConveyNo"
	''' differs from gsTP_AUTOCONVEYNO_ATTR's "mAutoConveyNo".
	''' </summary>
	Public Const gsIT_USECONVEYANCENUMBER_ATTR As String = "mUseConveyNo"
	Public Const gsIT_USEDEEDEXEMPTNUMBER_ATTR As String = "mUseDeedNo"
	''' <summary>
	''' The three "mSubTo" values shorten the fee names, so search them by value rather than by the
	''' constant's name.
	''' </summary>
	Public Const gsIT_SUBJECTTOCONVEYANCEFEE_ATTR As String = "mSubToConveyFee"
	Public Const gsIT_SUBJECTTOTRANSFERFEE_ATTR As String = "mSubToTransFee"
	Public Const gsIT_SUBJECTTOPERMISSIVEFEE_ATTR As String = "mSubToPermFee"
	Public Const gsIT_DEFAULTVALIDSALE_ATTR As String = "mDefaultValidSale"
	Public Const gsIT_PRINTFORM_ATTR As String = "mPrintForm"
	Public Const gsIT_DISPLAYORDER_ATTR As String = "mDisplayOrder"
	Public Const gsIT_TRANSFERPARAMETERID_ATTR As String = "mTransParamId"
	''' <summary>
	''' "mexempt" is lower case after the "m", unlike every other key in the instrument type group.
	''' </summary>
	Public Const gsIT_EXEMPT_ATTR As String = "mexempt"
	
	'********** Tran Recon Flag And Tran Recon Flags
	Public Const gsTRF_TRANSRECONFIGFLAGID_ATTR As String = "mTransReconfigFlagId"
	''' <summary>
	''' "mValue" and "mTransactionType" are generic texts. Any other group that used the same text
	''' would name the same key.
	''' </summary>
	Public Const gsTRF_VALUE_ATTR As String = "mValue"
	Public Const gsTRF_TRANSACTIONTYPE_ATTR As String = "mTransactionType"
	Public Const gsTRF_TRANSFERPARAMETERID_ATTR As String = "mTransParamId"
	
	'********** TransferToMultiOwner
	Public Const gsTMO_TRANSFERTOMULTOWNERID_ATTR As String = "mTransferToMOID"
	''' <summary>
	''' "mpercOfOwnership" is a different text from the "mpercentOfOwnership" in
	''' gsMO_PERCENTAGEOFOWNERSHIP_ATTR. The two constants cannot be swapped for each other.
	''' </summary>
	Public Const gsTMO_PERCOFOWNERSHIP_ATTR As String = "mpercOfOwnership"
	
	'********** TransferToParty
	Public Const gsTTP_PARTYTYPE_ATTR As String = "mpartyType"
	''' <summary>
	''' "mTransferToPartyID" ends in "ID", the same ending as "mTransferToMOID" above.
	''' </summary>
	Public Const gsTTP_TRANSFERTOPARTYID_ATTR As String = "mTransferToPartyID"
	
	'********** Classification Stuff
	Public Const gsCLASSIFICATION_DESCR_ATTR As String = "mdescr"
	Public Const gsCLASSIFICATION_ID_ATTR As String = "mclassificationId"

	''' <summary>
	''' "mclassification" is a prefix of "mclassificationId" and "mclassificationGroupId". A
	''' StartsWith test on it returns all three.
	''' </summary>
	Public Const gsCLASSIFICATION_ATTR As String = "mclassification"
	Public Const gsCLASSIFICATION_GROUPID_ATTR As String = "mclassificationGroupId"
	''' <summary>
	''' "mreduction" is a prefix of "mreductionId", "mreductionType", "mreductionPercent",
	''' "mreductionAmount" and both "mreductionPercent" classification keys. A prefix match on it
	''' selects all of them.
	''' </summary>
	Public Const gsCLASSIFICATION_RED_ATTR As String = "mreduction"
	Public Const gsCLASSIFICATION_REDPERCLAND_ATTR As String = "mreductionPercentLand"
	Public Const gsCLASSIFICATION_REDPERCIMPR_ATTR As String = "mreductionPercentImpr"
	''' <summary>
	''' "mmaxReductionAmount" is a separate key from "mreductionAmount" of gsREDUCTIONAMOUNT_ATTR.
	''' </summary>
	Public Const gsCLASSIFICATION_MAXREDAMOUNT_ATTR As String = "mmaxReductionAmount"
	
	''' <summary>
	''' The members have explicit values rather than positional ones. Reordering or adding members
	''' leaves 850 and 851 unchanged.
	''' </summary>
	Public Enum TaxDetailTypes
		''' <summary>
		''' The enum's underlying type is Integer. Converting an Integer to TaxDetailTypes with
		''' CType does not check the value, so 852 converts without error and matches neither
		''' member.
		''' </summary>
		giPROPERTYTAXDETAIL = 850
		giSPECIALASSESSMENTDETAIL = 851
	End Enum
	''' <summary>
	''' The three values are typed Long. With Option Strict Off they also assign to an Integer with
	''' no cast, and 100 to 102 fit either type.
	''' </summary>
	Public Const glRFCNEWCONSTRFULL As Long = 100
	Public Const glRFCNEWCONSTRPARTIAL As Long = 101
	Public Const glRFCNEWCONSTRDBA As Long = 102
	''' <summary>
	''' giFDNONE is 0, which is also the default of an unset Integer. An Integer that was never
	''' assigned reads as giFDNONE.
	''' </summary>
	Public Const giFDNONE As Integer = 0
	''' <summary>
	''' giFDONEYEAR is 1. A Boolean True converted to Integer in VB gives -1, not 1, so a flag cast
	''' from True never equals giFDONEYEAR.
	''' </summary>
	Public Const giFDONEYEAR As Integer = 1
	
	
End Module

-- 011 BR: the tables the BR jobs (BR1-BR11) read and write through TR (006 Tran*.vb) and BR's
-- own saves (Base / MAttribute classes through T_ClassTableMap), with the columns their SQL names
-- (INSERT column lists, select lists, WHERE columns) and the BR classes register. Oracle
-- NUMBER -> numeric, DATE -> timestamp, VARCHAR2 -> varchar; unquoted names; plain tables.
-- Tables of other files are not repeated here: 10_core.sql (T_ClassTableMap, T_Counter,
-- T_ZipCode, T_TransferHistory/From/To/ToParty), 20_cs.sql and 21_cs_jobs.sql (security,
-- calendar, T_Flag, T_Concurrent), 30_br_core.sql
-- (T_SysType, T_FundProfile, the Base classes' map rows), 40_balancedue.sql (T_Property,
-- payments, tax details, remittances...). Views over those tables: 41_br_views.sql.

CREATE TABLE DSCS (
  mpropertyid numeric,
  mtaxyear numeric,
  mchangetimestamp timestamp,
  mpost_date timestamp,
  mdist_id numeric,
  mbatch_num varchar,
  mamt_paid numeric,
  mstatus numeric
);

CREATE TABLE JN16 (
  mpropertyid numeric,
  mtaxyear numeric,
  mbilltype numeric
);

CREATE TABLE JN29 (
  mpropertyid numeric,
  mtaxyear numeric,
  mbilltype numeric,
  mchangetimestamp timestamp
);

CREATE TABLE JN50 (
  mpropertyid numeric,
  mtaxyear numeric
);

CREATE TABLE JRNL01 (
  mpropertyid numeric,
  mtaxyear numeric,
  mchangetimestamp timestamp,
  mop_name varchar,
  mbatch varchar,
  msheet varchar,
  mluc_group_from varchar,
  mluc_group_to varchar,
  mzone_from varchar,
  mzone_to varchar,
  mho_ind_from varchar,
  mho_ind_to varchar,
  mluc_from varchar,
  mluc_to varchar,
  mgroup_from varchar,
  mgroup_to varchar
);

CREATE TABLE JRNLALL (
  mtrans_code varchar,
  mpropertyid numeric,
  mtaxyear numeric
);

CREATE TABLE RPCS (
  mpropertyid numeric,
  mtaxyear numeric,
  mchangetimestamp timestamp,
  mpostdate timestamp,
  mpaydate timestamp,
  mbatch_num varchar,
  mamt_paid numeric,
  mstatus numeric,
  msemi_ann varchar,
  mfill1 varchar
);

CREATE TABLE T_ALLOCATIONRULES (
  mint_indicator varchar,
  mfundprofileid numeric,
  mbilltype numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  mpaymenttype numeric,
  mprioryearsind varchar,
  mallocationorder numeric
);

CREATE TABLE T_BANKRUPTCY (
  mpropertyid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mBankruptcyId numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mBankruptcyNo numeric,
  mBankruptcyChapter numeric,
  mBankruptcyStartDate timestamp,
  mBankruptcyEndDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_CAMACURRENTVALUES (
  mtaxablebldg varchar,
  mtaxableland varchar,
  mtaxabletotal numeric,
  mexemptbldg varchar,
  mexemptland varchar,
  mexempttotal numeric,
  mparcelnumber varchar
);

CREATE TABLE T_CITYABATEMENT (
  mpropertyid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  myearenrolled timestamp,
  mapprovaldate timestamp,
  myearfulltaxable timestamp,
  mnewconstructionamount numeric,
  mcityabatementid numeric,
  mabatementPlanId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_CITYABATEMENTLINE (
  mcityabatementid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  mabatementyear numeric,
  mpctexempt numeric,
  mexemptamount numeric,
  mCityAbatementLineId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_CITYABATEMENTPLAN (
  mplantypeid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mcityAbatementPlanId numeric,
  meligibleProperties varchar,
  mplanYears numeric,
  mroundingAmount numeric,
  moddAmtRoundYear numeric,
  mevenAmtRoundYear1 numeric,
  mevenAmtRoundYear2 numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_CITY_OWNED_PROPERTIES (
  mcityownedpropertiesid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  muserid varchar,
  mchangetimestamp timestamp,
  mpropertyid numeric,
  mownerstatus numeric,
  musecode numeric,
  mownershipmode numeric,
  mreporting_agency numeric,
  mresponsible_agency numeric,
  mdescription varchar
);

CREATE TABLE T_CLASSIFICATION (
  mclassificationid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mclassification varchar,
  mdescr varchar,
  mclassificationgroupid numeric,
  mreduction varchar,
  mreductionpercentland varchar,
  mreductionpercentimpr varchar,
  mmaxreductionamount numeric
);

CREATE TABLE T_CLASSIFICATIONGROUP (
  mclassificationgroupid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mclassificationgroupcode varchar,
  mdescr varchar,
  mbehavioralattribute numeric,
  msubtype numeric
);

CREATE TABLE T_CONTROLTABLE (
  TAXBILLINGYEAR numeric,
  MGLTAXYEAR numeric,
  NOMINALTOLERANCEAMOUNT numeric,
  DelTaxReceiptNo numeric
);

CREATE TABLE T_CONVEYANCEFEE (
  mconveyancefeeid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mminamount numeric,
  mmaxamount numeric,
  mpercent numeric,
  mfixedamount numeric,
  mtransparamid numeric,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp
);

CREATE TABLE T_COUNTYPARAMETER (
  mcountyparameterid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mcountyname varchar,
  mcountynumber numeric,
  mstartingbillnumber numeric,
  mstarteachtaxset numeric,
  mrealpropertynomask varchar,
  mperspropertynomask varchar,
  mmapnumbermask varchar,
  mbreakouttype numeric,
  maanumbermask varchar,
  mcenumbermask varchar,
  mpptrcqualifyingav numeric,
  mstatediunitid numeric,
  mstate varchar,
  mtxfrmultipledeededowners numeric,
  mappinttype numeric,
  mcalcstyle numeric,
  mcauvcalculationmethod numeric,
  mcauvrecoupmentyears numeric,
  mpervaluationfactor numeric,
  mcreditfactor01 numeric,
  mcreditfactor02 numeric,
  mcalcsalescredit numeric,
  msalestaxfactor numeric,
  mcauvcamainterface numeric,
  mvrefundinterest varchar,
  mmownerperctol varchar,
  mmownerzeroperc numeric,
  mborinttype numeric,
  mhomesteadmaxincome numeric,
  mhomesteadseniorage numeric,
  mmOwnerSameName numeric
);

CREATE TABLE T_CREDITSCHEDULE (
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  mcreditssetupid numeric,
  mschedulenumber numeric,
  MCREDITSCHEDULEID numeric,
  MPERCENTAGE numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_CREDITSETUP (
  mcreditssetupid numeric,
  myearbased numeric,
  mcreditstartyear numeric,
  mcreditendyear numeric,
  mpctofcitytax numeric,
  mnumberofyears numeric,
  mfundid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  msdatcobind varchar,
  mapprovalreqd varchar,
  MCREDITBASIS numeric,
  MPROPERTYTYPE numeric,
  MCREDITSREMAINS varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DEEDEDOWNER (
  mname varchar,
  mdeededownerid numeric,
  meffstatus varchar,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  muserid varchar,
  mchangetimestamp timestamp,
  mdeededdate timestamp,
  mliber varchar,
  mpage varchar,
  minitials varchar
);

CREATE TABLE T_DELACTCHARGESMAINT (
  meffstatus varchar,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mactivityid numeric,
  mchildstepid numeric,
  mDelActChargesMaint numeric,
  mFundID numeric,
  mTaxCharges numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DESCRIPTION (
  mlegaldescription varchar,
  mpropertyid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  mdescriptionid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mlocstrdir varchar,
  mlocstrno varchar,
  mlocstrname varchar,
  mlocstrsuffix varchar,
  mloccity varchar,
  mlocstate varchar,
  mloczipcode varchar,
  mlocdescription varchar,
  muserid varchar,
  mchangetimestamp timestamp,
  mlocstrno2 varchar,
  mlocstrpretype varchar,
  mlocstrsuffixdir varchar,
  mcountry varchar,
  msecondaryaddress varchar
);

CREATE TABLE T_DESCRLOT (
  mendeffdate timestamp,
  mendtaxyear numeric,
  mdescrlotid numeric,
  mbegtaxyear numeric,
  mbegeffdate timestamp,
  mlot varchar,
  msublot varchar,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mpropertyid numeric
);

CREATE TABLE T_DTCCTAXCHARGE (
  mtaxtypevalue numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mDTCCTaxChargeId numeric,
  mTaxType varchar,
  mRelatedFundID numeric,
  mApplyPenalty varchar,
  mAccrueInt varchar,
  mInterestRate numeric,
  mChargeAmt numeric,
  mPayPriority varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DTCFUNDSXREF (
  mdtcfundid numeric
);

CREATE TABLE T_DTCMAIN (
  meffstatus varchar,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mdtcyear timestamp,
  mpropertynumber varchar,
  mdtcmainid numeric,
  mtransDate timestamp,
  mstatus numeric,
  mpropertyId numeric,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DTCPAYMENT (
  mdtcPaymentId numeric,
  mreceiptNumber numeric,
  mtellerId numeric,
  mpaymentDate timestamp,
  mpaymentMode numeric,
  mtotalPaymentAmount numeric,
  mcashPayment numeric,
  mcreditCardPayment numeric,
  mcheckPayment numeric,
  mdtcTransactionId numeric,
  mpayorName varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DTCPAYMENTMAIN (
  mdtcPaymentMainId numeric,
  mdtcMainId numeric,
  mdtcPaymentId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DTCTRAN (
  meffstatus varchar,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mdtcTranId numeric,
  mdtcMainId numeric,
  mdtcTransactionType numeric,
  mdtcTransactionDate timestamp,
  mdtcTransactionId numeric,
  mdtcWorkflowActivity numeric,
  mdtcWorkflowStep numeric,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DTCTRANDETAIL (
  mDTCTranDetailId numeric,
  mDTCTranId numeric,
  mDTCFundId numeric,
  mamount numeric,
  mpenAmount numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DTCTRANINTEREST (
  mdtcTranInterestId numeric,
  mdtcMainId numeric,
  mdtcTransactionType numeric,
  mdtcTransactionId numeric,
  mdtcTranInterestYearR varchar,
  mdtcTranInterestMonth varchar,
  mfundid numeric,
  mtaxIntAmount numeric,
  mpenIntAmount numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DTCTRANSMASTER (
  mtransMasterId numeric,
  mdtcTransactionType numeric,
  mdtcTransactionId numeric,
  mdtcTransReason numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_DTCWORKFLOWXREF (
  mdtcworkflowactivity numeric,
  mdtcworkflowstep numeric
);

-- Integer where Escrow's accessors take the loaded value as an Integer (EscrowID, ParcelCount).
CREATE TABLE T_ESCROWBULK (
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mname varchar,
  meffstatus varchar,
  mescrowbulkcd varchar,
  mEscrowBulkID integer,
  mescrowBulkType varchar,
  mAddress1 varchar,
  mAddress2 varchar,
  mAddress3 varchar,
  mZipcode varchar,
  mparcelcount integer,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_ESCROWBULKPROPERTY (
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mpropertyid numeric,
  mEscrowBulkPropertyId numeric,
  mEscrowCode varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_HCDZONING (
  mhcdzoningid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mchangetimestamp timestamp,
  muserid varchar,
  mpropertyid numeric,
  minputsource numeric,
  mzoning_code varchar
);

CREATE TABLE T_HOMESTEAD (
  mpropertyid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mhomesteadId numeric,
  mapplicationDate timestamp,
  myearEnrolled timestamp,
  mhsLand numeric,
  mhsBuilding numeric,
  mfsIndicator varchar,
  mfsTotal numeric,
  mapplicationType numeric,
  mstatusCd numeric,
  mappReviewDate timestamp,
  mappReviewBy varchar,
  mappReviewType numeric,
  mnotes varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_HTC (
  mtaxyear numeric,
  mhtcid numeric,
  mrownumber numeric,
  mpropertyid numeric,
  minterfacecontrolid numeric,
  mfederaladjgrossincomes_276 varchar,
  mblock_7 varchar,
  mlot_12 varchar,
  mfiller_16 varchar,
  mapplicantname_30 varchar,
  mapplicantnameline2_64 varchar,
  mstreetaddress_98 varchar,
  mstreetaddressline2_128 varchar,
  mcity_158 varchar,
  mstate_180 varchar,
  mtowncode_191 varchar,
  maccountnumber_3 varchar,
  mstatuscode_197 varchar,
  mstatefileindicator_500 varchar,
  mcertificateno_332 varchar,
  mcreditissuedate_337 varchar,
  mbatchnumber_351 varchar,
  mprgeorgeholdharmlesqualcd_354 varchar,
  mflagcode_355 varchar,
  mapplicationtypeindicator_356 varchar,
  mholdharmlesscode_365 varchar,
  mrecapturedcreditsign_411 varchar,
  mfiller_430 varchar,
  mstatereportingindicator_499 varchar,
  madvaloremcode_194 varchar,
  massessmentpercentage_212 numeric,
  mcountycode_1 numeric,
  minterestdividendincome_265 numeric,
  mwageincome_258 numeric,
  mfederalpensionincome_253 numeric,
  mrailroadretirementincome_248 numeric,
  msocialsecurityincome_243 numeric,
  mgrossincome_236 numeric,
  munichomesteadcreditassmt_229 numeric,
  mapplicantbirthdate_277 numeric,
  mstatehomestead_215 numeric,
  mapplicanttaxliabstprog_283 numeric,
  mhomesitecurtilageassmt_205 numeric,
  mtotalassessment_198 numeric,
  mzipcode4_187 numeric,
  mzipcode_182 numeric,
  mcredityear_26 numeric,
  mapplicant_ssn_17 numeric,
  msection_5 numeric,
  mward_3 numeric,
  mcountyhomesteadcredassmt_222 numeric,
  mapplicationreceiveddate_357 numeric,
  mcountyholdharmlesscredit_418 numeric,
  mcountycreditspecialpro_412 numeric,
  mrecapturedcredit_405 numeric,
  mspousesocialsecurityno_396 numeric,
  ms7475frozenmunictaxliab_390 numeric,
  ms7475frozenmaxtaxliab_384 numeric,
  ms7475municipaltaxrate_381 numeric,
  ms7475countytaxrate_378 numeric,
  mfederaladjgrossincome_270 numeric,
  ms7475_totalassessment_366 numeric,
  municholdharmlesscredit_424 numeric,
  mredemptiondate_345 numeric,
  mtotalcredit_326 numeric,
  mexcessfundingmunicipal_320 numeric,
  mexcessfundingcounty_314 numeric,
  mstateprogramcredit_308 numeric,
  munichomesteadtaxcredit_302 numeric,
  mcountyhomesteadtaxcredit_296 numeric,
  mtaxessubjecttocredit_289 numeric,
  ms7475homesitecurtassmt_372 numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_HTC_REDEMPTION (
  mpropertyid numeric,
  mtaxyear numeric,
  meffstatus varchar,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mhtcredemptionid numeric,
  minitialredemption varchar,
  mhtc_redemptionamount numeric,
  mhtc_currentcredit numeric,
  MBILLINGTAXYR numeric,
  MREDEMPTIONMONTH numeric,
  MTAXSETDETAILSID numeric,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_INSTRUMENTTYPE (
  minstrumenttypeid numeric,
  mdescription varchar,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  mdisplayorder numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  museconveyno numeric,
  musedeedno numeric,
  msubtoconveyfee numeric,
  msubtotransfee numeric,
  msubtopermfee numeric,
  mdefaultvalidsale numeric,
  mprintform numeric,
  muserid varchar,
  mchangetimestamp timestamp,
  mtransparamid numeric,
  mexempt numeric
);

CREATE TABLE T_LENDER (
  mlenderid numeric,
  mname varchar,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mlendercode varchar,
  maddress1 varchar,
  maddress2 varchar,
  mcity varchar,
  mstate numeric,
  mzipcode numeric,
  mcountry numeric,
  mbankcode varchar,
  mbankname varchar,
  mphone varchar,
  mfax varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp
);

CREATE TABLE T_LENDERPROPERTY (
  mlendercode varchar,
  mbankcode varchar,
  mpropertyid numeric
);

CREATE TABLE T_MISCPAYMENTCHILD (
  meffstatus varchar,
  mdtctransactionid numeric,
  mproductid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mProdutProfileID numeric,
  mQty numeric,
  mRate numeric,
  mtotal numeric,
  mOverride numeric,
  mOverrideTotal numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_MISCPAYMENTMASTER (
  mdtctransactionid numeric,
  meffstatus varchar,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mdtcPaymentId numeric,
  mReceiptNumber numeric,
  mtellerId numeric,
  mpaymentDate timestamp,
  mpaymentType numeric,
  mtotalPaymentAmount numeric,
  mcashPayment numeric,
  mcreditCardPayment numeric,
  mcheckPayment numeric,
  mPayeeName varchar,
  mNotes varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_MULTIPLEOWNER (
  mmultipleOwnerId numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  mentryMethod numeric,
  mpercentOfOwnership numeric,
  mnumerator numeric,
  mdenominator numeric,
  mprimaryOwner numeric,
  mdisplayOrder numeric,
  mpropertyId numeric,
  mpartyId numeric,
  mdeededOwnerId numeric,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_NOTE (
  mobjectid numeric,
  mnoteid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mobjecttype varchar,
  mtaxyear numeric,
  mnotetext varchar,
  mkeyword1 varchar,
  msoundex1 varchar,
  mkeyword2 varchar,
  msoundex2 varchar,
  mkeyword3 varchar,
  msoundex3 varchar,
  mprivacy numeric,
  mcreatetimestamp timestamp,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp
);

CREATE TABLE T_OFFICEHOLDER (
  mofficeholderid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mofficepartytype numeric,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mcountyparameterid numeric,
  mpartyid numeric
);

CREATE TABLE T_PARTY (
  mname varchar,
  mstreetnumber varchar,
  mstreetdirection numeric,
  mstreetname varchar,
  mstreetsuffix numeric,
  mcity varchar,
  mstate numeric,
  mzipcode varchar,
  mcountry numeric,
  mmailaddress1 varchar,
  mmailaddress2 varchar,
  mmailaddress3 varchar,
  mmailaddress4 varchar,
  mattentionline varchar,
  mhousefraction numeric,
  mshousefraction numeric,
  mspanhousenum varchar,
  mpartyid numeric,
  meffstatus varchar,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mname2 varchar,
  mname3 varchar,
  mfirstname varchar,
  mmiddleinitial varchar,
  mlastname varchar,
  mnamesuffix numeric,
  mphone varchar,
  moptphone varchar,
  moptphonetype numeric,
  msocsecnumber varchar,
  mgovemployee numeric,
  mbankruptcy numeric,
  mbusiness numeric,
  mstreetsuffixdirection numeric,
  msecondaryaddress varchar,
  mmailtolocation varchar,
  mreasonforchangeid numeric,
  mreasonforchangedescr varchar,
  memailaddress varchar,
  msoundexid varchar,
  muserid varchar,
  mchangetimestamp timestamp,
  maddresstype numeric,
  munit varchar,
  mspousesocsecnumber varchar,
  mphonetype numeric,
  mowner1 varchar,
  mowner2 varchar,
  mowner3 varchar,
  mcont1 varchar,
  mcont2 varchar,
  mzip_ckdig varchar,
  mzip_plus2 varchar,
  mbadcheck varchar
);

CREATE TABLE T_PARTYPROPERTY (
  mpropertyid numeric,
  mpartyid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mpartypropertyid numeric,
  mpartytype numeric,
  muserid varchar,
  mchangetimestamp timestamp,
  mypartypropertyid numeric
);

CREATE TABLE T_PAYMENTFREEZE (
  mpropertyid numeric,
  mtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mpaymentfreezeid numeric,
  muserid varchar,
  mchangetimestamp timestamp,
  mtaxdetailid numeric,
  mfreezefromdate timestamp,
  mfreezetodate timestamp,
  mfreezetype varchar,
  mfreezesource varchar,
  msequencenumber numeric
);

-- Column order as RealProperty.updatePendingDelteTable's positional insert gives its values: id,
-- begin and end dates, tax year, status, change time, user, requester, property, delete status.
CREATE TABLE T_PENDINGDELETE (
  mPendingDeleteId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  mTaxYear numeric,
  meffStatus varchar,
  mchangeTimeStamp timestamp,
  muserId varchar,
  mRequester varchar,
  mPropertyId numeric,
  mStatus numeric
);

CREATE TABLE T_PERMISSIVEFEE (
  mpermissivefeeid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mminamount numeric,
  mmaxamount numeric,
  mpercent numeric,
  mfixedamount numeric,
  mtransparamid numeric,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp
);

CREATE TABLE T_PERSONALPROPERTY (
  msdatpersid numeric,
  minterfacecontrolid numeric,
  mrownumber numeric,
  mpropertyid numeric,
  mbegdate timestamp,
  menddate timestamp,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mtaxyear numeric,
  mchangetimestamp timestamp,
  meffstatus varchar,
  muserid varchar,
  mpropertynumber varchar,
  mpta_corp_name varchar,
  mpma_owner_l1 varchar,
  mpma_owner_l2 varchar,
  mpta_trade_name varchar,
  mpma_addr_l1 varchar,
  mpma_addr_l2 varchar,
  mpma_addr_l3 varchar,
  mpma_addr_l4 varchar,
  mpma_city varchar,
  mpma_state varchar,
  mpma_zipcode varchar,
  mbusiness_type numeric,
  massessment_year varchar,
  mppnd_base_md numeric,
  mppnd_base_city numeric,
  mppnd_trans_code varchar,
  mppnd_base_adj_md numeric,
  mppnd_base_adj_city numeric,
  mppnd_ref_page numeric,
  mppnd_ref_xtract varchar,
  mppnd_pref_page numeric,
  mppnd_pref_xtract varchar,
  mppnd_estimated varchar,
  mcertification_date timestamp,
  mpremise_address_line_1 varchar,
  mpremise_address_line_2 varchar,
  mpremise_address_line_3 varchar,
  mpremise_address_line_4 varchar,
  mpremise_address_city varchar,
  mpremise_address_state varchar,
  mpremise_address_zip varchar,
  mpma_country varchar,
  minterest_refund_indicator varchar,
  mfcs_city_line varchar,
  mcert_date timestamp,
  mc_date varchar,
  mrec_validity varchar,
  mentitystatus numeric,
  mhome_indicator varchar,
  mpropertytype numeric
);

CREATE TABLE T_PERS_LEGALACTION (
  mpers_legalactionid numeric,
  mpropertyid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mchangetimestamp timestamp,
  muserid varchar,
  mflg_agreement varchar,
  mflg_noteligibleforsuit varchar,
  mflg_bankruptcy varchar,
  mtaxyear numeric,
  mflg_moved_unknown varchar,
  mflg_improper_service varchar,
  mflg_served varchar,
  mflg_liquor_license varchar,
  mfbln_date timestamp,
  mflg_contested varchar,
  mflg_uncollectible varchar,
  PCT_STATUS numeric,
  PCT_TRIAL_CNT numeric,
  PCT_LAWRVW_CNT numeric,
  PCT_FILED_DATE timestamp,
  PCT_TRIAL_DATE timestamp,
  PCT_JUDGT_DATE timestamp,
  PCT_LAW_RVW_DATE timestamp,
  PCT_SUP_DATE timestamp,
  PCT_CASE_NO varchar,
  PCT_RL1 varchar,
  PCT_RL2 varchar
);

CREATE TABLE T_PILOTPROGRAM (
  mpilotprogramid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mpropertyid numeric,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mpilotflag varchar,
  muserid varchar
);

CREATE TABLE T_PRINTSTATUS (
  mpropertyid numeric,
  mtaxyear numeric,
  mbilltype numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  MPRINTSTATUSID numeric,
  mPrintStatus numeric,
  MReqPrintStatus numeric,
  muserid varchar,
  mPrintInfo varchar,
  mPropertyType numeric,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_PRINTSTATUSN (
  MPRINTSTATUSNID numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mpropertyId numeric,
  mTaxYear numeric,
  mbilltype numeric,
  mPrintStatus numeric,
  MReqPrintStatus numeric,
  muserid varchar,
  meffstatus varchar,
  mPrintInfo varchar,
  mPropertyType numeric,
  mPrintOrder numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_PROPERTYCREDITENROLL (
  mcreditssetupid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mbegenrollendyear numeric,
  mendenrollendyear numeric,
  mpropertycreditenrollid numeric,
  MPROPERTYID numeric,
  MTAXYEAR numeric,
  MOVERRIDEENDYEAR numeric,
  MOVERIDEUSERID varchar,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_PROPERTYCREDITS (
  mtaxsetdetailsid numeric,
  mpropertycreditenrollid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mpropertyid numeric,
  mtaxyear numeric,
  MPROPERTYCREDITID numeric,
  MCREDITSSETUPID numeric,
  MBILLTYPE numeric,
  MCOMPUTECREDIT numeric,
  MOVERRIDINDICATOR varchar,
  MOVERRIDCREDIT numeric,
  MCREDIT numeric,
  MTAXBASED numeric,
  MSCHEDULENO numeric,
  MANNUALAPPROVAL varchar,
  MOVERIDEUSERID varchar,
  MPERCENTAGE numeric,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_PROPERTYEVENT (
  mprocesseddate timestamp,
  meventid numeric,
  mpropertyid numeric,
  mtaxyear numeric,
  muserid varchar,
  meventtype numeric,
  meventdate timestamp,
  meffdate timestamp
);

CREATE TABLE T_RATEMAINTENANCE (
  mproductid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mProductProfileId numeric,
  mRate numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_RECORDINGINFO (
  mendeffdate timestamp,
  mendtaxyear numeric,
  mrecordinginfoid numeric,
  mbegtaxyear numeric,
  mbegeffdate timestamp,
  minstrumenttype numeric,
  minstrumentnumber varchar,
  minstrumentdate timestamp,
  mrecordeddate timestamp,
  mbooktype numeric,
  mbooknumber varchar,
  mpagenumber varchar,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mpropertyid numeric
);

CREATE TABLE T_REPORTS_CORRESPONDENCE_HIST (
  mprintdate timestamp,
  mpartyname_sent varchar,
  mpartyaddress_sent varchar,
  mreportname varchar,
  mpropertyid_sent numeric
);

CREATE TABLE T_REPORTTAXBILLBATCHCONTROL (
  mtaxbillbatchid numeric,
  monebill varchar
);

CREATE TABLE T_REPORTTAXBILLBATCHDATA (
  mdatecreated timestamp,
  mpropertynumber varchar,
  mtaxyear numeric,
  f016_address varchar,
  f017_address varchar,
  f018_address varchar,
  f019_address varchar,
  f020_address varchar,
  mtaxbillbatchid numeric,
  mpropertyid numeric
);

CREATE TABLE T_SDAT_NEWCONSTRUCTION (
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mtaxyear numeric,
  mpropertyid numeric,
  massmt_change_reason varchar,
  mgroup varchar,
  mhome_indicator varchar,
  mzone_code varchar,
  mtype_exempt varchar,
  mexempt_state_code varchar,
  mluc_group varchar,
  mlanduse_code varchar,
  mcity_exempt_class varchar,
  mstate_exempt_class varchar,
  massessorid varchar,
  massmt_change_no varchar,
  massmt_change_report varchar,
  massmt_lastactivity_date timestamp,
  msdatrealtaxvaluesid numeric,
  mstateexemptclass_896 varchar,
  massessorcode_1094 varchar,
  mlastactivitytype_1953_n varchar,
  mlastactivitydate_1954 varchar,
  mnc_noticeindicator_1251 varchar,
  mnc_activitytaxyear_1252 varchar,
  mnc_description_1256 varchar,
  mnc_dateupdated varchar,
  mnc_cyclecode_1331 varchar,
  mcyclecode_1331 varchar,
  mdateupdated_1296 varchar,
  mdescription_1256 varchar,
  mactivity_taxyear_1252 varchar,
  mnotice_ind_1251 varchar,
  minterfacecontrolid numeric,
  mrownumber numeric,
  mstate_exempt_assessment numeric,
  mcity_exempt_assessment numeric,
  minputsource numeric,
  minput_batch_number numeric,
  minput_tran_snumber numeric,
  mstate_basis numeric,
  mcity_basis numeric,
  mcurr_taxbase numeric,
  mbfcv_land numeric,
  mbfcv_impr numeric,
  mbfcv_land_ex numeric,
  mbfcv_impr_ex numeric,
  mcfcv_land numeric,
  mcfcv_impr numeric,
  mcfcv_land_ex numeric,
  mcfcv_impr_ex numeric,
  mcountyexemptassmt_883 numeric,
  mstateassessment_1648 numeric,
  mcountyassessment_1639 numeric,
  mstateexemptassmt_899 numeric,
  mtotalassessment_1107 numeric,
  mextractseqno_1944 numeric,
  mextractreportno_1950 numeric,
  mnc_baselandvalue_1215 numeric,
  mnc_baseimprovementvalue_1224 numeric,
  mnc_proposedlandvalue_1233 numeric,
  mnc_proposedimprovevalue_1242 numeric,
  mnc_countyassesmentcredit_1304 numeric,
  mnc_stateassessmentcredit_1313 numeric,
  mnc_municassessmentcredit_1322 numeric,
  mbase_land_value_1215 numeric,
  mbase_improvement_value_1224 numeric,
  mmunicipal_asst_credit_1322 numeric,
  mstate_asst_credit_1313 numeric,
  mcounty_asst_credit_1304 numeric,
  mproposed_impr_value_1242 numeric,
  mproposed_land_value_1233 numeric,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_SDAT_REAL_INQUIRY (
  mpropertyid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mtaxyear numeric,
  msdatrealinquiryid numeric,
  minterfacecontrolid numeric,
  mrownumber numeric,
  MOLDLANDUSECODE_442 varchar,
  mutilitieswater_463 varchar,
  mutilitiessewer_464 varchar,
  mlocationwaterfront_465 varchar,
  mlocationrearlot_466 varchar,
  mstreetpaved_467 varchar,
  mstreetunpaved_468 varchar,
  minfluencommerindust_469 varchar,
  minfluencehistorical_470 varchar,
  mtopographylevel_471 varchar,
  mtopographyrolling_472 varchar,
  mshaperectangular_473 varchar,
  mshapeirregular_474 varchar,
  mcountyexemptpercent_892 numeric,
  mstateexemptpercent_908 numeric,
  mpriorexemptcntyperct_937 numeric,
  mpriorexemptstpercent_950 numeric,
  mpreflandvalue_985 numeric,
  mcircuitbreakervalue_994 numeric,
  mdateassessed_1003 varchar,
  mdateinspected_1009 varchar,
  massessorcode_1015 varchar,
  mpreflandassmt_1028 numeric,
  mpreferentiallandval_1064 numeric,
  mcircuitbreakervalue_1073 numeric,
  mdateinspected_1082 varchar,
  mdateassessed_mmccyy_1088 varchar,
  mtotalphaseinvalue_1098 numeric,
  mpreflandphaseinval_1116 numeric,
  mpreflandassessment_1125 numeric,
  mcircuitbrphaseinval_1134 numeric,
  mlandvalue_1152 numeric,
  mimprovementsvalue_1161 numeric,
  mpreferentlandvalue_1170 numeric,
  mcircuitbreakervalue_1179 numeric,
  mtotalassessment_1188 numeric,
  mpreferentlandassmt_1197 numeric,
  mcircuitbreakerassmt_1206 numeric,
  mbaselandvalue_1215 numeric,
  mbaseimprovevalue_1224 numeric,
  mproposedlandvalue_1233 numeric,
  mproposimprovevalue_1242 numeric,
  mnoticeind_1251 varchar,
  mactivitytaxyear_1252 varchar,
  mdescription_1256 varchar,
  mdateupdated_1296 varchar,
  mcountyassmtcredit_1304 numeric,
  mstateassmtcredit_1313 numeric,
  mmunicassmtcredit_1322 numeric,
  mcyclecode_1331 varchar,
  mpremuniassmtcr_1368 numeric,
  mcurrentmuniassmtcr_1377 numeric,
  mcurrentcrstatuscode_1386 varchar,
  mprecrstatuscode_1387 varchar,
  mpryear3stateassmtcr_1388 numeric,
  mpryear3cntyassmtcr_1397 numeric,
  mpryear3muniassmtcr_1406 numeric,
  mcriticalareacode_1527 varchar,
  mzoningchangedate_1529 varchar,
  mtaxcourtdate_1537 varchar,
  mappealboarddate_1545 varchar,
  msdate_valuechangedate_1553 varchar,
  msdate_creditchangedate_1561 varchar,
  msdate_permittype_1569 varchar,
  mdwellinggrade_1570 varchar,
  mdwellingconstcode_1571 varchar,
  mdwellingstorycode_1573 varchar,
  mdwellingconditcode_1575 varchar,
  mdwellingtype_1576 varchar,
  myearbuilt_ccyy_1578 varchar,
  msetno_1582 varchar,
  msubsetno_1587 varchar,
  mlandvaluationunit_1592 varchar,
  mnumofdwellingunits_1593 varchar,
  mnumberofstories_1597 varchar,
  mstructurearea_1599 varchar,
  mlandarea_1606 numeric,
  mlandunitofmeasure_1618 varchar,
  meffectivewidth_1619 numeric,
  meffectivedepth_1627 numeric,
  mtaxyear_1635 varchar,
  mmunicipalassessment_1657 numeric,
  mmunicipalassmtcr_1684 numeric,
  mhomeownerpgtotalcr_1693 numeric,
  mhomeownerpgcntyliab_1700 numeric,
  mhomeownerpgmuniliab_1707 numeric,
  mtaxrollindicator_1714_n varchar,
  mtaxrollbillingdate_1715 varchar,
  mward_1930 varchar,
  maccountno_1932 varchar,
  mactivitytype2_1962_n varchar,
  mactivity2date_1963 varchar,
  mactivitytype3_1971_n varchar,
  mactivity3date_1972 varchar,
  mrecordcreationdate_1980 varchar,
  mrecorddeletiondate_1988 varchar,
  massessmentcycyr_1996_n varchar,
  mfilerecordtype_2000_n varchar,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_SDAT_REAL_TAXVALUES (
  mpropertyid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  mtaxyear numeric,
  mgroup varchar,
  mcircuitbreakerassmt_1037 numeric,
  mpriorexemptcntyassmt_928 numeric,
  mprecountyassmtcr_1350 numeric,
  mcircuitbreakerassmt_1143 numeric,
  mcity_exempt_assessment numeric,
  mcurr_taxbase numeric,
  msdatrealtaxvaluesid numeric,
  minterfacecontrolid numeric,
  mrownumber numeric,
  mstate_exempt_assessment numeric,
  massmt_change_report varchar,
  mcity_exempt_class varchar,
  mstate_exempt_class varchar,
  massmt_lastactivity_date timestamp,
  minputsource numeric,
  mhome_indicator varchar,
  mtype_exempt varchar,
  mexempt_state_code varchar,
  minput_batch_number numeric,
  minput_tran_snumber numeric,
  mluc_group varchar,
  massmt_change_reason varchar,
  massessorid varchar,
  massmt_change_no varchar,
  mzone_code varchar,
  mlanduse_code varchar,
  mstate_basis numeric,
  mcity_basis numeric,
  mbfcv_land numeric,
  mbfcv_impr numeric,
  mbfcv_land_ex numeric,
  mbfcv_impr_ex numeric,
  mcfcv_land numeric,
  mcfcv_impr numeric,
  mcfcv_land_ex numeric,
  mcfcv_impr_ex numeric,
  mpriorexemptstassmt_941 numeric,
  mtotalassessment_1019 numeric,
  mprestateassmtcr_1332 numeric,
  mcurrentstateassmtcr_1341 numeric,
  mcurrentcntyassmtcr_1359 numeric,
  mstateassessmentcr_1666 numeric,
  mcountyassessmentcr_1675 numeric,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_SEARCHCRITERIA (
  msearchcriteriaid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  msearchtype numeric,
  mcriteriatable varchar,
  mcriterianame varchar,
  mcriteriadescription varchar,
  mcriteriatype varchar,
  mcriterialength numeric,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp
);

CREATE TABLE T_SINGLEBRIDGE (
  mresidentregistindicator varchar,
  mvacanthouseindicator varchar,
  mleadpaintindicator varchar,
  mmultifamilydwelling varchar,
  mcouncilmanicdistrict varchar,
  mlegislativedistrict varchar,
  mcongressionaldistrict varchar,
  mprojectcodeanddescription varchar,
  mpropertyid numeric
);

CREATE TABLE T_SITEADDRESS (
  mstreetnumber varchar,
  mstreetnumbersuffix numeric,
  mstreetname varchar,
  mstreetnumber1 varchar,
  mstreetnumbersuffix2 numeric,
  mstreetdirection numeric,
  mstreetsuffix numeric,
  munitnum varchar,
  mcity varchar,
  mstate numeric,
  mstrtzip1 varchar,
  mstrtzip2 varchar,
  mcountry numeric,
  msdat_pers_line1 varchar,
  msdat_pers_line2 varchar,
  msdat_pers_line3 varchar,
  msdat_pers_line4 varchar,
  mpropertyid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  meffstatus varchar,
  msite_addressid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mchangetimestamp timestamp,
  muserid varchar,
  maddrseq numeric,
  maddrtype varchar,
  mendnum varchar,
  mendsufx varchar,
  mstrtside varchar,
  mgpsx numeric,
  mgpsy numeric,
  mgpsz numeric,
  mimprcode varchar,
  mlandseq varchar,
  mcensustr varchar,
  mcensusbk varchar,
  mplandist varchar,
  mfloodpl varchar,
  mfreeform1 varchar,
  mcode911 varchar,
  mzoncode varchar,
  mzondesc varchar,
  mint1 numeric,
  mint2 numeric,
  mint3 numeric,
  mfreeform2 varchar,
  mstrtzip3 varchar,
  mstrtzip4 varchar,
  msubdivision numeric,
  mzip_ckdig varchar,
  mzip_plus2 varchar
);

CREATE TABLE T_SQLWHEREUSED (
  msqlwhereusedid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  msqltablename varchar,
  msqlcolumnname varchar,
  musedatatype varchar,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  msystypecategoryid numeric
);

CREATE TABLE T_STREETNAME (
  mstreetnameid numeric,
  mdirection numeric,
  mstreetname varchar,
  msuffix numeric,
  mapprovaldate timestamp,
  muserid varchar,
  mchangetimestamp timestamp,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar
);

CREATE TABLE T_SYSTYPECATEGORY (
  msystypecategoryid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  msystypecategory varchar,
  mdescr varchar,
  mrequired numeric,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mcol1label varchar,
  mcolcategory numeric,
  mcol1format varchar,
  mcol1note varchar,
  mcol2label varchar,
  mcol2category numeric,
  mcol2format varchar,
  mcol2note varchar,
  mserId varchar
);

CREATE TABLE T_TAXBILLPRINTSETUP (
  mtaxbillprintsetupid numeric,
  mbegeffdate timestamp,
  mchangetimestamp timestamp,
  muserid varchar,
  meffstatus varchar,
  mendeffdate timestamp,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbilltype numeric,
  mnotificaiontype numeric,
  mboxnumber numeric,
  mboxtext varchar,
  mlabeltext varchar,
  mtaxbillsetupid numeric
);

CREATE TABLE T_TAXCALCULATION (
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mtaxCalculationId numeric,
  mpropertyId numeric,
  mtaxDetailType numeric,
  massessedLand numeric,
  massessedBldg numeric,
  mmonths numeric,
  mprocessedDate timestamp,
  mdateNewConstruction timestamp,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_TAXCOLLECTORSPROFILE (
  mtaxdistrictid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mtaxcollectorsprofileId numeric,
  mtaxcollectorNameId numeric,
  mAddressLine1 varchar,
  mAddressLine2 varchar,
  mcity varchar,
  mstate numeric,
  mzipcode varchar,
  memail varchar,
  mCollectorRelationship varchar,
  mCollectorId varchar,
  mCommunicationFormat numeric,
  mPhoneNumber varchar,
  mhoursline1 varchar,
  mhoursline2 varchar,
  mhoursline3 varchar,
  mhoursLine4 varchar,
  mCommissionPlan varchar,
  mTaxBillPrintSeq varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_TAXDETAILCHARGE (
  mtaxdetailchargeid numeric,
  maanumber varchar,
  meffstatus varchar,
  mcoenumber varchar,
  mbegtaxyear numeric,
  mendtaxyear numeric
);

CREATE TABLE T_TAXSCHEDULES (
  mtaxschedulesid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mtaxschedule numeric,
  meventtype numeric,
  mdaystobilldate numeric,
  mduedays numeric,
  mdaystoend numeric,
  mbilltype numeric,
  mpropertytype numeric,
  mscheduledate timestamp,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_TIDEMARKPERMIT (
  mpropertyid numeric,
  mlandusecode1 varchar,
  mlandusecode2 varchar,
  mlandusecode3 varchar,
  mlandusecode4 varchar,
  mdwellingunits varchar,
  mroomingunits varchar,
  meffeciencyunits varchar,
  mscheduledfordemoindicator varchar
);

CREATE TABLE T_TRANSFERPARAMETER (
  mTransParamID numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  mAutoConveyNo numeric,
  mautoDeedNo numeric,
  mAllowMailAddrChg numeric,
  mautoInstNo numeric,
  mtransferFee numeric,
  mallowMultOwnTxfr numeric,
  mallowTrfOnPending numeric,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp,
  museCashiering numeric
);

CREATE TABLE T_TRANSFERTOLOT (
  mtransfertolotid numeric,
  mlot varchar,
  msublot varchar,
  muserid varchar,
  mchangetimestamp timestamp,
  mtransfertoid numeric,
  mdescrlotid numeric
);

CREATE TABLE T_TRANSFERTOMULTOWNER (
  mentrymethod numeric,
  mpercofownership numeric,
  mnumerator numeric,
  mdenominator numeric,
  mprimaryowner numeric,
  mdisplayorder numeric,
  mpartyid numeric,
  mdeededownerid numeric,
  muserid varchar,
  mchangetimestamp timestamp,
  mtransfertoid numeric,
  mmultipleownerid numeric,
  mtransfertomoid numeric
);

CREATE TABLE T_TRANSFERVOIDED (
  mTransferVoidedId numeric,
  mRecordedDate timestamp,
  mRecordedUserId varchar,
  mVoidedDate timestamp,
  mVoidedUserId varchar,
  mInstrumentNumber varchar,
  mPropertyId numeric,
  mPropertyNumber varchar,
  mRecordingInfoId numeric,
  mPropertyType numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_TRANSRECONFIGFLAG (
  mtransreconfigflagid numeric,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mvalue numeric,
  mtransactiontype numeric,
  meffstatus varchar,
  muserid varchar,
  mchangetimestamp timestamp,
  mtransparamid numeric
);

CREATE TABLE T_UDFPARAMETERS (
  mudfparametersid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  mchangetimestamp timestamp,
  meffstatus varchar,
  msystypeid numeric,
  mudflength numeric,
  mudfsequence numeric,
  mudftype varchar,
  muserid varchar,
  mudfgroupid numeric,
  mudfdisplaytype varchar
);

CREATE TABLE T_UDFPROPERTY (
  mudfpropertyid numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  mbegtaxyear numeric,
  mendtaxyear numeric,
  msystypeid numeric,
  mpropertyid numeric,
  muserid varchar,
  meffstatus varchar,
  mchangetimestamp timestamp,
  mdata varchar
);

CREATE TABLE T_UTILITYTAXVALUES (
  mpropertyid numeric,
  mtaxyear numeric,
  mbegeffdate timestamp,
  mendeffdate timestamp,
  meffstatus varchar,
  MUTILITYTAXVALUESID numeric,
  minterfacecontrolid numeric,
  mrownumber numeric,
  MTYPEEXEMPT numeric,
  MASSMTCHANGEREASON varchar,
  MUTILITYTYPE varchar,
  MREALSTATEBASIS numeric,
  MREALCITYBASIS numeric,
  MPERSONALSTATEBASIC numeric,
  MPERSONALCITYBASIC numeric,
  muserId varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_XREFREPORTS (
  mreportname varchar,
  mfundid numeric,
  mrow varchar
);
-- Class-to-table map rows of the BR classes that keep an MAttribute bag and save through
-- Tran.insert / updtEndDateByClassName / countIdByClassName / getTimeStampByClassName by class
-- name (the Base-derived classes' rows are in 30_br_core.sql, Counter's in 10_core.sql).
INSERT INTO T_ClassTableMap (mClassName, mTableName, mIdColumnName) VALUES
  ('Classification', 'T_Classification', 'mclassificationId'),
  ('ClassificationGroup', 'T_ClassificationGroup', 'mclassificationGroupId'),
  ('ConveyanceFee', 'T_ConveyanceFee', 'mConveyanceFeeID'),
  ('CountyParameter', 'T_CountyParameter', 'mcountyParameterId'),
  ('InstrumentType', 'T_InstrumentType', 'mInstrumentTypeId'),
  ('MultipleOwner', 'T_MultipleOwner', 'mmultipleOwnerId'),
  ('PermissiveFee', 'T_PermissiveFee', 'mpermissiveFeeID'),
  ('TransferParameter', 'T_TransferParameter', 'mTransParamID'),
  ('TransferToMultOwner', 'T_TransferToMultOwner', 'mTransferToMOID'),
  ('TransReconfigFlag', 'T_TransReconfigFlag', 'mTransReconfigFlagId')
ON CONFLICT (mClassName) DO NOTHING;

-- Party usage counts before a delete (Tran.countPartyIdInUnit / InSpaUnit / InTifDistrict /
-- InLenderProfile: active rows naming the party).
CREATE TABLE T_UNIT (
  munitId numeric,
  mpartyId numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_SPECIALASSESSMENTUNIT (
  mspecialAssessmentUnitId numeric,
  mpartyId numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_TIFDISTRICT (
  mtifDistrictId numeric,
  mpartyId numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_LENDERPROFILE (
  mlenderProfileId numeric,
  mpartyId numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

-- BasBr.buildSQLConstruct wraps a field of a case-insensitive search in Ucase(...) (gsUCASE);
-- 00_compat.sql gives it for text. A number has no case: it comes back as the number, to be
-- compared with the number the criterion gives (search on T_TransferHistory.mtransferNumber).
CREATE FUNCTION ucase(n numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS $$
    SELECT n;
$$;

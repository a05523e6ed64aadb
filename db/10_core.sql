-- Core schema of the data path (006 TR / 007 PS): the class-to-table map TR loads, the counter
-- table with its routine getCounterNextValue, and the tables the TR tests touch. Columns follow
-- TR's own SQL (INSERT lists, select lists); Oracle NUMBER -> numeric, DATE -> timestamp.

-- baseTran.getAllClassTableMaps: Select mClassName, mTableName, mIdColumnName From T_ClassTableMap
CREATE TABLE T_ClassTableMap (
  mClassName varchar PRIMARY KEY,
  mTableName varchar NOT NULL,
  mIdColumnName varchar NOT NULL
);

-- Tran.insertCounter / getCounter / updateCounter / updtCounterEndDate
CREATE TABLE T_Counter (
  mcounterId numeric,
  msysType numeric,
  mcounter numeric,
  mmask varchar,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  meffStatus varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  mchangeTimeStamp timestamp
);

-- Tran.getCounterNextValueSP: input msysTypeIN; outputs mcounterId, msysType, mcounter, mmask.
-- Hands out the current value of the system type's active counter and moves the counter on by
-- one, as Counter.getNextCounterValue does for the counters it keeps itself.
CREATE FUNCTION getCounterNextValue(msysTypeIN numeric,
    OUT mcounterId numeric, OUT msysType numeric, OUT mcounter numeric, OUT mmask varchar)
LANGUAGE plpgsql AS $$
BEGIN
  SELECT c.mcounterId, c.msysType, c.mcounter, c.mmask
    INTO mcounterId, msysType, mcounter, mmask
    FROM T_Counter c
   WHERE c.msysType = msysTypeIN AND c.meffStatus = 'A'
     AND localtimestamp BETWEEN c.mbegEffDate AND c.mendEffDate
   ORDER BY c.mbegTaxYear DESC
   LIMIT 1
   FOR UPDATE;
  IF NOT FOUND THEN
    RAISE EXCEPTION 'getCounterNextValue: no active counter for system type %', msysTypeIN;
  END IF;
  UPDATE T_Counter c SET mcounter = c.mcounter + 1
   WHERE c.mcounterId = getCounterNextValue.mcounterId AND c.meffStatus = 'A'
     AND localtimestamp BETWEEN c.mbegEffDate AND c.mendEffDate;
END;
$$;

-- Tran.getZipAll / getZipcodeByString / getZipcodeByState / getZipcodeState; BR ZipCode
CREATE TABLE T_ZipCode (
  mZipCodeId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mCity varchar,
  mState varchar,
  mZipCode varchar,
  mCounty numeric,
  mCountry varchar,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

-- Transfers: Tran.insertTransferHistory / insertTransferFrom / insertTransferTo, BR TransferToParty;
-- read together by Tran.getPendingTransfersForPropertyNumber.
CREATE TABLE T_TransferHistory (
  mtransferhistoryid numeric,
  mtransfernumber numeric,
  mtransferdate timestamp,
  mtransfertype numeric,
  minstrumentnumber varchar,
  minstrumenttype numeric,
  minstrumentdate timestamp,
  mrecordeddate timestamp,
  mrecordedbooktype numeric,
  mrecordedbook varchar,
  mrecordedpage varchar,
  muserid varchar,
  mchangetimestamp timestamp,
  msalesamount numeric,
  massumedloanamount numeric,
  mpersonalpropertyamount numeric,
  mexemptcode numeric,
  mbuildingsonland numeric,
  mgift numeric,
  mlandcontract numeric,
  mleasedfee numeric,
  mleasehold numeric,
  mlifeestate numeric,
  mmineralrightsreserved numeric,
  mother numeric,
  mpartinteresttransferred numeric,
  mgrantorismortgagee numeric,
  mgrantorisrelative numeric,
  mtrade numeric,
  msalevalid numeric,
  msalessource numeric,
  mmultipropertysale numeric,
  mnumberofpropertiesinsale numeric,
  mfeedate timestamp,
  mconveyancenumber varchar,
  mdeednumber varchar,
  mtransferfee numeric,
  mconveyancefee numeric,
  mpermissivefee numeric,
  mamountpaid numeric,
  mtransferstatus varchar,
  mformindex numeric,
  mnumnewplatprops numeric,
  mincpropertynumber varchar,
  mstartingplatnumber varchar,
  mlotdefault numeric,
  msubdefault numeric,
  mchgpropertynumber varchar,
  mtransfertaxyear numeric,
  mreceiptnumber varchar,
  mreceiptdetailid numeric,
  mpropertytype numeric,
  initials numeric,
  liber varchar,
  folio varchar,
  sdatfile varchar,
  changesheetnumber numeric,
  improvementvalue numeric,
  referancenumber numeric,
  conditionsofsale varchar,
  armslengthsale varchar,
  conveyancetype varchar,
  titleheldas varchar,
  groundrentonly varchar,
  calculatetaxusing varchar,
  considerationamount numeric,
  balancemortgageamount numeric,
  conveyancecode numeric,
  paymenttype numeric,
  computedtax numeric,
  overridetaxamount numeric,
  mgroundrentamount numeric,
  mconveyancecodeoverride numeric
);

CREATE TABLE T_TransferFrom (
  mtransferfromid numeric,
  mpropertytype numeric,
  mpropertynumber varchar,
  mdeededowner varchar,
  mmapnumber varchar,
  muserid varchar,
  mchangetimestamp timestamp,
  mpropertyid numeric,
  mtransferhistoryid numeric,
  mtaxsetid numeric,
  mtransferstatus varchar,
  mward varchar,
  msection varchar
);

CREATE TABLE T_TransferTo (
  mtransfertoid numeric,
  mretired varchar,
  mpropertytype numeric,
  mpropertynumber varchar,
  mmapnumber varchar,
  mdeededowner varchar,
  mlandvalue numeric,
  mimprovementvalue numeric,
  mlegaldescription varchar,
  macres numeric,
  mqtrqtrsec varchar,
  mqtrsec varchar,
  msec varchar,
  mtownship varchar,
  mrange varchar,
  msubdivision numeric,
  msubsection varchar,
  mblock varchar,
  mplat varchar,
  mname varchar,
  mfirstname varchar,
  mmiddleinitial varchar,
  mlastname varchar,
  mnamesuffix varchar,
  mbusiness numeric,
  mstreetname varchar,
  mstreetnumber varchar,
  mstreetdirection varchar,
  mstreetsuffix varchar,
  mcity varchar,
  mstate varchar,
  mzipcode varchar,
  mcountry varchar,
  mattentionline varchar,
  muserid varchar,
  mchangetimestamp timestamp,
  mpropertyid numeric,
  mrecordinginfoid numeric,
  mtransferhistoryid numeric,
  mtaxsetid numeric,
  mowneroccupied numeric,
  mtransferstatus varchar,
  mdeededownerid numeric,
  mlocstrno varchar,
  mlocstrdir varchar,
  mlocstrname varchar,
  mlocstrsuffix varchar,
  mloccity varchar,
  mlocstate varchar,
  mloczipcode varchar,
  mlocdescription varchar,
  mlocstrsuffixdir varchar,
  msecondaryaddress varchar,
  moldpropertynumber varchar,
  mpropertyclass varchar,
  minstrumenttype varchar,
  mgroundrentamount numeric,
  mward varchar,
  msection varchar
);

CREATE TABLE T_TransferToParty (
  mTransferToPartyID numeric,
  mpartyId numeric,
  mtransferToId numeric,
  mpartyType numeric,
  muserId varchar,
  mchangeTimeStamp timestamp
);

INSERT INTO T_ClassTableMap (mClassName, mTableName, mIdColumnName) VALUES
  ('Counter', 'T_Counter', 'mcounterId'),
  ('ZipCode', 'T_ZipCode', 'mZipCodeId'),
  ('TransferHistory', 'T_TransferHistory', 'mtransferHistoryId'),
  ('TransferFrom', 'T_TransferFrom', 'mtransferFromId'),
  ('TransferTo', 'T_TransferTo', 'mtransferToId'),
  ('TransferToParty', 'T_TransferToParty', 'mTransferToPartyID');

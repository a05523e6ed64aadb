-- The plainest data a first run of the business stack needs (examples/BusinessExample): the
-- security policy, the application and its database user, one administrator with a group, role
-- and responsibility, this year's tax calendar for real property, and one real property with its
-- deeded owner, description and site address. Ids 1 and 2; the tests use ids of their own.
-- Log in as admin / Admin#1 (the policy compares passwords without regard to case); property 0100001.
-- Passwords are stored as CS's Encdec gives them (RC4 under the fixed empty key, through the
-- advapi32 stand-in), one character per byte: 'mvptax' and 'Admin#1'; the application's
-- database user id 'MVPTAX' likewise.

INSERT INTO T_Policy VALUES (1, 0, 0, 0, 0, 6, 12, 2, 12, 3, 0, 30, 0, 0, 3, 0,
  '2000-01-01', '9999-12-31', 'setup', 'A', '2000-01-01');

INSERT INTO T_SecApplication VALUES (1, 'MVPTax', E'\u004f\u00c3\u002a\u0076\u004d\u00fe', 'TAXDEV01', 'Tax system',
  '2000-01-01', '9999-12-31', 'setup', 'A', '2000-01-01');

INSERT INTO T_UserProfile VALUES
  (1, '2000-01-01', '9999-12-31', 'Application', '2000-01-01', '9999-12-31', 'MVPTAX',
   E'\u006f\u00e3\u000a\u0056\u006d\u00de', '9999-12-31', 'database user', 0, 0, 3, 0, 0, 0, 'setup', 'A', '2000-01-01'),
  (2, '2000-01-01', '9999-12-31', 'Administrator', '2000-01-01', '9999-12-31', 'admin',
   E'\u0043\u00f1\u0017\u004b\u0062\u0085\u0025', '9999-12-31', 'administrator', 0, 0, 3, 0, 0, 0, 'setup', 'A', '2000-01-01');

INSERT INTO T_Group VALUES (1, 'Administrator', 'System administration', '2000-01-01', '9999-12-31', 'setup', 'A', '2000-01-01');
INSERT INTO T_Role VALUES (1, 'Administrator', '', 1, 'System administrator', '2000-01-01', '9999-12-31', 'setup', 'A', '2000-01-01');
INSERT INTO T_Responsibility VALUES (1, '', 1, 2, 1, '2000-01-01', '9999-12-31', 'setup', 'A', '2000-01-01');

-- This year's tax calendar (property type 800), unless the report catalog's years hold it (one
-- calendar a year), and its assessment component (type 4). The component types the code reads:
-- 1 the tax-year period (db/52's components), 2 and 3 the first and second due dates
-- (MVPCalendar.obtainDueDates), 4 the assessment year.
INSERT INTO T_Calendar SELECT 1, EXTRACT(YEAR FROM CURRENT_DATE), 'Tax year', 'TY', 'O', 800,
  '2000-01-01', '9999-12-31', 'setup', 'A', '2000-01-01'
  WHERE NOT EXISTS (SELECT 1 FROM T_Calendar WHERE mtaxYear = EXTRACT(YEAR FROM CURRENT_DATE));
INSERT INTO T_CalendarComponentType SELECT t, d, 1, '2000-01-01', '9999-12-31', 'setup', 'A', '2000-01-01'
  FROM (VALUES (1, 'Tax Year Period'), (2, 'First Due Date'), (3, 'Second Due Date'), (4, 'Assessment')) AS v(t, d)
  WHERE NOT EXISTS (SELECT 1 FROM T_CalendarComponentType WHERE mcalendarComponentTypeId = t);
INSERT INTO T_CalendarComponent VALUES (1, (SELECT min(mcalendarId) FROM T_Calendar WHERE mtaxYear = EXTRACT(YEAR FROM CURRENT_DATE)),
  4, 'Assessment year', date_trunc('year', CURRENT_DATE),
  date_trunc('year', CURRENT_DATE) + interval '1 year' - interval '1 second',
  '2000-01-01', '9999-12-31', 'setup', 'A', '2000-01-01');

-- Real property 0100001 in ward 01 (its number's first two digits), all tax years.
INSERT INTO T_DeededOwner (mdeededownerid, mname, meffstatus, mbegtaxyear, mendtaxyear, mbegeffdate, mendeffdate, muserid, mchangetimestamp)
  VALUES (1, 'JONES MARY', 'A', 200000000, 999999999, '2000-01-01', '9999-12-31', 'setup', '2000-01-01');
INSERT INTO T_Property (mpropertyid, mbegtaxyear, mendtaxyear, mbegeffdate, mendeffdate, mpropertytype, mpropertynumber,
    mmapnumber, mpoliticaltownship, muserid, meffstatus, mchangetimestamp, mdeededownerid, mpropertyclass,
    mbusinesstypecode, mgroundrentflag, mgroundrentamount, mdelflag, mpropertynum1)
  VALUES (1, 200000000, 999999999, '2000-01-01', '9999-12-31', 800, '0100001',
    'M1', 0, 'setup', 'A', '2000-01-01', 1, 1, 0, 'N', '0', 'N', '01');
INSERT INTO T_Description (mdescriptionid, mpropertyid, mbegtaxyear, mendtaxyear, meffstatus, mbegeffdate, mendeffdate,
    mlegaldescription, mlocstrno, mlocstrname, mloccity, mloczipcode, muserid, mchangetimestamp)
  VALUES (1, 1, 200000000, 999999999, 'A', '2000-01-01', '9999-12-31',
    'LOT 1 BLOCK 1', '100', 'MAIN', 'BALTIMORE', '21201', 'setup', '2000-01-01');
INSERT INTO T_SiteAddress (msite_addressid, mpropertyid, mbegtaxyear, mendtaxyear, meffstatus, mbegeffdate, mendeffdate,
    maddrseq, mstreetnumber, mstreetname, mcity, mstrtzip1, muserid, mchangetimestamp)
  VALUES (1, 1, 200000000, 999999999, 'A', '2000-01-01', '9999-12-31',
    1, '100', 'MAIN', 'BALTIMORE', '21201', 'setup', '2000-01-01');

-- System types: two codes of each category the report controls of 012 fill their lists from
-- (and BR's SysType reads by category), active for all tax years: property types (90; 800 real,
-- 801 personal, as basBr numbers them, with the bill-type letter of MVPparamTaxRateSetup's filter),
-- bill types (9930; 15600 and 15603 as TaxBillCalculator names them), funds (9000; 9101 state and
-- 9102 city as TaxBillCalculator splits them), street directions (40), street suffixes (140),
-- transaction types (170, with the number MVPparamTransactionHistory lists by), land use groups
-- (1860), state exempt codes (3300), owner occupancy (3500), personal property status (9400) and
-- adjustment types (9970).
INSERT INTO T_SysType (msysTypeId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mtypeCode, mdescr, mrequired,
    mdisplayOrder, msystypevalue1, muserId, meffStatus, mchangeTimeStamp, msysTypeCategoryId)
  SELECT id, 200000000, 999999999, '2000-01-01', '9999-12-31', code, descr, 0, n, value1, 'setup', 'A', '2000-01-01', category
    FROM (VALUES
      (90, 800, 'RP', 'Real Property', 'R', 1), (90, 801, 'PP', 'Personal', 'P', 2),
      (9930, 15600, 'RPTL', 'Real Property Tax Levy', 'R', 1), (9930, 15603, 'PPTL', 'Personal Property Tax Levy', 'P', 2),
      (9000, 9101, 'STATE', 'State Tax', NULL, 1), (9000, 9102, 'CITY', 'City Tax', NULL, 2),
      (40, 4001, 'N', 'North', NULL, 1), (40, 4002, 'S', 'South', NULL, 2),
      (140, 14001, 'ST', 'Street', NULL, 1), (140, 14002, 'AVE', 'Avenue', NULL, 2),
      (170, 17001, 'PAY', 'Payment', '1', 1), (170, 17002, 'REV', 'Reversal', '2', 2),
      (1860, 186001, 'R', 'Residential', NULL, 1), (1860, 186002, 'C', 'Commercial', NULL, 2),
      (3300, 330001, 'F', 'Federal Government', NULL, 1), (3300, 330002, 'S', 'State Government', NULL, 2),
      (3500, 350001, 'H', 'Owner Occupied', NULL, 1), (3500, 350002, 'N', 'Not Owner Occupied', NULL, 2),
      (9400, 940001, 'A', 'Active', NULL, 1), (9400, 940002, 'C', 'Closed', NULL, 2),
      (9970, 997001, 'ASMT', 'Assessment Change', NULL, 1), (9970, 997002, 'CRED', 'Credit Change', NULL, 2)
    ) AS t (category, id, code, descr, value1, n);

-- BR's searches and transfers (011): one search criterion for each search type the searches read
-- (T_SearchCriteria.msearchType: 0 property, 1 deeded owner, 2 party, 3 remittance, 4 transfer;
-- type "s" is text), and the transfer parameters of all tax years with two conveyance fee bands:
-- 0.5% up to 100,000.00, then 1% plus 100.00.
INSERT INTO T_SearchCriteria (msearchcriteriaid, mbegtaxyear, mendtaxyear, mbegeffdate, mendeffdate, msearchtype,
    mcriteriatable, mcriterianame, mcriteriadescription, mcriteriatype, mcriterialength, muserid, meffstatus, mchangetimestamp) VALUES
  (1, 200000000, 999999999, '2000-01-01', '9999-12-31', 0, 'T_Property', 'mpropertyNumber', 'Property Number', 's', 20, 'setup', 'A', '2000-01-01'),
  (2, 200000000, 999999999, '2000-01-01', '9999-12-31', 1, 'T_DeededOwner', 'mname', 'Deeded Owner', 's', 60, 'setup', 'A', '2000-01-01'),
  (3, 200000000, 999999999, '2000-01-01', '9999-12-31', 2, 'T_Party', 'mname', 'Party Name', 's', 60, 'setup', 'A', '2000-01-01'),
  (4, 200000000, 999999999, '2000-01-01', '9999-12-31', 3, 'T_Remittance', 'mpropertyNumber', 'Property Number', 's', 20, 'setup', 'A', '2000-01-01'),
  (5, 200000000, 999999999, '2000-01-01', '9999-12-31', 4, 'T_TransferHistory', 'minstrumentNumber', 'Instrument Number', 's', 20, 'setup', 'A', '2000-01-01');
INSERT INTO T_TransferParameter (mTransParamID, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mAutoConveyNo, mautoDeedNo,
    mAllowMailAddrChg, mautoInstNo, mtransferFee, mallowMultOwnTxfr, mallowTrfOnPending, muserId, meffStatus, mchangeTimeStamp, museCashiering)
  VALUES (1, 200000000, 999999999, '2000-01-01', '9999-12-31', 0, 0, 0, 0, 5, 1, 1, 'setup', 'A', '2000-01-01', 0);
INSERT INTO T_ConveyanceFee (mConveyanceFeeID, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mminAmount, mmaxAmount, mpercent,
    mfixedAmount, mTransParamID, muserId, meffStatus, mchangeTimeStamp) VALUES
  (1, 200000000, 999999999, '2000-01-01', '9999-12-31', 0, 100000, 0.5, 0, 1, 'setup', 'A', '2000-01-01'),
  (2, 200000000, 999999999, '2000-01-01', '9999-12-31', 100000.01, 999999999, 1, 100, 1, 'setup', 'A', '2000-01-01');

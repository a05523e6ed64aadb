-- 011 BR jobs BR8-BR10 (credits and abatements, the state assessment (SDAT) import, reference
-- tables): what their classes need beyond the tables of 30_br_core.sql, 31_br_tables.sql and
-- 40_balancedue.sql, and the package PK_RPMHISTORY that RpmHistory calls.

-- Homestead and CityAbatement keep the enrolment years as year numbers (YearEnrolled,
-- YearFullTaxable: Integer).
ALTER TABLE T_HOMESTEAD ALTER COLUMN myearEnrolled TYPE numeric USING extract(year FROM myearEnrolled);
ALTER TABLE T_CITYABATEMENT ALTER COLUMN myearenrolled TYPE numeric USING extract(year FROM myearenrolled);
ALTER TABLE T_CITYABATEMENT ALTER COLUMN myearfulltaxable TYPE numeric USING extract(year FROM myearfulltaxable);

-- The SDAT value columns SDat_Real_TaxValues keeps besides the others (SDat_Real_ARValues':
-- 42_br_sdat_ar.sql, after 40_balancedue.sql makes its table).
ALTER TABLE T_SDAT_REAL_TAXVALUES
  ADD COLUMN mcountyexemptclass_880 varchar,
  ADD COLUMN mcountyexemptassmt_883 numeric,
  ADD COLUMN mstateexemptclass_896 varchar,
  ADD COLUMN mstateassessment_1648 numeric,
  ADD COLUMN mcountyassessment_1639 numeric,
  ADD COLUMN mstateexemptassmt_899 numeric,
  ADD COLUMN massessorcode_1094 varchar,
  ADD COLUMN mtotalassessment_1107 numeric,
  ADD COLUMN mextractseqno_1944 numeric,
  ADD COLUMN mextractreportno_1950 numeric,
  ADD COLUMN mlastactivitytype_1953_n varchar,
  ADD COLUMN mlastactivitydate_1954 varchar;
ALTER TABLE T_SDAT_NEWCONSTRUCTION ADD COLUMN mcountyexemptclass_880 varchar;

INSERT INTO T_ClassTableMap (mClassName, mTableName, mIdColumnName) VALUES
  ('SDatNewConstruction', 'T_SDAT_NEWCONSTRUCTION', 'msdatrealtaxvaluesid');

-- RpmHistory.Persist: one before/after snapshot of a property's record per row.
CREATE TABLE T_RPMHISTORY (
  mWsbl varchar(60),
  mPropertyAddress1To varchar(278),
  mPropertyAddress1From varchar(278),
  mPropertyAddress2To varchar(72),
  mPropertyAddress2From varchar(72),
  mOwnerNameTo varchar(250),
  mOwnerNameFrom varchar(250),
  mPropertyZipTo varchar(11),
  mPropertyZipFrom varchar(11),
  mPropertyTypeTo varchar(1),
  mPropertyTypeFrom varchar(1),
  mUnitTo varchar(10),
  mUnitFrom varchar(10),
  mMailToAgentTo varchar(54),
  mMailToAgentFrom varchar(54),
  mMailToAddress1To varchar(192),
  mMailToAddress1From varchar(192),
  mMailToAddress2To varchar(72),
  mMailToAddress2From varchar(72),
  mMailToAddress3To varchar(30),
  mMailToAddress3From varchar(30),
  mMailToZipTo varchar(10),
  mMailToZipFrom varchar(10),
  mDescriptionTo varchar(4000),
  mDescriptionFrom varchar(4000),
  mLotSizeTo varchar(20),
  mLotSizeFrom varchar(20),
  mLuc varchar(6),
  mZoningCode varchar(12),
  mHomeOwnerTo varchar(1),
  mHomeOwnerFrom varchar(1),
  mExemptCodeTo varchar(3),
  mExemptCodeFrom varchar(3),
  mPa_ChangeTimeStamp timestamp,
  mD_ChangeTimeStamp timestamp,
  mP_ChangeTimeStamp timestamp,
  mPropertyIdFrom numeric,
  mPropertyIdTo numeric,
  mUserId varchar(25),
  mChangeTimeStamp timestamp
);

-- Package PK_RPMHISTORY (a schema per package, as the OracleClient stand-in calls PACKAGE.PROC).
CREATE SCHEMA pk_rpmhistory;

-- The billing party of a property: its first owner (lowest party type) linked now, with its
-- street address and city as the two address lines.
CREATE FUNCTION pk_rpmhistory.GetPropertyBillingPartyInfo(p_mPropertyId numeric, p_mTaxYear numeric,
    OUT p_mPartyName varchar, OUT p_mPartyAddress1 varchar, OUT p_mPartyAddress2 varchar, OUT p_mPartyZipCode varchar)
LANGUAGE sql STABLE AS $$
  SELECT p.mname, trim(concat_ws(' ', trim(p.mstreetnumber), trim(p.mstreetname))), trim(p.mcity), trim(p.mzipcode)
    FROM T_PartyProperty pp JOIN T_Party p ON p.mpartyId = pp.mpartyId
   WHERE pp.mpropertyId = p_mPropertyId AND pp.meffStatus = 'A' AND p.meffStatus = 'A'
     AND localtimestamp BETWEEN pp.mbegEffDate AND pp.mendEffDate
     AND localtimestamp BETWEEN p.mbegEffDate AND p.mendEffDate
   ORDER BY pp.mpartyType
   LIMIT 1
$$;

-- The SDAT values of the property for the tax year (its active row now).
CREATE FUNCTION pk_rpmhistory.GetExemptStateCode(p_mPropertyId numeric, p_mTaxYear numeric, OUT p_mExemptStateCode varchar)
LANGUAGE sql STABLE AS $$
  SELECT mexempt_state_code FROM T_SDAT_REAL_TAXVALUES
   WHERE mpropertyId = p_mPropertyId AND mtaxYear = p_mTaxYear AND meffStatus = 'A'
     AND localtimestamp BETWEEN mbegEffDate AND mendEffDate
   LIMIT 1
$$;

CREATE FUNCTION pk_rpmhistory.GetHomeIndicator(p_mPropertyId numeric, p_mTaxYear numeric, OUT p_mHomeIndicator varchar)
LANGUAGE sql STABLE AS $$
  SELECT mhome_indicator FROM T_SDAT_REAL_TAXVALUES
   WHERE mpropertyId = p_mPropertyId AND mtaxYear = p_mTaxYear AND meffStatus = 'A'
     AND localtimestamp BETWEEN mbegEffDate AND mendEffDate
   LIMIT 1
$$;

CREATE FUNCTION pk_rpmhistory.GetLandUseCode(p_mPropertyId numeric, p_mTaxYear numeric, OUT p_mLandUseCode numeric)
LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN trim(mlanduse_code) ~ '^[0-9]+$' THEN trim(mlanduse_code)::numeric END FROM T_SDAT_REAL_TAXVALUES
   WHERE mpropertyId = p_mPropertyId AND mtaxYear = p_mTaxYear AND meffStatus = 'A'
     AND localtimestamp BETWEEN mbegEffDate AND mendEffDate
   LIMIT 1
$$;

CREATE PROCEDURE pk_rpmhistory.InsertRpmHistory(p_mWsbl varchar,
    p_mPropertyAddress1To varchar, p_mPropertyAddress1From varchar, p_mPropertyAddress2To varchar, p_mPropertyAddress2From varchar,
    p_mOwnerNameTo varchar, p_mOwnerNameFrom varchar, p_mPropertyZipTo varchar, p_mPropertyZipFrom varchar,
    p_mPropertyTypeTo varchar, p_mPropertyTypeFrom varchar, p_mUnitTo varchar, p_mUnitFrom varchar,
    p_mMailToAgentTo varchar, p_mMailToAgentFrom varchar, p_mMailToAddress1To varchar, p_mMailToAddress1From varchar,
    p_mMailToAddress2To varchar, p_mMailToAddress2From varchar, p_mMailToAddress3To varchar, p_mMailToAddress3From varchar,
    p_mMailToZipTo varchar, p_mMailToZipFrom varchar, p_mDescriptionTo varchar, p_mDescriptionFrom varchar,
    p_mLotSizeTo varchar, p_mLotSizeFrom varchar, p_mLuc varchar, p_mZoningCode varchar,
    p_mHomeOwnerTo varchar, p_mHomeOwnerFrom varchar, p_mExemptCodeTo varchar, p_mExemptCodeFrom varchar,
    p_pa_Changetimestamp timestamp, p_d_ChangeTimestamp timestamp, p_p_Changetimestamp timestamp,
    p_mPropertyIdFrom numeric, p_mPropertyIdTo numeric, p_mUserId varchar)
LANGUAGE sql AS $$
  INSERT INTO T_RPMHISTORY VALUES (p_mWsbl,
    p_mPropertyAddress1To, p_mPropertyAddress1From, p_mPropertyAddress2To, p_mPropertyAddress2From,
    p_mOwnerNameTo, p_mOwnerNameFrom, p_mPropertyZipTo, p_mPropertyZipFrom,
    p_mPropertyTypeTo, p_mPropertyTypeFrom, p_mUnitTo, p_mUnitFrom,
    p_mMailToAgentTo, p_mMailToAgentFrom, p_mMailToAddress1To, p_mMailToAddress1From,
    p_mMailToAddress2To, p_mMailToAddress2From, p_mMailToAddress3To, p_mMailToAddress3From,
    p_mMailToZipTo, p_mMailToZipFrom, p_mDescriptionTo, p_mDescriptionFrom,
    p_mLotSizeTo, p_mLotSizeFrom, p_mLuc, p_mZoningCode,
    p_mHomeOwnerTo, p_mHomeOwnerFrom, p_mExemptCodeTo, p_mExemptCodeFrom,
    p_pa_Changetimestamp, p_d_ChangeTimestamp, p_p_Changetimestamp,
    p_mPropertyIdFrom, p_mPropertyIdTo, p_mUserId, localtimestamp)
$$;

-- 011 BR: the views the BR jobs' SQL reads (006 Tran.6 getRealProperty, Tran.4 searchRealProperty).
-- They stand over tables of 40_balancedue.sql (T_Property, T_SpecialAssessment) and
-- 31_br_tables.sql, so they load after both.

-- Tran.getRealProperty: a property row with its deeded owner (mDO*) and description (mD*) rows,
-- in the column order RealProperty.unPackMe reads (giFILLREALPROPERTYVIEW); the caller filters
-- each part's status and tax years. realType is the property's sub type (insertProperty's
-- misubType); a parcel type is kept nowhere, so it reads as null.
CREATE VIEW Property_V AS
SELECT p.mpropertyId,
       p.mbegTaxYear,
       p.mendTaxYear,
       p.mbegEffDate,
       p.mendEffDate,
       p.mpropertyType,
       p.mpropertyNumber,
       p.mpropertyNum1,
       p.mpropertyNum2,
       p.mroutingNumber,
       p.mmapNumber,
       p.mpoliticalTownship,
       p.muserId,
       p.meffStatus,
       p.mchangeTimeStamp,
       p.mdeededOwnerId,
       p.mcamaId,
       p.mmanufId,
       NULL::numeric AS mparcelType,
       o.mbegEffDate AS mDOBegEffDate,
       o.mendEffDate AS mDOEndEffDate,
       o.mbegTaxYear AS mDOBegTaxYear,
       o.mendTaxYear AS mDOEndTaxYear,
       o.mname,
       o.muserId AS mDOUserId,
       o.meffStatus AS mDOEffStatus,
       o.mchangeTimeStamp AS mDOChangeTimeStamp,
       d.mdescriptionId AS mDDescriptionId,
       d.mbegTaxYear AS mDBegTaxYear,
       d.mendTaxYear AS mDEndTaxYear,
       d.mbegEffDate AS mDBegEffDate,
       d.mendEffDate AS mDEndEffDate,
       d.mlegalDescription,
       d.mlocStrDir,
       d.mlocStrNo,
       d.mlocStrName,
       d.mlocStrSuffix,
       d.mlocCity,
       d.mlocState,
       d.mlocZipCode,
       d.mlocDescription,
       d.muserId AS mDUserId,
       d.meffStatus AS mDEffStatus,
       d.mchangeTimeStamp AS mDChangeTimeStamp,
       d.mlocStrNo2,
       d.mlocStrPreType,
       d.mlocStrSuffixDir,
       d.mcountry,
       d.msecondaryAddress,
       p.msubType AS mrealType,
       p.macres,
       p.mqtrQtrSec,
       p.mqtrSec,
       p.msec,
       p.mtownship,
       p.mrange,
       p.msubdivision,
       p.msubSection,
       p.mblock,
       p.mplat,
       p.mpropertyClass,
       p.mzoningCode,
       p.museCode,
       p.mnumberHouseholds,
       p.mneighborhood,
       p.mcensusTract,
       p.mfrontFootage,
       p.mnewConstruction,
       p.mwatershed,
       p.mdeedVolume,
       p.mdeedPage,
       p.mplatBook,
       p.mplatPage,
       p.mmapBook,
       p.mmapPage,
       p.mpenRemitApplNumber,
       p.mexemptApplNumber,
       p.mauditorCode,
       p.mtreasurerCode,
       p.mclassExtension,
       p.msuspend,
       p.mbusinesstypecode,
       p.mlotsize,
       p.mgroundRentFlag,
       p.mgroundRentAmount,
       p.mdelFlag
  FROM T_Property p
  JOIN T_DeededOwner o ON o.mdeededOwnerId = p.mdeededOwnerId
  JOIN T_Description d ON d.mpropertyId = p.mpropertyId;

CREATE VIEW RealProperty_V AS SELECT * FROM Property_V WHERE mpropertyType NOT IN (801, 802);

-- The same for personal property (property type 801) and utility property (802).
CREATE VIEW PersonalProperty_V AS SELECT * FROM Property_V WHERE mpropertyType = 801;
CREATE VIEW UtilityProperty_V AS SELECT * FROM Property_V WHERE mpropertyType = 802;

-- Tran.searchRealProperty: the special-assessment bill type of a property in a tax year
-- (outer-joined on mpropertyId and mtaxYear).
CREATE VIEW vwSpecialAssessment AS
SELECT DISTINCT mpropertyId, mtaxYear, mbillType
  FROM T_SpecialAssessment
 WHERE meffStatus = 'A';

-- Schema of 002 CS's locks, flags, preferences, application log, customer info and interface
-- control records, as TR's SQL for them implies (Tran, Tran.2, Tran.3, Tran.7, Tran.8, Tran.9,
-- Tran.10 select and insert lists; InterfaceControl's Base properties), with the T_ClassTableMap
-- rows of the CS classes that persist through Base by their msOBJECTNAME.
-- Oracle NUMBER -> numeric, DATE -> timestamp, VARCHAR2 -> varchar.

CREATE TABLE T_Concurrent (
  mconcurrentId numeric,
  mlockedTimeStamp timestamp,
  mmachineId varchar,
  muserId varchar,
  mobjectType varchar,
  mobjectId numeric,
  mtaxYear numeric,
  mlockType numeric,
  mlockingFunction varchar
);

CREATE TABLE T_Flag (
  mflagId numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  mobjectType varchar,
  mobjectId numeric,
  mflagType numeric,
  mnote varchar,
  mflagState numeric,
  mflagOrigin numeric,
  muserRemovable numeric,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_Preference (
  mpreferenceId numeric,
  mactivebarLayoutPath varchar,
  mstartUpFunction varchar,
  mkeepFormsVisible numeric,
  mmaximizeForm numeric,
  muserId varchar,
  mchangeTimeStamp timestamp,
  mcustomerInfoId numeric,
  muserProfileId numeric,
  mcalendarId numeric,
  mlogSQLQuery numeric,
  mfindResultLimit numeric
);

CREATE TABLE T_AppLog (
  mappLogId numeric,
  mappLogType numeric,
  mtimeStamp timestamp,
  merrorNumber numeric,
  mdescr varchar,
  muserId varchar,
  mmachineId varchar,
  mappFunction varchar,
  mobject varchar,
  moperation varchar,
  maction varchar
);

CREATE TABLE T_CustomerInfo (
  mcustomerInfoId numeric,
  mbegTaxYear numeric,
  mendTaxYear numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  mcustomerNumber numeric,
  mcustomerDescr varchar,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_InterfaceControl (
  minterfaceControlId numeric,
  minterfaceType varchar,
  mfileName varchar,
  mfileReference varchar,
  mfileDate timestamp,
  mioStep varchar,
  mioStatus varchar,
  mioMessage varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

INSERT INTO T_ClassTableMap (mClassName, mTableName, mIdColumnName) VALUES
  ('InterfaceControl', 'T_InterfaceControl', 'minterfaceControlId'),
  ('Panel', 'T_Panel', 'mpanelId');

-- Schema of 002 CS's security and calendar records (security, control rights, tax calendar), as
-- TR's SQL for them implies (Tran.3, Tran.5, Tran.8, Tran.10, Tran.11, Tran.12 select and insert
-- lists), with the T_ClassTableMap rows of the CS classes that persist through Base.
-- Oracle NUMBER -> numeric, DATE -> timestamp, VARCHAR2 -> varchar.

CREATE TABLE T_Policy (
  mpolicyId numeric,
  mloginLockout numeric,
  mvalidTillCancel numeric,
  mcaseSensitive numeric,
  mUserProfileExpireDays numeric,
  mminPswrdLength numeric,
  mmaxPswrdLength numeric,
  mminUserIdLength numeric,
  mmaxUserIdLength numeric,
  mpswrdUniqueCount numeric,
  menforcePswrdMask numeric,
  mtimeOutMinutes numeric,
  mchgPswrdNextLogon numeric,
  mpswrdExpireDays numeric,
  mgraceLogons numeric,
  mstrictEnforce numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_UserProfile (
  muserProfileId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserName varchar,
  mgoodFromDate timestamp,
  mgoodUntilDate timestamp,
  muserExternalId varchar,
  muserPassword varchar,
  mpswrdExpireDate timestamp,
  mdescription varchar,
  mlockedOut numeric,
  mchgPswrdNextLogon numeric,
  mgraceLogonCount numeric,
  mpswrdChngInDays numeric,
  mdefaultLogins numeric,
  mnumOfDaysToExpire numeric,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_PriorPassword (
  mpriorPasswordId numeric,
  mpriorPassword varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp,
  muserProfileId numeric
);

CREATE TABLE T_Responsibility (
  mresponsibilityId numeric,
  mhomeForm varchar,
  mdefault numeric,
  muserProfileId numeric,
  mroleId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_SecApplication (
  msecApplicationId numeric,
  mname varchar,
  mdbUserId varchar,
  mdsn varchar,
  mdescription varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_SecAttribute (
  msecAttributeId numeric,
  mname varchar,
  msecApplicationId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_Group (
  mgroupId numeric,
  mgroupName varchar,
  mdescription varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_Role (
  mroleId numeric,
  mroleName varchar,
  mdefaultForm varchar,
  mgroupId numeric,
  mroleDescription varchar,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_RoleAttribute (
  mroleAttributeId numeric,
  maccessLevel numeric,
  mroleId numeric,
  msecAttributeId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_AppFunction (
  mappFunctionId numeric,
  mname varchar,
  mdescription varchar,
  mprimaryForm numeric,
  mnavigational numeric,
  mimage varchar,
  msecApplicationId numeric,
  mparentAppFunctionId numeric,
  mtreeString varchar,
  mformName varchar,
  mtabNumber numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_RoleFunction (
  mroleFunctionId numeric,
  mroleId numeric,
  mpanelItemId numeric,
  mdefaultForm varchar,
  mcanView numeric,
  mcanCreate numeric,
  mcanUpdate numeric,
  mcanDelete numeric,
  mcanExecute numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_RoleControl (
  mroleControlId numeric,
  mroleFunctionId numeric,
  mpanelItemControlId numeric,
  mcanView numeric,
  mcanEdit numeric,
  mcanHide numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_Panel (
  mpanelId numeric,
  mpanelName varchar,
  mpanelDescription varchar,
  mpanelLevel numeric,
  mparentPanelId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_PanelItem (
  mpanelItemId numeric,
  mpanelId numeric,
  mpanelItemName varchar,
  mpanelItemDescription varchar,
  mpanelItemType varchar,
  menglishName varchar,
  mtabNumber numeric,
  mformName varchar,
  mprimaryForm varchar,
  mparenPanelItemId numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_PanelItemControl (
  mpanelItemControlId numeric,
  mpanelItemId numeric,
  mcontrolName varchar,
  mcontrolType varchar,
  mcontrolDescription varchar,
  mparentControlId numeric,
  mcontrolLabel varchar,
  mdisplayLabel varchar,
  mlabelControlName varchar,
  menglishName varchar,
  mpositionX numeric,
  mpositionY numeric,
  msecurityFlag numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_Calendar (
  mcalendarId numeric,
  mtaxYear numeric,
  mdescr varchar,
  mdescrShort varchar,
  mopenStatus varchar,
  mpropertyType numeric DEFAULT 800,  -- TR's insertCalendar writes none; every calendar is 800
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_CalendarComponentType (
  mcalendarComponentTypeId numeric,
  mdescr varchar,
  mdateRangeType numeric,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

CREATE TABLE T_CalendarComponent (
  mcalendarComponentId numeric,
  mcalendarId numeric,
  mcalendarComponentTypeId numeric,
  mdescr varchar,
  mbegDate timestamp,
  mendDate timestamp,
  mbegEffDate timestamp,
  mendEffDate timestamp,
  muserId varchar,
  meffStatus varchar,
  mchangeTimeStamp timestamp
);

-- Classes that persist through Base, by their msOBJECTNAME.
INSERT INTO T_ClassTableMap (mClassName, mTableName, mIdColumnName) VALUES
  ('UserProfile', 'T_UserProfile', 'muserProfileId'),
  ('Group', 'T_Group', 'mgroupId'),
  ('Role', 'T_Role', 'mroleId'),
  ('Responsibility', 'T_Responsibility', 'mresponsibilityId'),
  ('RoleFunction', 'T_RoleFunction', 'mroleFunctionId'),
  ('RoleControl', 'T_RoleControl', 'mroleControlId'),
  ('AppFunction', 'T_AppFunction', 'mappFunctionId'),
  ('PanelItem', 'T_PanelItem', 'mpanelItemId'),
  ('PanelItemControl', 'T_PanelItemControl', 'mpanelItemControlId');

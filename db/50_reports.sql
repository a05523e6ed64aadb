-- Report catalog of the report stack (003 ReportLib's ReportConfiguration reads it through the three
-- views). Columns as ReportConfiguration, DataRepository and ReportFormatter read them. REPORTID 0
-- is the 'default' entry whose attributes every report gets (getCatalog lists REPORTID > 0 only).

CREATE TABLE T_REPORTCATALOG (
  REPORTID numeric PRIMARY KEY,
  REPORTNAME varchar NOT NULL UNIQUE,
  RPTFILENAME varchar,
  REPORTDESCRIPTION varchar,
  SQLCOMMANDTYPE varchar(1),
  SQLCOMMANDTEXT varchar,
  FORMCLASSNAME varchar,
  RESULTFILEPATH varchar
);

-- PARAMETEROPTIONAL holds the direction: I(n), O(ut), B(oth) or R(eturn value).
CREATE TABLE T_REPORTPARAMETER (
  REPORTID numeric NOT NULL REFERENCES T_REPORTCATALOG,
  PARAMETERNAME varchar NOT NULL,
  PARAMETERDATATYPE varchar,
  PARAMETERDATASIZE numeric,
  PARAMETEROPTIONAL varchar(1),
  PARAMETERDEFAULT varchar,
  PRIMARY KEY (REPORTID, PARAMETERNAME)
);

CREATE TABLE T_REPORTATTRIBUTE (
  REPORTID numeric NOT NULL REFERENCES T_REPORTCATALOG,
  REPORTAREA varchar NOT NULL,
  ATTRIBUTENAME varchar NOT NULL,
  ATTRIBUTEVALUE varchar,
  PRIMARY KEY (REPORTID, REPORTAREA, ATTRIBUTENAME)
);

CREATE VIEW V_REPORTCATALOG AS
  SELECT REPORTID, REPORTNAME, RPTFILENAME, REPORTDESCRIPTION, SQLCOMMANDTYPE, SQLCOMMANDTEXT,
         FORMCLASSNAME, RESULTFILEPATH
    FROM T_REPORTCATALOG;

CREATE VIEW V_REPORTPARAMETERSBYREPORTNAME AS
  SELECT c.REPORTNAME, p.PARAMETERNAME, p.PARAMETERDATATYPE, p.PARAMETERDATASIZE,
         p.PARAMETEROPTIONAL, p.PARAMETERDEFAULT
    FROM T_REPORTPARAMETER p JOIN T_REPORTCATALOG c ON c.REPORTID = p.REPORTID;

CREATE VIEW V_REPORTATTRIBUTESBYREPORTNAME AS
  SELECT c.REPORTID, c.REPORTNAME, a.REPORTAREA, a.ATTRIBUTENAME, a.ATTRIBUTEVALUE
    FROM T_REPORTATTRIBUTE a JOIN T_REPORTCATALOG c ON c.REPORTID = a.REPORTID;

INSERT INTO T_REPORTCATALOG (REPORTID, REPORTNAME, REPORTDESCRIPTION) VALUES (0, 'default', 'Attributes every report gets');

-- The 'default' attributes ReportFormatter gives every report: fonts of the report areas, number
-- formats and the page.
INSERT INTO T_REPORTATTRIBUTE (REPORTID, REPORTAREA, ATTRIBUTENAME, ATTRIBUTEVALUE) VALUES
  (0, 'detail', 'fontface', 'Arial'),
  (0, 'detail', 'fontsize', '9'),
  (0, 'pheader', 'fontface', 'Arial'),
  (0, 'pheader', 'fontsize', '10'),
  (0, 'pheader', 'fontstyle', 'bold'),
  (0, 'currencyfield', 'decimalplaces', '2'),
  (0, 'numberfield', 'decimalplaces', '0'),
  (0, 'page', 'orientation', 'portrait'),
  (0, 'page', 'topMargin', '720'),
  (0, 'page', 'bottomMargin', '720'),
  (0, 'page', 'leftMargin', '720'),
  (0, 'page', 'rightMargin', '720');

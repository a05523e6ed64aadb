-- Report jobs of the report stack: the delinquent status update that 008 StatusProcessor runs
-- (package PK_ReportDelinquent), ADDREPORTSECURITYSAFE that 012 RegsterSecurityRoles calls, and
-- the catalog rows of the reports these jobs make.

-- A batch of the selected tax details: made by a selection procedure, reported on, then executed
-- and emptied by ExecuteBatch.
CREATE TABLE T_REPORTDELINQUENTBATCH (
  MBATCHID numeric NOT NULL,
  MTAXDETAILID numeric,
  MPROPERTYID numeric,
  MTAXYEAR numeric,
  MBALANCE_DUE numeric
);

-- The delinquent status a batch execution gives each of its tax details.
CREATE TABLE T_DELINQUENTDETAIL (
  MBATCHID numeric,
  MTAXDETAILID numeric,
  MPROPERTYID numeric,
  MTAXYEAR numeric,
  MBALANCE_DUE numeric,
  MDELINQUENTDATE timestamp
);

CREATE SCHEMA pk_reportdelinquent;
CREATE SEQUENCE pk_reportdelinquent.batchid START 1;

-- PK_ReportDelinquent.SelectDelinquent(pTaxYear, pCount OUT, pBatchId OUT): the tax year's active
-- tax details, current today, with a balance due and not yet delinquent, as a new batch. No rows: count 0, batch 0.
CREATE FUNCTION pk_reportdelinquent.selectdelinquent(ptaxyear numeric, OUT pcount numeric, OUT pbatchid numeric) AS $$
BEGIN
    pbatchid := nextval('pk_reportdelinquent.batchid');
    INSERT INTO T_REPORTDELINQUENTBATCH (MBATCHID, MTAXDETAILID, MPROPERTYID, MTAXYEAR, MBALANCE_DUE)
        SELECT pbatchid, t.MTAXDETAILID, t.MPROPERTYID, t.MTAXYEAR, t.MBALANCE_DUE
          FROM T_TAXDETAIL t
         WHERE t.MTAXYEAR = ptaxyear
           AND t.MEFFSTATUS = 'A'
           AND LOCALTIMESTAMP BETWEEN t.MBEGEFFDATE AND t.MENDEFFDATE
           AND t.MBALANCE_DUE > 0
           AND NOT EXISTS (SELECT 1 FROM T_DELINQUENTDETAIL d WHERE d.MTAXDETAILID = t.MTAXDETAILID);
    GET DIAGNOSTICS pcount = ROW_COUNT;
    IF pcount = 0 THEN
        pbatchid := 0;
    END IF;
END;
$$ LANGUAGE plpgsql;

-- PK_ReportDelinquent.ExecuteBatch(pBatchId): marks the batch's tax details delinquent, then
-- deletes the batch.
CREATE PROCEDURE pk_reportdelinquent.executebatch(pbatchid numeric) AS $$
BEGIN
    INSERT INTO T_DELINQUENTDETAIL (MBATCHID, MTAXDETAILID, MPROPERTYID, MTAXYEAR, MBALANCE_DUE, MDELINQUENTDATE)
        SELECT b.MBATCHID, b.MTAXDETAILID, b.MPROPERTYID, b.MTAXYEAR, b.MBALANCE_DUE, LOCALTIMESTAMP
          FROM T_REPORTDELINQUENTBATCH b
         WHERE b.MBATCHID = pbatchid;
    DELETE FROM T_REPORTDELINQUENTBATCH WHERE MBATCHID = pbatchid;
END;
$$ LANGUAGE plpgsql;

-- ADDREPORTSECURITYSAFE(description, menu path, security name): the report as an application
-- function of that name, so roles can be granted it. Safe to repeat: an active function of the
-- name gets the new description and path instead of a second row.
CREATE PROCEDURE addreportsecuritysafe(mreportdescin varchar, mreportpathin varchar, mreportsecuritynamein varchar) AS $$
BEGIN
    UPDATE T_AppFunction
       SET mdescription = mreportdescin, mtreeString = mreportpathin, mchangeTimeStamp = LOCALTIMESTAMP
     WHERE mname = mreportsecuritynamein AND meffStatus = 'A';
    IF NOT FOUND THEN
        INSERT INTO T_AppFunction (mappFunctionId, mname, mdescription, mprimaryForm, mnavigational,
                                   mtreeString, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp)
            SELECT coalesce(max(mappFunctionId), 0) + 1, mreportsecuritynamein, mreportdescin, 0, 0,
                   mreportpathin, LOCALTIMESTAMP, TIMESTAMP '9999-12-31', current_user, 'A', LOCALTIMESTAMP
              FROM T_AppFunction;
    END IF;
END;
$$ LANGUAGE plpgsql;

-- Catalog rows: the delinquent listing printed for a status-update batch, the same listing on
-- simulated rows (type N: the host sets ReportFactory.Simulation), the import results (data set
-- supplied by ImportTracker), and the two setup listings of reports.
INSERT INTO T_REPORTCATALOG (REPORTID, REPORTNAME, RPTFILENAME, REPORTDESCRIPTION, SQLCOMMANDTYPE, SQLCOMMANDTEXT) VALUES
  (5301, 'Delinquent Tax Listing', 'DelinquentTaxListing.rpt', 'Delinquent Tax Listing', 'B',
   'SELECT b.MBATCHID, b.MPROPERTYID, b.MTAXYEAR, b.MBALANCE_DUE FROM T_REPORTDELINQUENTBATCH b WHERE b.MBATCHID = :pBatchId ORDER BY b.MPROPERTYID'),
  (5305, 'Simulated Delinquent Tax Listing', 'DelinquentTaxListing.rpt', 'Delinquent Tax Listing on simulated rows', 'N', NULL),
  (5302, 'Import Results', 'ImportResults.rpt', 'Import Results', 'D', NULL),
  (5303, 'Report Catalog Listing', 'ReportCatalogListing.rpt', 'Report Catalog Listing', 'T',
   'SELECT REPORTNAME, REPORTDESCRIPTION, SQLCOMMANDTYPE FROM V_REPORTCATALOG WHERE REPORTID > 0 ORDER BY REPORTNAME'),
  (5304, 'Report Security Listing', 'ReportSecurityListing.rpt', 'Report Security Listing', 'T',
   'SELECT MNAME, MDESCRIPTION, MTREESTRING FROM T_AppFunction WHERE MTREESTRING LIKE :pPath AND MEFFSTATUS = ''A'' ORDER BY MTREESTRING');

INSERT INTO T_REPORTPARAMETER (REPORTID, PARAMETERNAME, PARAMETERDATATYPE, PARAMETERDATASIZE, PARAMETEROPTIONAL, PARAMETERDEFAULT) VALUES
  (5301, 'pBatchId', 'number', 10, 'I', '0'),
  (5304, 'pPath', 'varchar', 255, 'I', 'Reports:%');

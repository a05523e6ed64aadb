-- 011 BR jobs BR5, BR7: the views and tables over 40_balancedue.sql's payment and bill tables
-- that 006 Tran's payment and bill lookups read, so they load after it.

-- A bill's lines with their bill (Tran.getTDLForPropTaxYear and the lookups "for a bill"):
-- the current active lines of current active bills.
CREATE VIEW TAXDETAIL_DETAILLINE_V AS
SELECT tdl.*, td.mtaxbillno, td.mbilldate, td.mbill_seq_number, td.mbilltype, td.mbillsubtype,
       td.mtaxdetailreason, td.mbilledstatus, td.mhome_indicator
  FROM T_TAXDETAILLINE tdl
  JOIN T_TAXDETAIL td ON td.mtaxdetailid = tdl.mtaxdetailid
 WHERE tdl.meffstatus = 'A' AND localtimestamp BETWEEN tdl.mbegeffdate AND tdl.mendeffdate
   AND td.meffstatus = 'A' AND localtimestamp BETWEEN td.mbegeffdate AND td.mendeffdate;

-- The current details of good payments: not voided and without a bad-check, abatement or void
-- reason (the rule of Tran.getDistribution's transaction type 1).
CREATE VIEW GOODPAYMENTS_V AS
SELECT pd.mpaymentdetailid, pd.mpaymentid, pd.mtaxdetaillineid, pd.mamount, pd.mtaxintandpenalty,
       pd.merndiscount, pd.mpaymentappliedfor, p.mpropertyid, p.mtaxyear, p.mremittanceid,
       p.meffective_date, p.mpay_date, p.mamt_paid
  FROM T_PAYMENT p
  JOIN T_PAYMENTDETAIL pd ON pd.mpaymentid = p.mpaymentid
 WHERE p.meffstatus = 'A' AND localtimestamp BETWEEN p.mbegeffdate AND p.mendeffdate
   AND pd.meffstatus = 'A' AND localtimestamp BETWEEN pd.mbegeffdate AND pd.mendeffdate
   AND coalesce(p.mstatus, ' ') <> 'V'
   AND coalesce(p.mbadcheckreason, 0) = 0 AND coalesce(p.mabate_reason, 0) = 0
   AND coalesce(p.mvoidreason, 0) = 0;

-- The payments taken in before the books were opened (Tran.getFuturePayForBackBook), in
-- T_PAYMENT's form.
CREATE TABLE INITIALPAYMENTS (LIKE T_PAYMENT);

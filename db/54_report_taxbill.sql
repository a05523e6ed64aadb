-- Tax bill print batches (012 TaxBillCalculator, TaxBillExporter, MVPTaxBillDemonstrator): the
-- package PK_ReportTaxBill and the tables its routines fill. A queued bill is an active
-- T_PRINTSTATUS row (T_PRINTSTATUSN for queue type N) whose MReqPrintStatus is not 0; UpdateQueue
-- sets it to 0 once the batch is printed. Queue types: W (blank), N, Q, 1 (one-off).

ALTER TABLE T_REPORTTAXBILLBATCHCONTROL
    ADD COLUMN mTaxYear numeric,
    ADD COLUMN mBillType numeric,
    ADD COLUMN mQueueType varchar(1),
    ADD COLUMN mUserId varchar(15),
    ADD COLUMN mDateCreated timestamp,
    ADD COLUMN mRecordCount numeric,
    ADD COLUMN mDateFinished timestamp;

-- One row per bill of a batch: CreateBatch/AppendBatch write the header, SetServiceFee,
-- UpdateStubMessages, SetTaxBillTitles and AddNewPage fill it, FinishBills rolls the bill's
-- statement and schedule lines into it. TaxBillExporter writes every column.
ALTER TABLE T_REPORTTAXBILLBATCHDATA
    ADD COLUMN mPrintStatusId numeric,
    ADD COLUMN mPrintStatus numeric,
    ADD COLUMN mPrintOrder numeric,
    ADD COLUMN mBillType numeric,
    ADD COLUMN mZipCode varchar(10),
    ADD COLUMN mIsDelinquent varchar(1),
    ADD COLUMN mIsSpecBen varchar(1),
    ADD COLUMN mTitleBillType numeric,
    ADD COLUMN mMessage1 varchar(128),
    ADD COLUMN mMessage2 varchar(128),
    ADD COLUMN mNewPage numeric,
    ADD COLUMN mApplicationType varchar(3),
    ADD COLUMN mAmount numeric,
    ADD COLUMN mStatement varchar,
    ADD COLUMN mSchedule varchar,
    ADD COLUMN F992_SERVICEFEE numeric;

-- Report wording: BillType is the demonstrator's type name ('Default', 'real', ...), mBillType the
-- master bill type the exporter reads (15600, ...). mIndex places a field in the FetchCursor export.
CREATE TABLE T_REPORTTAXBILLPARAMETERS (
    BillType varchar(10),
    mBillType numeric,
    FieldName varchar(30),
    TextValue varchar(512),
    mIndex numeric
);

CREATE TABLE T_REPORTTAXBILLSTATEMENT (
    mTaxBillBatchId numeric,
    mPrintStatusId numeric,
    mTaxYear numeric,
    mPropertyId numeric,
    mLine numeric,
    mDescr varchar(255),
    mAmount numeric,
    mAssessment numeric,
    mRate numeric,
    mTaxDetailLineId numeric,
    mTaxDetailId numeric,
    mPaymentId numeric,
    mFundProfileId numeric,
    mFundId numeric,
    mFundType numeric
);

CREATE TABLE T_REPORTTAXBILLSCHEDULE (
    mTaxBillBatchId numeric,
    mPrintStatusId numeric,
    mTaxYear numeric,
    mPropertyId numeric,
    mType varchar(2),
    mLine numeric,
    mDate timestamp,
    mDeltaAmount numeric,
    mNetAmount numeric,
    mOriginalAmount numeric,
    mTaxDetailId numeric,
    mBill_Seq_Number numeric
);

CREATE TABLE T_REPORTTAXBILLAMOUNTDUE (
    mRunDate timestamp,
    mBillType numeric,
    mTaxYear numeric,
    mPropertyId numeric,
    mPropertyType numeric,
    mLine numeric,
    mDescr varchar(255),
    mAssessment numeric,
    mRate numeric,
    mAmount numeric,
    mFundProfileId numeric,
    mFundId numeric,
    mFundType numeric,
    mTaxDetailLineId numeric,
    mTaxDetailId numeric,
    mPaymentId numeric,
    mBillSubType varchar(2),
    mInconTaxBillFlag varchar(1)
);

CREATE TABLE T_TAXBALANCEDUE (
    mPropertyId numeric,
    mBillType numeric,
    mFiscalYear numeric,
    mTaxYear numeric,
    mTaxDetailId numeric,
    mBilledStatus numeric,
    mNext_Int_Date timestamp,
    mLastPayDate timestamp,
    mBalanceDueDate timestamp,
    mBalanceDue numeric,
    mInterestAndPenalty numeric,
    mDiscount numeric,
    mNetTaxAmount numeric,
    mCityTax numeric,
    mStateTax numeric,
    mCityAtc numeric,
    mStateAtc numeric,
    mCityHtc numeric,
    mStateHtc numeric,
    mTotalTaxes numeric,
    mTotalCharges numeric,
    mTotalIntPens numeric,
    mTotalCredits numeric,
    mTotalOther numeric,
    mTotalPayments numeric,
    mTaxSaleFlag varchar(1),
    mAllDue numeric,
    mAsOfDate timestamp,
    mCount numeric
);

CREATE SCHEMA pk_reporttaxbill;

CREATE SEQUENCE pk_reporttaxbill.batchid;

-- The queued bills a count or batch takes. 0 (or -1 for the property, null for the user) means any.
CREATE FUNCTION pk_reporttaxbill.queue(pqueuetype varchar, ptaxyear numeric, pbilltype numeric,
    ppropertytype numeric, pprintstatus numeric, ppropertyid numeric, puserid varchar)
RETURNS TABLE (mprintstatusid numeric, mpropertyid numeric, mtaxyear numeric, mbilltype numeric,
    mprintstatus numeric, mprintorder numeric) AS $$
    SELECT q.id, q.mpropertyid, q.mtaxyear, q.mbilltype, q.mprintstatus, q.mprintorder
      FROM (SELECT MPRINTSTATUSID AS id, mpropertyid, mtaxyear, mbilltype, mprintstatus, NULL::numeric AS mprintorder,
                   mreqprintstatus, mpropertytype, muserid, meffstatus
              FROM T_PRINTSTATUS WHERE pqueuetype <> 'N'
            UNION ALL
            SELECT MPRINTSTATUSNID, mpropertyid, mtaxyear, mbilltype, mprintstatus, mprintorder,
                   mreqprintstatus, mpropertytype, muserid, meffstatus
              FROM T_PRINTSTATUSN WHERE pqueuetype = 'N') q
     WHERE q.meffstatus = 'A' AND coalesce(q.mreqprintstatus, 0) <> 0
       AND q.mtaxyear = ptaxyear
       AND (coalesce(pbilltype, 0) = 0 OR q.mbilltype = pbilltype)
       AND (coalesce(ppropertytype, 0) = 0 OR q.mpropertytype = ppropertytype)
       AND (coalesce(pprintstatus, 0) = 0 OR q.mprintstatus = pprintstatus)
       AND (coalesce(ppropertyid, -1) = -1 OR q.mpropertyid = ppropertyid)
       AND (puserid IS NULL OR q.muserid = puserid)
     ORDER BY q.mprintorder, q.id;
$$ LANGUAGE sql;

CREATE FUNCTION pk_reporttaxbill.getprintstatuscount(pqueuetype varchar, ptaxyear numeric, pbilltype numeric,
    ppropertytype numeric, pprintstatus numeric, pbatchsize numeric, puserid varchar, OUT pcursor refcursor) AS $$
BEGIN
    OPEN pcursor FOR
        SELECT CASE WHEN coalesce(pbatchsize, 0) > 0 THEN least(count(*), pbatchsize) ELSE count(*) END AS mcount
          FROM pk_reporttaxbill.queue(pqueuetype, ptaxyear, pbilltype, ppropertytype, pprintstatus, -1, puserid);
END;
$$ LANGUAGE plpgsql;

-- Adds the queued bills (a one-off batch: the one property's bill) to the batch as header rows.
CREATE FUNCTION pk_reporttaxbill.addbills(pbatchid numeric, pqueuetype varchar, ptaxyear numeric, pbilltype numeric,
    ppropertytype numeric, pbatchsize numeric, ppropertyid numeric, puserid varchar, pprintstatus numeric)
RETURNS void AS $$
BEGIN
    IF pqueuetype = '1' THEN
        INSERT INTO T_REPORTTAXBILLBATCHDATA (mtaxbillbatchid, mdatecreated, mprintstatusid, mpropertyid, mtaxyear,
               mbilltype, mprintstatus, mpropertynumber)
        SELECT pbatchid, LOCALTIMESTAMP,
               coalesce((SELECT q.mprintstatusid FROM pk_reporttaxbill.queue('W', ptaxyear, pbilltype, 0, 0, ppropertyid, NULL) q LIMIT 1), 0),
               ppropertyid, ptaxyear, pbilltype, coalesce(pprintstatus, 0),
               (SELECT max(p.mpropertynumber) FROM T_PROPERTY p WHERE p.mpropertyid = ppropertyid);
    ELSE
        INSERT INTO T_REPORTTAXBILLBATCHDATA (mtaxbillbatchid, mdatecreated, mprintstatusid, mpropertyid, mtaxyear,
               mbilltype, mprintstatus, mprintorder, mpropertynumber)
        SELECT pbatchid, LOCALTIMESTAMP, q.mprintstatusid, q.mpropertyid, q.mtaxyear, q.mbilltype, q.mprintstatus,
               q.mprintorder, (SELECT max(p.mpropertynumber) FROM T_PROPERTY p WHERE p.mpropertyid = q.mpropertyid)
          FROM pk_reporttaxbill.queue(pqueuetype, ptaxyear, pbilltype, ppropertytype, pprintstatus, ppropertyid, puserid) q
         LIMIT CASE WHEN coalesce(pbatchsize, 0) > 0 THEN pbatchsize END;
    END IF;
END;
$$ LANGUAGE plpgsql;

CREATE FUNCTION pk_reporttaxbill.batchcursor(pbatchid numeric) RETURNS refcursor AS $$
DECLARE
    c refcursor;
BEGIN
    OPEN c FOR
        SELECT d.mprintstatusid, d.mpropertyid, d.mtaxyear, d.mbilltype, d.mprintstatus, d.mprintorder
          FROM T_REPORTTAXBILLBATCHDATA d WHERE d.mtaxbillbatchid = pbatchid
         ORDER BY d.mprintorder, d.mprintstatusid, d.mpropertyid;
    RETURN c;
END;
$$ LANGUAGE plpgsql;

CREATE FUNCTION pk_reporttaxbill.createbatch(pqueuetype varchar, ptaxyear numeric, pallopen numeric, pbilltype numeric,
    ppropertytype numeric, pbatchsize numeric, ppropertyid numeric, puserid varchar, pprintstatus numeric,
    OUT pcursor refcursor, OUT pbatchid numeric) AS $$
BEGIN
    pbatchid := nextval('pk_reporttaxbill.batchid');
    INSERT INTO T_REPORTTAXBILLBATCHCONTROL (mtaxbillbatchid, monebill, mtaxyear, mbilltype, mqueuetype, muserid, mdatecreated)
    VALUES (pbatchid, CASE WHEN pqueuetype = '1' THEN 'Y' ELSE 'N' END, ptaxyear, pbilltype, pqueuetype, puserid, LOCALTIMESTAMP);
    PERFORM pk_reporttaxbill.addbills(pbatchid, pqueuetype, ptaxyear, pbilltype, ppropertytype, pbatchsize, ppropertyid, puserid, pprintstatus);
    pcursor := pk_reporttaxbill.batchcursor(pbatchid);
END;
$$ LANGUAGE plpgsql;

CREATE FUNCTION pk_reporttaxbill.appendbatch(pqueuetype varchar, ptaxyear numeric, pallopen numeric, pbilltype numeric,
    ppropertytype numeric, pbatchsize numeric, ppropertyid numeric, puserid varchar, pbatchid numeric,
    pprintstatus numeric, OUT pcursor refcursor) AS $$
BEGIN
    PERFORM pk_reporttaxbill.addbills(pbatchid, pqueuetype, ptaxyear, pbilltype, ppropertytype, pbatchsize, ppropertyid, puserid, pprintstatus);
    pcursor := pk_reporttaxbill.batchcursor(pbatchid);
END;
$$ LANGUAGE plpgsql;

CREATE PROCEDURE pk_reporttaxbill.setservicefee(pbatchid numeric, ppropertyid numeric, ptaxyear numeric, pservicefee numeric) AS $$
    UPDATE T_REPORTTAXBILLBATCHDATA SET f992_servicefee = pservicefee
     WHERE mtaxbillbatchid = pbatchid AND mpropertyid = ppropertyid AND mtaxyear = ptaxyear;
$$ LANGUAGE sql;

-- Bad checks: a payment of the property with a bad-check reason. Tax sale: a bill flagged 'Y' (in
-- tax sale) or 'S' (scheduled); pMostRecentTaxYear is the latest such tax year less 2000, else 0.
CREATE FUNCTION pk_reporttaxbill.gettaxmessageinfo(ppropertyid numeric, ptaxyear numeric, OUT phasbadchecks varchar,
    OUT pisscheduledfortaxsale varchar, OUT pisintaxsale varchar, OUT pmostrecenttaxyear numeric) AS $$
    SELECT CASE WHEN EXISTS (SELECT 1 FROM T_PAYMENT p WHERE p.mpropertyid = ppropertyid AND p.meffstatus = 'A'
                                AND p.mbadcheckreason IS NOT NULL) THEN 'Y' ELSE 'N' END,
           CASE WHEN bool_or(t.mtaxsale_flag = 'S') THEN 'Y' ELSE 'N' END,
           CASE WHEN bool_or(t.mtaxsale_flag = 'Y') THEN 'Y' ELSE 'N' END,
           coalesce(max(t.mtaxyear) FILTER (WHERE t.mtaxsale_flag = 'Y') - 2000, 0)
      FROM T_TAXDETAIL t WHERE t.mpropertyid = ppropertyid AND t.meffstatus = 'A';
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.insertschedule(pprintstatusid numeric, ptaxyear numeric, ppropertyid numeric,
    ptype varchar, pline numeric, pdate timestamp, pdeltaamount numeric, pnetamount numeric, poriginalamount numeric,
    ptaxdetailid numeric, pbill_seq_number numeric, pbatchid numeric) AS $$
    INSERT INTO T_REPORTTAXBILLSCHEDULE VALUES (pbatchid, pprintstatusid, ptaxyear, ppropertyid, ptype, pline, pdate,
        pdeltaamount, pnetamount, poriginalamount, ptaxdetailid, pbill_seq_number);
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.insertstatement(pprintstatusid numeric, ptaxyear numeric, ppropertyid numeric,
    pline numeric, pdescr varchar, pamount numeric, passessment numeric, prate numeric, ptaxdetaillineid numeric,
    ptaxdetailid numeric, ppaymentid numeric, pbatchid numeric, pfundprofileid numeric, pfundid numeric,
    pfundtype numeric) AS $$
    INSERT INTO T_REPORTTAXBILLSTATEMENT VALUES (pbatchid, pprintstatusid, ptaxyear, ppropertyid, pline, pdescr, pamount,
        passessment, prate, ptaxdetaillineid, ptaxdetailid, ppaymentid, pfundprofileid, pfundid, pfundtype);
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.insertamountduestatement(prundate timestamp, pbilltype numeric, ptaxyear numeric,
    ppropertyid numeric, ppropertytype numeric, pline numeric, pdescr varchar, passessment numeric, prate numeric,
    pamount numeric, pfundprofileid numeric, pfundid numeric, pfundtype numeric, ptaxdetaillineid numeric,
    ptaxdetailid numeric, ppaymentid numeric, pbillsubtype varchar, pincontaxbillflag varchar) AS $$
    INSERT INTO T_REPORTTAXBILLAMOUNTDUE VALUES (prundate, pbilltype, ptaxyear, ppropertyid, ppropertytype, pline, pdescr,
        passessment, prate, pamount, pfundprofileid, pfundid, pfundtype, ptaxdetaillineid, ptaxdetailid, ppaymentid,
        pbillsubtype, pincontaxbillflag);
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.inserttaxbalancedue(ppropertyid numeric, pbilltype numeric, pfiscalyear numeric,
    ptaxyear numeric, ptaxdetailid numeric, pbilledstatus numeric, pnext_int_date timestamp, plastpaydate timestamp,
    pbalanceduedate timestamp, pbalancedue numeric, pinterestandpenalty numeric, pdiscount numeric,
    pnettaxamount numeric, pcitytax numeric, pstatetax numeric, pcityatc numeric, pstateatc numeric,
    pcityhtc numeric, pstatehtc numeric, ptotaltaxes numeric, ptotalcharges numeric, ptotalintpens numeric,
    ptotalcredits numeric, ptotalother numeric, ptotalpayments numeric, ptaxsaleflag varchar, palldue numeric,
    pasofdate timestamp, pcount numeric) AS $$
    INSERT INTO T_TAXBALANCEDUE VALUES (ppropertyid, pbilltype, pfiscalyear, ptaxyear, ptaxdetailid, pbilledstatus,
        pnext_int_date, plastpaydate, pbalanceduedate, pbalancedue, pinterestandpenalty, pdiscount, pnettaxamount,
        pcitytax, pstatetax, pcityatc, pstateatc, pcityhtc, pstatehtc, ptotaltaxes, ptotalcharges, ptotalintpens,
        ptotalcredits, ptotalother, ptotalpayments, ptaxsaleflag, palldue, pasofdate, pcount);
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.deletetaxbalancedue(ppropertyid numeric) AS $$
    DELETE FROM T_TAXBALANCEDUE WHERE mpropertyid = ppropertyid;
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.updatestubmessages(pbatchid numeric, ppropertyid numeric, ptaxyear numeric,
    pmessage1 varchar, pmessage2 varchar) AS $$
    UPDATE T_REPORTTAXBILLBATCHDATA SET mmessage1 = pmessage1, mmessage2 = pmessage2
     WHERE mtaxbillbatchid = pbatchid AND mpropertyid = ppropertyid AND mtaxyear = ptaxyear;
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.settaxbilltitles(pbatchid numeric, ppropertyid numeric, ptaxyear numeric,
    pbilltype numeric, pisdelinquent varchar, pisspecben varchar) AS $$
    UPDATE T_REPORTTAXBILLBATCHDATA SET mtitlebilltype = pbilltype, misdelinquent = pisdelinquent, misspecben = pisspecben
     WHERE mtaxbillbatchid = pbatchid AND mpropertyid = ppropertyid AND mtaxyear = ptaxyear;
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.addnewpage(pprintstatusid numeric, pbatchid numeric, pnewpage numeric) AS $$
    UPDATE T_REPORTTAXBILLBATCHDATA SET mnewpage = pnewpage
     WHERE mtaxbillbatchid = pbatchid AND mprintstatusid = pprintstatusid;
$$ LANGUAGE sql;

-- Rolls each bill's statement and schedule lines (in line order, '~' between lines) into its
-- batch row and closes the batch with its bill count.
CREATE PROCEDURE pk_reporttaxbill.finishbills(pbatchid numeric, papplicationtype varchar, pamount numeric) AS $$
    UPDATE T_REPORTTAXBILLBATCHDATA d
       SET mapplicationtype = papplicationtype, mamount = pamount,
           mstatement = (SELECT string_agg(trim(coalesce(s.mdescr, '') || ' ' || coalesce(to_char(s.mamount, 'FM999999990.00'), '')), '~'
                                           ORDER BY s.mline)
                           FROM T_REPORTTAXBILLSTATEMENT s
                          WHERE s.mtaxbillbatchid = d.mtaxbillbatchid AND s.mprintstatusid = d.mprintstatusid
                            AND s.mpropertyid = d.mpropertyid),
           mschedule = (SELECT string_agg(s.mtype || ' ' || to_char(s.mdate, 'MM/DD/YYYY') || ' ' || to_char(s.mnetamount, 'FM999999990.00'), '~'
                                          ORDER BY s.mline, s.mdate)
                          FROM T_REPORTTAXBILLSCHEDULE s
                         WHERE s.mtaxbillbatchid = d.mtaxbillbatchid AND s.mprintstatusid = d.mprintstatusid
                           AND s.mpropertyid = d.mpropertyid)
     WHERE d.mtaxbillbatchid = pbatchid;
    UPDATE T_REPORTTAXBILLBATCHCONTROL
       SET mrecordcount = (SELECT count(*) FROM T_REPORTTAXBILLBATCHDATA WHERE mtaxbillbatchid = pbatchid),
           mdatefinished = LOCALTIMESTAMP
     WHERE mtaxbillbatchid = pbatchid;
$$ LANGUAGE sql;

CREATE PROCEDURE pk_reporttaxbill.updatequeue(pbatchid numeric) AS $$
    UPDATE T_PRINTSTATUS SET mreqprintstatus = 0
     WHERE MPRINTSTATUSID IN (SELECT d.mprintstatusid FROM T_REPORTTAXBILLBATCHDATA d
                                JOIN T_REPORTTAXBILLBATCHCONTROL c ON c.mtaxbillbatchid = d.mtaxbillbatchid
                               WHERE d.mtaxbillbatchid = pbatchid AND c.mqueuetype <> 'N');
    UPDATE T_PRINTSTATUSN SET mreqprintstatus = 0
     WHERE MPRINTSTATUSNID IN (SELECT d.mprintstatusid FROM T_REPORTTAXBILLBATCHDATA d
                                 JOIN T_REPORTTAXBILLBATCHCONTROL c ON c.mtaxbillbatchid = d.mtaxbillbatchid
                                WHERE d.mtaxbillbatchid = pbatchid AND c.mqueuetype = 'N');
$$ LANGUAGE sql;

CREATE FUNCTION pk_reporttaxbill.fetchcursor(pbatchid numeric, pqueuetype varchar, OUT pcursor refcursor) AS $$
BEGIN
    OPEN pcursor FOR
        SELECT * FROM T_REPORTTAXBILLBATCHDATA WHERE mtaxbillbatchid = pbatchid
         ORDER BY CASE upper(pqueuetype) WHEN 'Q' THEN mprintstatusid WHEN 'N' THEN mprintorder END, mzipcode;
END;
$$ LANGUAGE plpgsql;

-- The export slots of a master bill type: MINDEX, the FetchCursor column (COLUMN_ID, 1-based; 0
-- when the field is no column) and DATA_TYPE, the slot's constant text or else the column's type.
CREATE FUNCTION pk_reporttaxbill.getexportparameters(pbilltype numeric, OUT pcursor refcursor) AS $$
BEGIN
    OPEN pcursor FOR
        SELECT p.mindex AS mindex, coalesce(c.ordinal_position, 0) AS column_id,
               coalesce(p.textvalue, c.data_type) AS data_type
          FROM T_REPORTTAXBILLPARAMETERS p
          LEFT JOIN information_schema.columns c
            ON c.table_schema = current_schema() AND c.table_name = 't_reporttaxbillbatchdata'
           AND c.column_name = lower(p.fieldname)
         WHERE p.mbilltype = pbilltype AND p.mindex IS NOT NULL
         ORDER BY p.mindex;
END;
$$ LANGUAGE plpgsql;

CREATE FUNCTION pk_reporttaxbill.getondemandparameters(pbilltype numeric, OUT pcursor refcursor) AS $$
BEGIN
    OPEN pcursor FOR
        SELECT fieldname AS fieldname, coalesce(textvalue, '') AS textvalue
          FROM T_REPORTTAXBILLPARAMETERS WHERE mbilltype = pbilltype ORDER BY fieldname;
END;
$$ LANGUAGE plpgsql;

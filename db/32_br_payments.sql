-- 011 BR jobs BR5-BR7 and BR11 (payments, delinquent-tax collection, tax bill data, report data):
-- what their SQL needs that the other db files do not define. The views over 40_balancedue.sql's
-- tables are in 42_br_payments_views.sql, which loads after it.

-- Tran.getAllDTCFundsxRef (DTCMain.getAllDTCFundsxRef) reads the active fund cross-references.
ALTER TABLE T_DTCFUNDSXREF ADD COLUMN IF NOT EXISTS status varchar;

-- DTCMain keeps its DTC year as a number (DTCMain.DTCYear: dtNow.Year).
ALTER TABLE T_DTCMAIN ALTER COLUMN mdtcyear TYPE numeric USING extract(year FROM mdtcyear);

-- A fund's type is a number: Tran.GetPercentOfAccount and the other fund queries compare it
-- with 100, 200 and 400.
ALTER TABLE T_FundProfile ALTER COLUMN mFundType TYPE numeric USING nullif(trim(mFundType), '')::numeric;

-- The control table is one row: the billing year (Tran.TaxSetDetails and AllocationDetails, for
-- TaxSet, read the rates of the ten years before it up to it) and the last receipt number issued
-- (DTCPayment.getReceiptNumber stores the next).
INSERT INTO T_CONTROLTABLE (TAXBILLINGYEAR, DelTaxReceiptNo)
SELECT extract(year FROM current_date), 0 WHERE NOT EXISTS (SELECT 1 FROM T_CONTROLTABLE);
UPDATE T_CONTROLTABLE SET TAXBILLINGYEAR = coalesce(TAXBILLINGYEAR, extract(year FROM current_date)),
       DelTaxReceiptNo = coalesce(DelTaxReceiptNo, 0);

-- Tran.getIVRReference (TaxSet.getIVRReference): the phone-payment reference of a property's bill
-- for a tax year, as TaxBillPrint.getIVRReference builds it from the property number
-- (nnnnX-gggY): the year's last two digits, the number's first four characters, its fifth as a
-- letter position (A = 01, blank = 00), the group's first three characters and its fourth as a
-- letter position. The property row is the one in force for the year (tax year code yyyy99999).
-- Empty when the property or either part of its number is missing.
CREATE OR REPLACE FUNCTION FN_IVRREFNUMBER(p_year varchar, p_propertyid numeric, OUT v_return varchar)
LANGUAGE plpgsql STABLE AS $$
DECLARE
    sNumber varchar;
    sNo varchar;
    sSuffix varchar;
BEGIN
    v_return := '';
    SELECT mpropertynumber INTO sNumber FROM T_PROPERTY
     WHERE mpropertyid = p_propertyid AND meffstatus = 'A'
       AND (trim(p_year) || '99999')::numeric BETWEEN mbegtaxyear AND mendtaxyear
     LIMIT 1;
    sNo := substr(sNumber, 1, 5);
    sSuffix := substr(sNumber, 7);
    IF coalesce(trim(sNo), '') = '' OR coalesce(trim(sSuffix), '') = '' THEN
        RETURN;
    END IF;
    v_return := substr(trim(p_year), 3) || substr(sNo, 1, 4)
        || CASE WHEN trim(substr(sNo, 5, 1)) = '' THEN '00' ELSE to_char(ascii(upper(substr(sNo, 5, 1))) - 64, 'FM00') END
        || substr(sSuffix, 1, 3)
        || CASE WHEN trim(substr(sSuffix, 4, 1)) = '' THEN '00' ELSE to_char(ascii(upper(substr(sSuffix, 4, 1))) - 64, 'FM00') END;
END;
$$;

-- Tran.getDistribution (Miscellaneous.getDistribution) reports payments by week: the week
-- (Sunday to Saturday) holding a payment date, cut to the report's from and to dates.
CREATE OR REPLACE FUNCTION FN_DistRptWeekStartingDate(p_date timestamp, p_from timestamp)
RETURNS timestamp LANGUAGE plpgsql IMMUTABLE AS $$
BEGIN
    RETURN greatest(date_trunc('day', p_date) - extract(dow FROM p_date)::int * interval '1 day', p_from);
END;
$$;

CREATE OR REPLACE FUNCTION FN_DistRptWeekEndingDate(p_date timestamp, p_to timestamp)
RETURNS timestamp LANGUAGE plpgsql IMMUTABLE AS $$
BEGIN
    RETURN least(date_trunc('day', p_date) + (6 - extract(dow FROM p_date)::int) * interval '1 day', p_to);
END;
$$;

-- The journals of earlier changes and cash (Tran.GetJournalInfo and CheckJournalInfo, for
-- Miscellaneous): the columns their lists show.
ALTER TABLE JRNLALL ADD COLUMN IF NOT EXISTS mchangetimestamp timestamp, ADD COLUMN IF NOT EXISTS mop_name varchar,
  ADD COLUMN IF NOT EXISTS mbatch varchar, ADD COLUMN IF NOT EXISTS msheet varchar,
  ADD COLUMN IF NOT EXISTS mland_from numeric, ADD COLUMN IF NOT EXISTS mland_to numeric,
  ADD COLUMN IF NOT EXISTS mimpr_from numeric, ADD COLUMN IF NOT EXISTS mimpr_to numeric,
  ADD COLUMN IF NOT EXISTS mid_amt numeric, ADD COLUMN IF NOT EXISTS mxtype_from varchar,
  ADD COLUMN IF NOT EXISTS mxtype_to varchar, ADD COLUMN IF NOT EXISTS mstxcd_from varchar,
  ADD COLUMN IF NOT EXISTS mstxcd_to varchar, ADD COLUMN IF NOT EXISTS mtaxbase_from numeric,
  ADD COLUMN IF NOT EXISTS mtaxbase_to numeric, ADD COLUMN IF NOT EXISTS mreason_code varchar;
ALTER TABLE JN16 ADD COLUMN IF NOT EXISTS mchangetimestamp timestamp, ADD COLUMN IF NOT EXISTS mop_name varchar,
  ADD COLUMN IF NOT EXISTS mbatch varchar, ADD COLUMN IF NOT EXISTS msheet varchar,
  ADD COLUMN IF NOT EXISTS mtrans_code varchar, ADD COLUMN IF NOT EXISTS mid_amt numeric,
  ADD COLUMN IF NOT EXISTS mcurr_from numeric, ADD COLUMN IF NOT EXISTS mcurr_to numeric,
  ADD COLUMN IF NOT EXISTS mbase_to numeric, ADD COLUMN IF NOT EXISTS mtaxbase_from numeric,
  ADD COLUMN IF NOT EXISTS mtaxbase_to numeric, ADD COLUMN IF NOT EXISTS mar_prev_taxbase numeric,
  ADD COLUMN IF NOT EXISTS mar_city_tax numeric, ADD COLUMN IF NOT EXISTS mar_state_tax numeric,
  ADD COLUMN IF NOT EXISTS mreason_code varchar;
ALTER TABLE JN29 ADD COLUMN IF NOT EXISTS mop_name varchar, ADD COLUMN IF NOT EXISTS mbatch varchar,
  ADD COLUMN IF NOT EXISTS mcity_adj_from numeric, ADD COLUMN IF NOT EXISTS mcity_adj_to numeric,
  ADD COLUMN IF NOT EXISTS mstate_adj_from numeric, ADD COLUMN IF NOT EXISTS mstate_adj_to numeric,
  ADD COLUMN IF NOT EXISTS mreason_code varchar;
ALTER TABLE JN50 ADD COLUMN IF NOT EXISTS mchangetimestamp timestamp, ADD COLUMN IF NOT EXISTS mop_name varchar,
  ADD COLUMN IF NOT EXISTS mbatch varchar, ADD COLUMN IF NOT EXISTS msheet varchar,
  ADD COLUMN IF NOT EXISTS mcatc_from numeric, ADD COLUMN IF NOT EXISTS mcatc_to numeric,
  ADD COLUMN IF NOT EXISTS msatc_from numeric, ADD COLUMN IF NOT EXISTS msatc_to numeric,
  ADD COLUMN IF NOT EXISTS mcatc_amt_from numeric, ADD COLUMN IF NOT EXISTS mcatc_amt_to numeric,
  ADD COLUMN IF NOT EXISTS msatc_amt_from numeric, ADD COLUMN IF NOT EXISTS msatc_amt_to numeric,
  ADD COLUMN IF NOT EXISTS mchtc_amt_from numeric, ADD COLUMN IF NOT EXISTS mchtc_amt_to numeric,
  ADD COLUMN IF NOT EXISTS mshtc_amt_from numeric, ADD COLUMN IF NOT EXISTS mshtc_amt_to numeric;
-- The cash journals' batch numbers are numbers (to_char(MBATCH_NUM)).
ALTER TABLE DSCS ALTER COLUMN mbatch_num TYPE numeric USING nullif(trim(mbatch_num), '')::numeric;
ALTER TABLE RPCS ALTER COLUMN mbatch_num TYPE numeric USING nullif(trim(mbatch_num), '')::numeric;

-- BR's property search routines. TR sends them in the form "Execute name @Arg = value, ...", which
-- the stand-in (stubs/OracleClient) runs as a call of the routine with those named arguments.

-- searchForRealPropertiesSP (006 Tran.4.vb searchRealPropertySP; SearchProperty's fast find by
-- deeded owner and tax set): the active properties whose deeded owner's name starts with NameStart
-- (a "*" in it stands for any text) and, unless TaxSetID is 0, that have an active tax detail in
-- that tax set, as of the effective tax year and date; the columns and order of
-- Tran.searchRealProperty's select, which SearchProperty.unPackReal reads.
CREATE OR REPLACE FUNCTION searchForRealPropertiesSP(NameStart text, TaxSetID numeric, BegTaxYear numeric, BegEffDate timestamp)
RETURNS refcursor LANGUAGE plpgsql AS $$
DECLARE
    c refcursor;
BEGIN
    OPEN c FOR
    SELECT DISTINCT T_PROPERTY.mpropertyId, T_PROPERTY.mpropertyType, T_PROPERTY.mpropertyNumber, T_PROPERTY.mmapNumber, T_DESCRIPTION.mlegalDescription,
        T_SITEADDRESS.mStreetNumber, T_SITEADDRESS.mSTreetNumberSuffix, T_SITEADDRESS.mStreetName, T_SITEADDRESS.mStreetNumber1, T_SITEADDRESS.MSTREETNUMBERSUFFIX2,
        T_SITEADDRESS.mStreetDirection, T_SITEADDRESS.mStreetSuffix, T_SITEADDRESS.mUnitNum, T_SITEADDRESS.mCity, T_SITEADDRESS.mState,
        T_SITEADDRESS.mStrtzip1, T_SITEADDRESS.mStrtZip2, T_SITEADDRESS.mCountry, T_SITEADDRESS.mSdat_Pers_Line1, T_SITEADDRESS.mSdat_Pers_Line2,
        T_SITEADDRESS.mSdat_Pers_Line3, T_SITEADDRESS.mSdat_Pers_Line4, T_DEEDEDOWNER.mname, T_PARTY.mname, T_PARTY.mstreetNumber, T_PARTY.mstreetDirection,
        T_PARTY.mstreetName, T_PARTY.mstreetSuffix, T_PARTY.mcity, T_PARTY.mstate, T_PARTY.mzipCode, T_PARTY.mcountry, T_PROPERTY.msubdivision,
        T_PROPERTY.mGroundRentAmount, T_PROPERTY.mCensusTract, T_SINGLEBRIDGE.mResidentRegistIndicator, T_SINGLEBRIDGE.mVacantHouseIndicator,
        T_SINGLEBRIDGE.mLeadPaintIndicator, T_SINGLEBRIDGE.mMultiFamilyDWelling, T_PROPERTY.mrange, T_PROPERTY.msec, T_PROPERTY.mqtrSec, T_PROPERTY.mqtrQtrSec,
        T_PROPERTY.mtownship, T_PROPERTY.mpropertyNum1, T_PROPERTY.mpropertyNum2,
        DECODE(T_PROPERTY.mdelflag, 'D', T_PROPERTY.mdelflag, T_PROPERTY.meffstatus), T_PARTY.mMailAddress1, T_PARTY.mMailAddress2, T_PARTY.mMailAddress3, T_PARTY.mMailAddress4,
        T_PARTY.mattentionLine, T_PROPERTY.mpropertyNum1, T_PROPERTY.mpropertyNum2,
        T_SINGLEBRIDGE.MCOUNCILMANICDISTRICT, T_SINGLEBRIDGE.MLEGISLATIVEDISTRICT, T_SINGLEBRIDGE.MCONGRESSIONALDISTRICT,
        T_PARTY.MHOUSEFRACTION, T_PARTY.MSHOUSEFRACTION, T_PARTY.MSPANHOUSENUM, T_SINGLEBRIDGE.MPROJECTCODEANDDESCRIPTION,
        NVL(T_S.MBILLTYPE, 0)
    FROM T_PROPERTY
    JOIN T_DEEDEDOWNER ON T_PROPERTY.mdeededOwnerId = T_DEEDEDOWNER.mdeededOwnerId
    JOIN T_PARTYPROPERTY ON T_PROPERTY.mpropertyId = T_PARTYPROPERTY.mpropertyId
    JOIN T_PARTY ON T_PARTYPROPERTY.mpartyId = T_PARTY.mpartyId
    LEFT JOIN T_DESCRIPTION ON T_PROPERTY.mpropertyId = T_DESCRIPTION.mpropertyId
        AND BegTaxYear BETWEEN T_DESCRIPTION.mbegTaxYear AND T_DESCRIPTION.mendTaxYear AND T_DESCRIPTION.meffStatus = 'A'
    LEFT JOIN T_SITEADDRESS ON T_PROPERTY.mpropertyId = T_SITEADDRESS.mpropertyId
        AND BegTaxYear BETWEEN T_SITEADDRESS.mbegTaxYear AND T_SITEADDRESS.mendTaxYear AND T_SITEADDRESS.meffStatus = 'A'
    LEFT JOIN T_SINGLEBRIDGE ON T_PROPERTY.mpropertyId = T_SINGLEBRIDGE.mpropertyId
    LEFT JOIN vwSpecialAssessment T_S ON T_PROPERTY.mpropertyId = T_S.mpropertyId AND T_S.mtaxYear = trunc(BegTaxYear / 100000)
    WHERE T_DEEDEDOWNER.mname LIKE replace(NameStart, '*', '%') || '%'
      AND (NVL(TaxSetID, 0) = 0 OR EXISTS (SELECT 1 FROM T_TAXDETAIL WHERE T_TAXDETAIL.mpropertyId = T_PROPERTY.mpropertyId
               AND T_TAXDETAIL.mtaxSetId = TaxSetID AND T_TAXDETAIL.meffStatus = 'A'
               AND BegTaxYear BETWEEN T_TAXDETAIL.mbegTaxYear AND T_TAXDETAIL.mendTaxYear))
      AND T_PROPERTY.meffStatus = 'A' AND T_DEEDEDOWNER.meffStatus = 'A' AND T_PARTY.meffStatus = 'A'
      AND BegTaxYear BETWEEN T_PROPERTY.mbegTaxYear AND T_PROPERTY.mendTaxYear
      AND BegTaxYear BETWEEN T_DEEDEDOWNER.mbegTaxYear AND T_DEEDEDOWNER.mendTaxYear
      AND BegTaxYear BETWEEN T_PARTYPROPERTY.mbegTaxYear AND T_PARTYPROPERTY.mendTaxYear
      AND BegEffDate BETWEEN T_PARTY.mbegEffDate AND T_PARTY.mendEffDate
    ORDER BY T_PROPERTY.mpropertyNumber;
    RETURN c;
END;
$$;

-- reactivateProperty (006 Tran.13.vb reactivatePropertySP; SearchProperty.reactivateProperty): the
-- property's rows of the effective tax year that are inactive or flagged deleted (what the search
-- for inactive properties, Tran.searchRealProperty with "R", finds) become active again, the
-- delete flag back to 'N'.
CREATE OR REPLACE PROCEDURE reactivateProperty(EffTaxYear numeric, RePropertyNumber text)
LANGUAGE plpgsql AS $$
BEGIN
    UPDATE T_PROPERTY SET meffStatus = 'A', mdelFlag = CASE WHEN mdelFlag = 'D' THEN 'N' ELSE mdelFlag END
     WHERE mpropertyNumber = RePropertyNumber
       AND EffTaxYear BETWEEN mbegTaxYear AND mendTaxYear
       AND (meffStatus = 'I' OR mdelFlag = 'D');
END;
$$;

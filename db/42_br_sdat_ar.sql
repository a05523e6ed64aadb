-- 011 BR job BR9: the SDAT value columns SDat_Real_ARValues keeps besides the others, on the
-- table 40_balancedue.sql makes (so this file loads after it).
ALTER TABLE T_SDAT_REAL_ARVALUES
  ADD COLUMN mbfcv_land numeric,
  ADD COLUMN mbfcv_impr numeric,
  ADD COLUMN mbfcv_land_ex numeric,
  ADD COLUMN mbfcv_impr_ex numeric,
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

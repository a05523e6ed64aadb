-- Compatibility objects of the Oracle stand-in (stubs/OracleClient): what the given SQL calls
-- and PostgreSQL + orafce lack. orafce (schema oracle, on the database's search_path after
-- public) already gives dual, nvl, decode, substr, sysdate() and the rest.
--
-- TO_DATE: Oracle reads its date masks case-insensitively ('Mm/dd/YYYY HH:MI:SS AM', 'mm/dd/yyyy'
-- in PS Parser.cs, 004 General.vb, 006 TR and 012's reports) and takes a third NLS argument
-- ('NLS_DATE_LANGUAGE = American'); PostgreSQL's masks are case-sensitive. Oracle also reads a
-- text shorter than its mask (a date without its time). A text without AM/PM (a culture whose
-- dates have a 24-hour clock) is read on the 24-hour clock.

CREATE OR REPLACE FUNCTION public.to_date(str text, fmt text)
RETURNS timestamp(0) LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE
    f text := upper(fmt);
BEGIN
    IF str IS NULL OR fmt IS NULL THEN
        RETURN NULL;
    END IF;
    IF f ~ '(AM|PM|A\.M\.|P\.M\.)' AND str !~* '(AM|PM|A\.M\.|P\.M\.)' THEN
        f := regexp_replace(f, '\s*(AM|PM|A\.M\.|P\.M\.)', '', 'g');
        f := regexp_replace(f, 'HH(12)?(?!24)', 'HH24', 'g');
    END IF;
    RETURN pg_catalog.to_timestamp(str, f)::timestamp(0);
END;
$$;

CREATE OR REPLACE FUNCTION public.to_date(str text, fmt text, nls text)
RETURNS timestamp(0) LANGUAGE sql IMMUTABLE AS $$
    SELECT public.to_date(str, fmt);
$$;

-- SYSDATE: PostgreSQL has no bare SYSDATE; the stand-in turns a bare SYSDATE into sysdate()
-- (004 General.vb:60, Tran.vb; 006 Tran.17/25/28/30/32). Like Oracle's it is the time of the
-- statement, on the server's clock, without fractions of a second.
CREATE OR REPLACE FUNCTION public.sysdate()
RETURNS timestamp(0) LANGUAGE sql STABLE AS $$
    SELECT statement_timestamp()::timestamp(0);
$$;

-- UCase of an ODBC "{ fn UCase(...) }" escape (006 Tran.3.vb:42), whose braces the stand-in drops,
-- and of BasBr.buildSQLConstruct's case-insensitive search criteria (gsUCASE).
CREATE OR REPLACE FUNCTION public.ucase(str text)
RETURNS text LANGUAGE sql IMMUTABLE AS $$
    SELECT upper(str);
$$;

-- ||: Oracle's concatenation passes over a NULL (Oracle reads '' as NULL, and the stand-in binds ''
-- as NULL), so only NULL || NULL is NULL; PostgreSQL's text || text yields NULL for either (the
-- report catalog's "LIKE :pWard || '%'", where an empty ward stands for all wards). The
-- database's search_path puts public before pg_catalog, so this operator takes text || text.
CREATE OR REPLACE FUNCTION public.oracle_concat(a text, b text)
RETURNS text LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE WHEN a IS NULL AND b IS NULL THEN NULL
                ELSE pg_catalog.textcat(coalesce(a, ''), coalesce(b, '')) END;
$$;
CREATE OPERATOR public.|| (FUNCTION = public.oracle_concat, LEFTARG = text, RIGHTARG = text);

-- T-SQL's functions, operators and catalog views that the suite's given SQL uses and PostgreSQL lacks. The SQL Server
-- stand-in (stubs/SqlServer) and GalraNo.Data's ODBC clients translate the rest (TSql); these calls stay as written.

-- Text that compares without regard to case, as SQL Server's does: columns that hold ids and codes which the code
-- looks up in another case are citext (LIKE keeps working on them). Text parameters come untyped (psqlODBC, the
-- stand-in), so they take the column's type and compare the same way.
CREATE EXTENSION IF NOT EXISTS citext;

-- + on strings.
CREATE OR REPLACE FUNCTION tsql_concat(text, text) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1 || $2';
DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
        CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql_concat);
    END IF;
END
$$;

-- A string compared with a number is read as a number, as SQL Server converts it (= and <>).
CREATE OR REPLACE FUNCTION tsql_text_int_eq(text, integer) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1::integer = $2';
CREATE OR REPLACE FUNCTION tsql_text_int_ne(text, integer) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1::integer <> $2';
CREATE OR REPLACE FUNCTION tsql_int_text_eq(integer, text) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1 = $2::integer';
CREATE OR REPLACE FUNCTION tsql_int_text_ne(integer, text) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1 <> $2::integer';
DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '=' AND oprleft = 'text'::regtype AND oprright = 'integer'::regtype) THEN
        CREATE OPERATOR = (LEFTARG = text, RIGHTARG = integer, FUNCTION = tsql_text_int_eq, COMMUTATOR = =, NEGATOR = <>);
        CREATE OPERATOR <> (LEFTARG = text, RIGHTARG = integer, FUNCTION = tsql_text_int_ne, COMMUTATOR = <>, NEGATOR = =);
        CREATE OPERATOR = (LEFTARG = integer, RIGHTARG = text, FUNCTION = tsql_int_text_eq, COMMUTATOR = =, NEGATOR = <>);
        CREATE OPERATOR <> (LEFTARG = integer, RIGHTARG = text, FUNCTION = tsql_int_text_ne, COMMUTATOR = <>, NEGATOR = =);
    END IF;
END
$$;

-- A uniqueidentifier compared with a string reads the string as one (= and <>), as SQL Server converts it.
CREATE OR REPLACE FUNCTION tsql_text_uuid_eq(text, uuid) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1::uuid = $2';
CREATE OR REPLACE FUNCTION tsql_text_uuid_ne(text, uuid) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1::uuid <> $2';
CREATE OR REPLACE FUNCTION tsql_uuid_text_eq(uuid, text) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1 = $2::uuid';
CREATE OR REPLACE FUNCTION tsql_uuid_text_ne(uuid, text) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1 <> $2::uuid';
DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '=' AND oprleft = 'text'::regtype AND oprright = 'uuid'::regtype) THEN
        CREATE OPERATOR = (LEFTARG = text, RIGHTARG = uuid, FUNCTION = tsql_text_uuid_eq, COMMUTATOR = =, NEGATOR = <>);
        CREATE OPERATOR <> (LEFTARG = text, RIGHTARG = uuid, FUNCTION = tsql_text_uuid_ne, COMMUTATOR = <>, NEGATOR = =);
        CREATE OPERATOR = (LEFTARG = uuid, RIGHTARG = text, FUNCTION = tsql_uuid_text_eq, COMMUTATOR = =, NEGATOR = <>);
        CREATE OPERATOR <> (LEFTARG = uuid, RIGHTARG = text, FUNCTION = tsql_uuid_text_ne, COMMUTATOR = <>, NEGATOR = =);
    END IF;
END
$$;

-- A date and time compared with a string reads the string as a date and time, as SQL Server converts it
-- (=, <>, <, <=, >, >=; BETWEEN is the last four).
DO $$
DECLARE
    op text;
    n text;
BEGIN
    FOREACH op IN ARRAY ARRAY['=', '<>', '<', '<=', '>', '>='] LOOP
        n := CASE op WHEN '=' THEN 'eq' WHEN '<>' THEN 'ne' WHEN '<' THEN 'lt' WHEN '<=' THEN 'le' WHEN '>' THEN 'gt' ELSE 'ge' END;
        EXECUTE format('CREATE OR REPLACE FUNCTION tsql_ts_text_%s(timestamp, text) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS ''SELECT $1 %s $2::timestamp''', n, op);
        EXECUTE format('CREATE OR REPLACE FUNCTION tsql_text_ts_%s(text, timestamp) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS ''SELECT $1::timestamp %s $2''', n, op);
        IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = op AND oprleft = 'timestamp'::regtype AND oprright = 'text'::regtype) THEN
            EXECUTE format('CREATE OPERATOR %s (LEFTARG = timestamp, RIGHTARG = text, FUNCTION = tsql_ts_text_%s)', op, n);
            EXECUTE format('CREATE OPERATOR %s (LEFTARG = text, RIGHTARG = timestamp, FUNCTION = tsql_text_ts_%s)', op, n);
        END IF;
    END LOOP;
END
$$;

-- SQL Server's datetime holds time in 1/300 seconds.
CREATE OR REPLACE FUNCTION tsql_datetime(t timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT date_trunc('second', t) + round(extract(microseconds FROM t)::numeric % 1000000 * 3 / 10000) * interval '1 millisecond' * 10 / 3
$$;
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp LANGUAGE sql VOLATILE AS 'SELECT tsql_datetime(clock_timestamp()::timestamp)';
CREATE OR REPLACE FUNCTION getutcdate() RETURNS timestamp LANGUAGE sql VOLATILE AS $$SELECT tsql_datetime((clock_timestamp() AT TIME ZONE 'UTC')::timestamp)$$;

CREATE OR REPLACE FUNCTION isnull(anycompatible, anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
-- ISNULL of a number and a string, as the code compares it with a string (ISNULL(posted_by, '') <> ''): the number
-- as text, or the string.
CREATE OR REPLACE FUNCTION isnull(integer, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1::text, $2)';
CREATE OR REPLACE FUNCTION len(text) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS $$SELECT length(rtrim($1, ' '))$$;
CREATE OR REPLACE FUNCTION datalength(text) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS 'SELECT octet_length($1)';
CREATE OR REPLACE FUNCTION charindex(text, text, integer DEFAULT 1) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT CASE WHEN strpos(substr($2, greatest($3, 1)), $1) = 0 THEN 0 ELSE strpos(substr($2, greatest($3, 1)), $1) + greatest($3, 1) - 1 END
$$;
CREATE OR REPLACE FUNCTION space(integer) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS $$SELECT repeat(' ', $1)$$;
CREATE OR REPLACE FUNCTION replicate(text, integer) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS 'SELECT repeat($1, $2)';
CREATE OR REPLACE FUNCTION newid() RETURNS uuid LANGUAGE sql VOLATILE AS 'SELECT gen_random_uuid()';
CREATE OR REPLACE FUNCTION db_name() RETURNS text LANGUAGE sql STABLE AS 'SELECT current_database()::text';
CREATE OR REPLACE FUNCTION suser_sname() RETURNS text LANGUAGE sql STABLE AS 'SELECT current_user::text';
CREATE OR REPLACE FUNCTION user_name() RETURNS text LANGUAGE sql STABLE AS 'SELECT current_user::text';
-- @@SERVERNAME: the address the database server answers on.
CREATE OR REPLACE FUNCTION tsql_servername() RETURNS text LANGUAGE sql STABLE AS $$SELECT coalesce(host(inet_server_addr()), 'localhost')$$;

-- OBJECT_ID('name'), also 'dbo.name' and 'tempdb..#name' (the session's temporary table).
CREATE OR REPLACE FUNCTION object_id(name text) RETURNS integer LANGUAGE sql STABLE AS $$
    SELECT CASE WHEN name ~* '^tempdb\.' THEN to_regclass(quote_ident(lower(regexp_replace(name, '^tempdb\.[^.]*\.', '', 'i'))))::oid::integer
                ELSE coalesce(to_regclass(lower(regexp_replace(name, '^(\[?dbo\]?\.)', '', 'i')))::oid::integer,
                              (SELECT min(p.oid)::integer FROM pg_proc p WHERE p.proname = lower(regexp_replace(name, '^(\[?dbo\]?\.)', '', 'i')))) END
$$;

-- Date parts as DATEADD, DATEDIFF and DATEPART name them (the translation passes the part as text).
CREATE OR REPLACE FUNCTION tsql_datepart_name(part text) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT CASE lower(part)
        WHEN 'year' THEN 'year' WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year'
        WHEN 'quarter' THEN 'quarter' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter'
        WHEN 'month' THEN 'month' WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month'
        WHEN 'dayofyear' THEN 'dayofyear' WHEN 'dy' THEN 'dayofyear' WHEN 'y' THEN 'dayofyear'
        WHEN 'day' THEN 'day' WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day'
        WHEN 'week' THEN 'week' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week'
        WHEN 'weekday' THEN 'weekday' WHEN 'dw' THEN 'weekday'
        WHEN 'hour' THEN 'hour' WHEN 'hh' THEN 'hour'
        WHEN 'minute' THEN 'minute' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute'
        WHEN 'second' THEN 'second' WHEN 'ss' THEN 'second' WHEN 's' THEN 'second'
        WHEN 'millisecond' THEN 'millisecond' WHEN 'ms' THEN 'millisecond' END
$$;

CREATE OR REPLACE FUNCTION dateadd(part text, n numeric, d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT CASE tsql_datepart_name(part)
        WHEN 'year' THEN d + trunc(n) * interval '1 year'
        WHEN 'quarter' THEN d + trunc(n) * interval '3 months'
        WHEN 'month' THEN d + trunc(n) * interval '1 month'
        WHEN 'week' THEN d + trunc(n) * interval '7 days'
        WHEN 'hour' THEN d + trunc(n) * interval '1 hour'
        WHEN 'minute' THEN d + trunc(n) * interval '1 minute'
        WHEN 'second' THEN d + trunc(n) * interval '1 second'
        WHEN 'millisecond' THEN d + trunc(n) * interval '1 millisecond'
        ELSE d + trunc(n) * interval '1 day' END
$$;

-- DATEDIFF counts the boundaries of the part crossed between the two times (weeks end on Saturday).
CREATE OR REPLACE FUNCTION datediff(part text, a timestamp, b timestamp) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT (CASE tsql_datepart_name(part)
        WHEN 'year' THEN extract(year FROM b) - extract(year FROM a)
        WHEN 'quarter' THEN (extract(year FROM b) * 4 + extract(quarter FROM b)) - (extract(year FROM a) * 4 + extract(quarter FROM a))
        WHEN 'month' THEN (extract(year FROM b) * 12 + extract(month FROM b)) - (extract(year FROM a) * 12 + extract(month FROM a))
        WHEN 'week' THEN floor((b::date - date '1900-01-07') / 7.0) - floor((a::date - date '1900-01-07') / 7.0)
        WHEN 'hour' THEN floor(extract(epoch FROM date_trunc('hour', b)) / 3600) - floor(extract(epoch FROM date_trunc('hour', a)) / 3600)
        WHEN 'minute' THEN floor(extract(epoch FROM date_trunc('minute', b)) / 60) - floor(extract(epoch FROM date_trunc('minute', a)) / 60)
        WHEN 'second' THEN floor(extract(epoch FROM date_trunc('second', b))) - floor(extract(epoch FROM date_trunc('second', a)))
        WHEN 'millisecond' THEN floor(extract(epoch FROM b) * 1000) - floor(extract(epoch FROM a) * 1000)
        ELSE b::date - a::date END)::integer
$$;

-- A day kept as text (appointments.appt_date, yyyymmdd) against a time, as SQL Server converts it.
CREATE OR REPLACE FUNCTION datediff(part text, a text, b timestamp) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT datediff(part, a::timestamp, b)
$$;

CREATE OR REPLACE FUNCTION datepart(part text, d timestamp) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT (CASE tsql_datepart_name(part)
        WHEN 'year' THEN extract(year FROM d) WHEN 'quarter' THEN extract(quarter FROM d)
        WHEN 'month' THEN extract(month FROM d) WHEN 'dayofyear' THEN extract(doy FROM d)
        WHEN 'week' THEN floor((d::date - date_trunc('year', d)::date + extract(dow FROM date_trunc('year', d))) / 7.0) + 1
        WHEN 'weekday' THEN extract(dow FROM d) + 1
        WHEN 'hour' THEN extract(hour FROM d) WHEN 'minute' THEN extract(minute FROM d)
        WHEN 'second' THEN floor(extract(second FROM d)) WHEN 'millisecond' THEN floor(extract(milliseconds FROM d)) % 1000
        ELSE extract(day FROM d) END)::integer
$$;
CREATE OR REPLACE FUNCTION datename(part text, d timestamp) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT CASE tsql_datepart_name(part) WHEN 'month' THEN trim(to_char(d, 'Month')) WHEN 'weekday' THEN trim(to_char(d, 'Day'))
        ELSE datepart(part, d)::text END
$$;
-- The name of a day kept as text (charges' and transactions' dates, yyyymmdd).
CREATE OR REPLACE FUNCTION datename(part text, d text) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS 'SELECT datename(part, d::timestamp)';
CREATE OR REPLACE FUNCTION year(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS 'SELECT extract(year FROM $1)::integer';
CREATE OR REPLACE FUNCTION month(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS 'SELECT extract(month FROM $1)::integer';
CREATE OR REPLACE FUNCTION day(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS 'SELECT extract(day FROM $1)::integer';

-- CONVERT(char type, value[, style]): dates in the style's form, anything else as its text.
CREATE OR REPLACE FUNCTION tsql_convert_text(v timestamp, style integer DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE coalesce(style, 0)
        WHEN 1 THEN to_char(v, 'MM/DD/YY') WHEN 101 THEN to_char(v, 'MM/DD/YYYY')
        WHEN 2 THEN to_char(v, 'YY.MM.DD') WHEN 102 THEN to_char(v, 'YYYY.MM.DD')
        WHEN 3 THEN to_char(v, 'DD/MM/YY') WHEN 103 THEN to_char(v, 'DD/MM/YYYY')
        WHEN 4 THEN to_char(v, 'DD.MM.YY') WHEN 104 THEN to_char(v, 'DD.MM.YYYY')
        WHEN 5 THEN to_char(v, 'DD-MM-YY') WHEN 105 THEN to_char(v, 'DD-MM-YYYY')
        WHEN 6 THEN to_char(v, 'DD Mon YY') WHEN 106 THEN to_char(v, 'DD Mon YYYY')
        WHEN 7 THEN to_char(v, 'Mon DD, YY') WHEN 107 THEN to_char(v, 'Mon DD, YYYY')
        WHEN 8 THEN to_char(v, 'HH24:MI:SS') WHEN 108 THEN to_char(v, 'HH24:MI:SS') WHEN 24 THEN to_char(v, 'HH24:MI:SS')
        WHEN 10 THEN to_char(v, 'MM-DD-YY') WHEN 110 THEN to_char(v, 'MM-DD-YYYY')
        WHEN 11 THEN to_char(v, 'YY/MM/DD') WHEN 111 THEN to_char(v, 'YYYY/MM/DD')
        WHEN 12 THEN to_char(v, 'YYMMDD') WHEN 112 THEN to_char(v, 'YYYYMMDD')
        WHEN 20 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS') WHEN 120 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS')
        WHEN 21 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS.MS') WHEN 121 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS.MS')
        WHEN 23 THEN to_char(v, 'YYYY-MM-DD')
        WHEN 126 THEN to_char(v, 'YYYY-MM-DD"T"HH24:MI:SS.MS')
        ELSE to_char(v, 'Mon ') || lpad(extract(day FROM v)::text, 2) || to_char(v, ' YYYY ') || lpad(ltrim(to_char(v, 'HH12'), '0'), 2) || to_char(v, ':MIAM') END
$$;
CREATE OR REPLACE FUNCTION tsql_convert_text(v text, style integer DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT v';
CREATE OR REPLACE FUNCTION tsql_convert_text(v numeric, style integer DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT v::text';
CREATE OR REPLACE FUNCTION tsql_convert_text(v uuid, style integer DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT upper(v::text)';

-- CONVERT(datetime, text, style): the text read in the style's form.
CREATE OR REPLACE FUNCTION tsql_convert_datetime(v text, style integer) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT CASE style
        WHEN 101 THEN to_timestamp(v, 'MM/DD/YYYY')::timestamp WHEN 1 THEN to_timestamp(v, 'MM/DD/YY')::timestamp
        WHEN 103 THEN to_timestamp(v, 'DD/MM/YYYY')::timestamp WHEN 3 THEN to_timestamp(v, 'DD/MM/YY')::timestamp
        WHEN 112 THEN to_timestamp(v, 'YYYYMMDD')::timestamp WHEN 12 THEN to_timestamp(v, 'YYMMDD')::timestamp
        WHEN 110 THEN to_timestamp(v, 'MM-DD-YYYY')::timestamp WHEN 111 THEN to_timestamp(v, 'YYYY/MM/DD')::timestamp
        ELSE v::timestamp END
$$;
CREATE OR REPLACE FUNCTION tsql_convert_datetime(v timestamp, style integer) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT v';

-- sysobjects: tables (U), views (V), triggers (TR) and functions standing for procedures (P).
CREATE OR REPLACE VIEW sysobjects AS
    SELECT c.relname::citext AS name, c.oid::integer AS id, (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS type,
           (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS xtype, c.reltuples::integer AS rows
    FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
    WHERE c.relkind IN ('r', 'v', 'p') AND n.nspname = 'public'
    UNION ALL
    SELECT t.tgname::citext, t.oid::integer, 'TR'::citext, 'TR'::citext, 0 FROM pg_trigger t WHERE NOT t.tgisinternal
    UNION ALL
    SELECT p.proname::citext, p.oid::integer, 'P'::citext, 'P'::citext, 0
    FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace WHERE n.nspname = 'public';

-- The parameters of a procedure (a function here), as SqlClient's DeriveParameters reads them: the return value
-- first, then each argument in order, typed as SqlDbType numbers them.
CREATE OR REPLACE FUNCTION sp_procedure_params_100_managed(procedure_name text, group_number integer DEFAULT NULL,
        procedure_schema text DEFAULT NULL, parameter_name text DEFAULT NULL)
    RETURNS TABLE ("PARAMETER_NAME" text, "PARAMETER_TYPE" smallint, "MANAGED_DATA_TYPE" smallint, "CHARACTER_MAXIMUM_LENGTH" integer,
                   "NUMERIC_PRECISION" smallint, "NUMERIC_SCALE" smallint, "TYPE_CATALOG_NAME" text, "TYPE_SCHEMA_NAME" text,
                   "TYPE_NAME" text, "XML_CATALOGNAME" text, "XML_SCHEMANAME" text, "XML_SCHEMACOLLECTIONNAME" text,
                   "SS_DATETIME_PRECISION" integer)
    LANGUAGE sql STABLE AS $$
    WITH f AS (
        SELECT p.oid, p.proargnames, coalesce(p.proargmodes, array_fill('i'::"char", ARRAY[p.pronargs::integer])) AS modes,
               coalesce(p.proallargtypes, string_to_array(nullif(p.proargtypes::text, ''), ' ')::oid[]) AS types
        FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace
        WHERE lower(p.proname) = lower(procedure_name) AND n.nspname = 'public'
        ORDER BY p.pronargs DESC LIMIT 1),
    a AS (
        SELECT 0 AS ord, '@RETURN_VALUE'::text AS name, 4 AS dir, 'int4'::regtype AS t FROM f
        UNION ALL
        SELECT g.i, '@' || f.proargnames[g.i], CASE f.modes[g.i] WHEN 'b' THEN 2 WHEN 'o' THEN 3 ELSE 1 END, f.types[g.i]::regtype
        FROM f, generate_subscripts(f.types, 1) AS g(i)
        WHERE f.modes[g.i] IN ('i', 'b', 'o'))
    SELECT a.name, a.dir::smallint,
           (CASE format_type(a.t, NULL)
                WHEN 'integer' THEN 8 WHEN 'bigint' THEN 0 WHEN 'smallint' THEN 16 WHEN 'boolean' THEN 2
                WHEN 'numeric' THEN 5 WHEN 'double precision' THEN 6 WHEN 'real' THEN 13
                WHEN 'timestamp without time zone' THEN 4 WHEN 'timestamp with time zone' THEN 4 WHEN 'date' THEN 31
                WHEN 'time without time zone' THEN 32 WHEN 'uuid' THEN 14 WHEN 'bytea' THEN 21 WHEN 'character' THEN 3
                ELSE 22 END)::smallint,
           CASE WHEN format_type(a.t, NULL) IN ('text', 'character varying', 'citext', 'character', 'bytea') THEN 0 END,
           (CASE format_type(a.t, NULL) WHEN 'numeric' THEN 38 WHEN 'integer' THEN 10 ELSE 0 END)::smallint,
           (CASE format_type(a.t, NULL) WHEN 'numeric' THEN 10 ELSE 0 END)::smallint,
           NULL::text, NULL::text, format_type(a.t, NULL), NULL::text, NULL::text, NULL::text,
           CASE WHEN format_type(a.t, NULL) LIKE 'time%' THEN 3 END
    FROM a ORDER BY a.ord
$$;

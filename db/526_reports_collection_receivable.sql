-- Reports (issue 51): LEFT of a date that the given SQL keeps as YYYYMMDD text (243's collection receivable takes the
-- month of a charge's or transaction's process date as left(closing_date,6) and its year as left(closing_date,4)),
-- where this database keeps the date as a timestamp: the same characters of its YYYYMMDD form.
CREATE OR REPLACE FUNCTION "left"(d timestamp, n integer) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS
    'SELECT left(to_char(d, ''YYYYMMDD''), n)';

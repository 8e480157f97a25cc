// Stand-in for SQL Server: the T-SQL built-in functions and operators the applications use (str, convert styles,
// dateadd, datediff, string '+', datetime ± days)
// written as PostgreSQL functions in schema "tds", installed once per database and found through search_path.
namespace SqlServerStandIn;

public static class PgHelpers
{
    public const string Marker = "helpers_v3";

    /// <summary>
    /// An unknown date part in tds.dateadd and tds.datediff falls through to days, and an unlisted
    /// style in tds.tostr for a timestamp falls through to 'YYYY-MM-DD HH24:MI:SS.MS'; SQL Server
    /// raises an error for an unrecognized datepart and for an invalid datetime conversion style.
    /// </summary>
    public const string Script = """
CREATE SCHEMA IF NOT EXISTS tds;
CREATE OR REPLACE FUNCTION tds.getdate() RETURNS timestamp LANGUAGE sql STABLE AS $$ select localtimestamp(3)::timestamp $$;

-- STR(x [, length [, decimals]]): right-aligned, '*' when the integer part does not fit
CREATE OR REPLACE FUNCTION tds.str(v double precision, width int DEFAULT 10, decimals int DEFAULT 0) RETURNS text LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE s text; n int := least(greatest(coalesce(decimals, 0), 0), 16);
BEGIN
  IF v IS NULL OR width IS NULL THEN RETURN NULL; END IF;
  LOOP
    s := round(v::numeric, n)::text;
    EXIT WHEN length(s) <= width OR n = 0;
    n := n - 1;
  END LOOP;
  IF length(s) > width THEN RETURN repeat('*', width); END IF;
  RETURN lpad(s, width);
END $$;

-- CONVERT(varchar, x, style)
CREATE OR REPLACE FUNCTION tds.tostr(d timestamp, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  select case coalesce(style, 0)
    when 0 then to_char(d, 'Mon ') || lpad(extract(day from d)::int::text, 2) || to_char(d, ' YYYY ') || lpad(ltrim(to_char(d, 'HH12'), '0'), 2) || to_char(d, ':MIAM')
    when 100 then to_char(d, 'Mon ') || lpad(extract(day from d)::int::text, 2) || to_char(d, ' YYYY ') || lpad(ltrim(to_char(d, 'HH12'), '0'), 2) || to_char(d, ':MIAM')
    else to_char(d, case style
      when 1 then 'MM/DD/YY' when 101 then 'MM/DD/YYYY' when 2 then 'YY.MM.DD' when 102 then 'YYYY.MM.DD'
      when 3 then 'DD/MM/YY' when 103 then 'DD/MM/YYYY' when 4 then 'DD.MM.YY' when 104 then 'DD.MM.YYYY'
      when 5 then 'DD-MM-YY' when 105 then 'DD-MM-YYYY' when 6 then 'DD Mon YY' when 106 then 'DD Mon YYYY'
      when 7 then 'Mon DD, YY' when 107 then 'Mon DD, YYYY' when 10 then 'MM-DD-YY' when 110 then 'MM-DD-YYYY'
      when 11 then 'YY/MM/DD' when 111 then 'YYYY/MM/DD' when 12 then 'YYMMDD' when 112 then 'YYYYMMDD'
      when 8 then 'HH24:MI:SS' when 108 then 'HH24:MI:SS' when 14 then 'HH24:MI:SS:MS' when 114 then 'HH24:MI:SS:MS'
      when 20 then 'YYYY-MM-DD HH24:MI:SS' when 120 then 'YYYY-MM-DD HH24:MI:SS'
      when 21 then 'YYYY-MM-DD HH24:MI:SS.MS' when 121 then 'YYYY-MM-DD HH24:MI:SS.MS' when 23 then 'YYYY-MM-DD'
      when 126 then 'YYYY-MM-DD"T"HH24:MI:SS.MS'
      else 'YYYY-MM-DD HH24:MI:SS.MS' end) end $$;
CREATE OR REPLACE FUNCTION tds.tostr(v text, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ select v $$;
CREATE OR REPLACE FUNCTION tds.tostr(v integer, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ select v::text $$;
CREATE OR REPLACE FUNCTION tds.tostr(v bigint, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ select v::text $$;
CREATE OR REPLACE FUNCTION tds.tostr(v numeric, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ select v::text $$;
CREATE OR REPLACE FUNCTION tds.tostr(v double precision, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  select case when style = 0 and v <> 0 and (abs(v) >= 1e6 or abs(v) < 1e-4) then to_char(v, '9.99999EEEE') else round(v::numeric, 6)::float8::text end $$;

-- CONVERT(datetime, 'text', style)
CREATE OR REPLACE FUNCTION tds.todate_dmy(text) RETURNS timestamp LANGUAGE sql STABLE SET datestyle = 'ISO, DMY' AS $$ select $1::timestamp $$;
CREATE OR REPLACE FUNCTION tds.todate_mdy(text) RETURNS timestamp LANGUAGE sql STABLE SET datestyle = 'ISO, MDY' AS $$ select $1::timestamp $$;
CREATE OR REPLACE FUNCTION tds.todate(v text, style int) RETURNS timestamp LANGUAGE sql STABLE AS $$
  select case when style in (3,4,5,6,103,104,105,106) then tds.todate_dmy(v)
              when style in (1,10,101,110) then tds.todate_mdy(v)
              when style in (12,112) then to_timestamp(v, 'YYYYMMDD')::timestamp
              else v::timestamp end $$;

-- date parts (dateadd, datediff)
CREATE OR REPLACE FUNCTION tds.part(p text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  select case lower(p) when 'yy' then 'year' when 'yyyy' then 'year' when 'qq' then 'quarter' when 'q' then 'quarter'
    when 'mm' then 'month' when 'm' then 'month'
    when 'dd' then 'day' when 'd' then 'day' when 'wk' then 'week' when 'ww' then 'week'
    when 'hh' then 'hour' when 'mi' then 'minute' when 'n' then 'minute' when 'ss' then 'second' when 's' then 'second'
    when 'ms' then 'millisecond' else lower(p) end $$;
CREATE OR REPLACE FUNCTION tds.dateadd(p text, n double precision, d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$
  select case tds.part(p)
    when 'year' then d + make_interval(years => trunc(n)::int)
    when 'quarter' then d + make_interval(months => 3 * trunc(n)::int)
    when 'month' then d + make_interval(months => trunc(n)::int)
    when 'week' then d + make_interval(days => 7 * trunc(n)::int)
    when 'hour' then d + trunc(n) * interval '1 hour'
    when 'minute' then d + trunc(n) * interval '1 minute'
    when 'second' then d + trunc(n) * interval '1 second'
    when 'millisecond' then d + trunc(n) * interval '1 millisecond'
    else d + trunc(n) * interval '1 day' end $$;
CREATE OR REPLACE FUNCTION tds.datediff(p text, a timestamp, b timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  select (case tds.part(p)
    when 'year' then extract(year from b) - extract(year from a)
    when 'quarter' then (extract(year from b) * 4 + extract(quarter from b)) - (extract(year from a) * 4 + extract(quarter from a))
    when 'month' then (extract(year from b) * 12 + extract(month from b)) - (extract(year from a) * 12 + extract(month from a))
    when 'week' then ((b::date - extract(dow from b)::int) - (a::date - extract(dow from a)::int)) / 7
    when 'hour' then extract(epoch from date_trunc('hour', b) - date_trunc('hour', a)) / 3600
    when 'minute' then extract(epoch from date_trunc('minute', b) - date_trunc('minute', a)) / 60
    when 'second' then extract(epoch from date_trunc('second', b) - date_trunc('second', a))
    when 'millisecond' then extract(epoch from b - a) * 1000
    else b::date - a::date end)::int $$;

-- string '+' and datetime +/- days
CREATE OR REPLACE FUNCTION tds.textcat(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ select $1 || $2 $$;
CREATE OR REPLACE FUNCTION tds.ts_plus(timestamp, double precision) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ select $1 + $2 * interval '1 day' $$;
CREATE OR REPLACE FUNCTION tds.ts_minus(timestamp, double precision) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ select $1 - $2 * interval '1 day' $$;
DROP OPERATOR IF EXISTS tds.+ (text, text);
CREATE OPERATOR tds.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = tds.textcat);
DROP OPERATOR IF EXISTS tds.+ (timestamp, double precision);
CREATE OPERATOR tds.+ (LEFTARG = timestamp, RIGHTARG = double precision, FUNCTION = tds.ts_plus);
DROP OPERATOR IF EXISTS tds.- (timestamp, double precision);
CREATE OPERATOR tds.- (LEFTARG = timestamp, RIGHTARG = double precision, FUNCTION = tds.ts_minus);
CREATE OR REPLACE FUNCTION tds.helpers_v3() RETURNS int LANGUAGE sql AS $$ select 3 $$;
""";
}

-- Part of the Byd.Connection stand-in: teaches PostgreSQL the Access functions and operators that
-- the program's SQL (SQLType 0, the Access dialect) uses. Loaded by stubs/setup.sh.
CREATE OR REPLACE FUNCTION isnull(anyelement) RETURNS boolean
    LANGUAGE sql IMMUTABLE AS 'SELECT $1 IS NULL';
CREATE OR REPLACE FUNCTION iif(boolean, anycompatible, anycompatible) RETURNS anycompatible
    LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $1 THEN $2 ELSE $3 END';
CREATE OR REPLACE FUNCTION mid(text, integer, integer) RETURNS text
    LANGUAGE sql IMMUTABLE AS 'SELECT substr($1, $2, $3)';
-- Access Format(date, pattern): the patterns the program uses, in Access's spelling.
CREATE OR REPLACE FUNCTION format(timestamptz, text) RETURNS text
    LANGUAGE sql STABLE AS
    'SELECT to_char($1, replace(replace(replace(replace(replace(lower($2), ''hh'', ''HH24''), ''nn'', ''MI''), ''yyyy'', ''YYYY''), ''mm'', ''MM''), ''dd'', ''DD''))';
CREATE OR REPLACE FUNCTION clng(text) RETURNS bigint
    LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric)::bigint';
-- Access CStr(value): the value as text.
CREATE OR REPLACE FUNCTION cstr(anyelement) RETURNS text
    LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
-- Access concatenates text with "+".
DROP OPERATOR IF EXISTS + (text, text);
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
-- Access Str(number): the number as text, with a leading space when it is not negative.
CREATE OR REPLACE FUNCTION str(numeric) RETURNS text
    LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $1 < 0 THEN '''' ELSE '' '' END || $1::text';

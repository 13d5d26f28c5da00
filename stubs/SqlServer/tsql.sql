-- SQL Server stand-in: the T-SQL functions and operators that the program's statements use,
-- defined in PostgreSQL.
CREATE FUNCTION isnull(anyelement, anyelement) RETURNS anyelement LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE FUNCTION charindex(text, text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT strpos(lower($2), lower($1))';
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
-- SCOPE_IDENTITY(): the id the statement before it in the batch gave a new row (the session's last serial value).
CREATE FUNCTION scope_identity() RETURNS integer LANGUAGE sql VOLATILE AS 'SELECT lastval()::integer';

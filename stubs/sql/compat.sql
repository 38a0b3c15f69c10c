-- Stand-in for SQL Server: the T-SQL types, functions and the text + operator that the program's
-- queries use and that PostgreSQL can define itself. Applied to both databases by DbSetup.
-- What PostgreSQL can't define (CHAR(n), CONVERT, FOR XML PATH, [names], @@IDENTITY, GETDATE,
-- ISNULL, EXEC, IDENTITY(1,1)) is rewritten by xenix.sql.mssql_connector.Rewrite.

-- 'a' + 'b' joins text; like SQL Server, NULL + text is NULL.
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);

-- LEN leaves trailing spaces out.
CREATE FUNCTION len(s text) RETURNS integer LANGUAGE sql IMMUTABLE
    AS $$ SELECT length(rtrim(s, ' ')) $$;

-- SPACE(n) gives n spaces; takes the double that PostgreSQL's SIGN returns for an integer.
CREATE FUNCTION space(n double precision) RETURNS text LANGUAGE sql IMMUTABLE
    AS $$ SELECT repeat(' ', n::integer) $$;

CREATE DOMAIN nvarchar AS text;
CREATE DOMAIN datetime AS timestamp(3) without time zone;

-- Stand-in for Oracle, the hospital program's database: PostgreSQL runs the page's Oracle SQL once
-- Trim() takes a date, as it does there. Run as the postgres superuser in the hospital database.
DROP CAST IF EXISTS (date AS text);
CREATE CAST (date AS text) WITH INOUT AS IMPLICIT;

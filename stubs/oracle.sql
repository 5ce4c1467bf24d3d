-- Stand-in for the Oracle database: lets PostgreSQL Trim() a date as the page's SQL does.
DROP CAST IF EXISTS (date AS text);
CREATE CAST (date AS text) WITH INOUT AS IMPLICIT;

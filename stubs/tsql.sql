-- SQL Server stand-in: the T-SQL functions that NEGPersonal's SQL calls, made for PostgreSQL.
CREATE FUNCTION getdate() RETURNS timestamp LANGUAGE sql AS 'SELECT localtimestamp';
CREATE FUNCTION year(timestamp) RETURNS int LANGUAGE sql AS 'SELECT extract(year FROM $1)::int';
CREATE FUNCTION month(timestamp) RETURNS int LANGUAGE sql AS 'SELECT extract(month FROM $1)::int';
CREATE FUNCTION day(timestamp) RETURNS int LANGUAGE sql AS 'SELECT extract(day FROM $1)::int';

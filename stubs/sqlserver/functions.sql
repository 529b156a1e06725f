-- Sustituto (stand-in) de SQL Server: funciones de T-SQL que MariaDB no tiene, de una línea cada una, para el SQL
-- que corre dentro de la base (vistas, rutinas). El proveedor sqlserver ya reescribe estas llamadas en el SQL que
-- envía el código. Las carga stubs/sqlserver/mariadb.sh antes de capadatos/db/*.sql.
CREATE FUNCTION getdate() RETURNS datetime NOT DETERMINISTIC NO SQL RETURN now();
CREATE FUNCTION sysdatetime() RETURNS datetime(6) NOT DETERMINISTIC NO SQL RETURN now(6);
CREATE FUNCTION len(p_str longtext) RETURNS int DETERMINISTIC NO SQL RETURN char_length(rtrim(p_str));
CREATE FUNCTION charindex(p_buscar longtext, p_str longtext) RETURNS int DETERMINISTIC NO SQL RETURN locate(p_buscar, p_str);
CREATE FUNCTION datalength(p_str longtext) RETURNS int DETERMINISTIC NO SQL RETURN octet_length(p_str);
CREATE FUNCTION scope_identity() RETURNS bigint NOT DETERMINISTIC NO SQL RETURN last_insert_id();

-- Stands in for the host's database: what DotNetNuke and SQL Server provide and the module's SQL reads.

-- SQL Server's LEN: length without trailing spaces; NULL gives NULL.
CREATE FUNCTION LEN(s LONGTEXT) RETURNS INT DETERMINISTIC RETURN CHAR_LENGTH(RTRIM(s));

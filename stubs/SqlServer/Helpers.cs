// SQL Server stand-in: the T-SQL built-in functions that MariaDB lacks, made as stored functions in the
// MariaDB database `tsql` (LEN, ISNUMERIC, STR, QUOTENAME, OBJECT_ID, OBJECT_NAME, OBJECT_SCHEMA_NAME, OBJECTPROPERTY,
// COLUMNPROPERTY).
// Object ids are CRC32 of "database.object", the same as the sysobjects rewrite gives.
namespace SqlServerStandIn
{
    internal static class Helpers
    {
        private static readonly string[] Ddl =
        {
            "CREATE DATABASE IF NOT EXISTS tsql",
            @"CREATE OR REPLACE FUNCTION tsql.LEN(s LONGTEXT) RETURNS INT DETERMINISTIC RETURN CHAR_LENGTH(RTRIM(s))",
            @"CREATE OR REPLACE FUNCTION tsql.ISNUMERIC(s LONGTEXT) RETURNS INT DETERMINISTIC
              RETURN CASE WHEN s IS NULL THEN 0 WHEN TRIM(s) REGEXP '^[-+]?([0-9]+[.]?[0-9]*|[.][0-9]+)([eE][-+]?[0-9]+)?$' THEN 1 ELSE 0 END",
            @"CREATE OR REPLACE FUNCTION tsql.STR(x DOUBLE, len INT, decimals INT) RETURNS VARCHAR(255) DETERMINISTIC
              BEGIN
                DECLARE r VARCHAR(255);
                IF x IS NULL THEN RETURN NULL; END IF;
                SET r = CAST(ROUND(x, decimals) AS DECIMAL(38,10));
                IF decimals <= 0 THEN SET r = CAST(CAST(ROUND(x, 0) AS DECIMAL(38,0)) AS CHAR);
                ELSE SET r = SUBSTRING(r, 1, LOCATE('.', r) + decimals); END IF;
                IF CHAR_LENGTH(r) > len THEN RETURN REPEAT('*', len); END IF;
                RETURN LPAD(r, len, ' ');
              END",
            @"CREATE OR REPLACE FUNCTION tsql.QUOTENAME(s VARCHAR(255)) RETURNS VARCHAR(300) DETERMINISTIC
              RETURN CONCAT('[', REPLACE(s, ']', ']]'), ']')",
            @"CREATE OR REPLACE FUNCTION tsql.OBJECT_ID(n VARCHAR(400), db VARCHAR(200)) RETURNS INT READS SQL DATA
              BEGIN
                DECLARE nm VARCHAR(400);
                DECLARE obj VARCHAR(200);
                DECLARE d VARCHAR(200);
                DECLARE c INT;
                SET nm = REPLACE(REPLACE(REPLACE(n, '[', ''), ']', ''), '""', '');
                SET obj = SUBSTRING_INDEX(nm, '.', -1);
                SET d = LOWER(db);
                IF (CHAR_LENGTH(nm) - CHAR_LENGTH(REPLACE(nm, '.', ''))) >= 2 THEN SET d = LOWER(SUBSTRING_INDEX(nm, '.', 1)); END IF;
                SELECT COUNT(*) INTO c FROM information_schema.TABLES WHERE TABLE_SCHEMA = d AND TABLE_NAME = LOWER(obj);
                IF c = 0 THEN SELECT COUNT(*) INTO c FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = d AND ROUTINE_NAME = obj; END IF;
                IF c = 0 THEN RETURN NULL; END IF;
                RETURN CRC32(LOWER(CONCAT(d, '.', obj))) & 2147483647;
              END",
            @"CREATE OR REPLACE FUNCTION tsql.OBJECT_NAME(id INT, db VARCHAR(200)) RETURNS VARCHAR(200) READS SQL DATA
              RETURN (SELECT MAX(TABLE_NAME) FROM information_schema.TABLES WHERE TABLE_SCHEMA = LOWER(db) AND (CRC32(LOWER(CONCAT(TABLE_SCHEMA, '.', TABLE_NAME))) & 2147483647) = id)",
            @"CREATE OR REPLACE FUNCTION tsql.OBJECT_SCHEMA_NAME(id INT, db VARCHAR(200)) RETURNS VARCHAR(200) READS SQL DATA
              RETURN IF(tsql.OBJECT_NAME(id, db) IS NULL, NULL, 'dbo')",
            @"CREATE OR REPLACE FUNCTION tsql.OBJECTPROPERTY(id INT, prop VARCHAR(100), db VARCHAR(200)) RETURNS INT READS SQL DATA
              BEGIN
                DECLARE tt VARCHAR(64) DEFAULT NULL;
                DECLARE rt VARCHAR(64) DEFAULT NULL;
                SELECT MAX(TABLE_TYPE) INTO tt FROM information_schema.TABLES WHERE TABLE_SCHEMA = LOWER(db) AND (CRC32(LOWER(CONCAT(TABLE_SCHEMA, '.', TABLE_NAME))) & 2147483647) = id;
                SELECT MAX(ROUTINE_TYPE) INTO rt FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = LOWER(db) AND (CRC32(LOWER(CONCAT(ROUTINE_SCHEMA, '.', ROUTINE_NAME))) & 2147483647) = id;
                IF tt IS NULL AND rt IS NULL THEN RETURN NULL; END IF;
                CASE LOWER(prop)
                  WHEN 'isusertable' THEN RETURN IF(tt = 'BASE TABLE', 1, 0);
                  WHEN 'istable' THEN RETURN IF(tt = 'BASE TABLE', 1, 0);
                  WHEN 'isview' THEN RETURN IF(tt = 'VIEW', 1, 0);
                  WHEN 'isprocedure' THEN RETURN IF(rt = 'PROCEDURE', 1, 0);
                  WHEN 'isscalarfunction' THEN RETURN IF(rt = 'FUNCTION', 1, 0);
                  ELSE RETURN 0;
                END CASE;
              END",
            @"CREATE OR REPLACE FUNCTION tsql.COLUMNPROPERTY(id INT, col VARCHAR(200), prop VARCHAR(100), db VARCHAR(200)) RETURNS INT READS SQL DATA
              BEGIN
                DECLARE dt VARCHAR(64) DEFAULT NULL;
                DECLARE len BIGINT DEFAULT NULL;
                DECLARE prec BIGINT DEFAULT NULL;
                DECLARE nul VARCHAR(3) DEFAULT NULL;
                DECLARE ex VARCHAR(100) DEFAULT NULL;
                SELECT MAX(DATA_TYPE), MAX(CHARACTER_MAXIMUM_LENGTH), MAX(NUMERIC_PRECISION), MAX(IS_NULLABLE), MAX(EXTRA)
                  INTO dt, len, prec, nul, ex
                  FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = LOWER(db) AND COLUMN_NAME = col
                   AND (CRC32(LOWER(CONCAT(TABLE_SCHEMA, '.', TABLE_NAME))) & 2147483647) = id;
                IF dt IS NULL THEN RETURN NULL; END IF;
                CASE LOWER(prop)
                  WHEN 'precision' THEN RETURN CASE WHEN len IS NOT NULL THEN IF(len > 1000000, -1, len) WHEN dt = 'tinyint' THEN IF(prec = 1, 1, 3) WHEN dt IN ('datetime', 'timestamp') THEN 23 ELSE prec END;
                  WHEN 'allowsnull' THEN RETURN IF(nul = 'YES', 1, 0);
                  WHEN 'isidentity' THEN RETURN IF(ex LIKE '%auto_increment%', 1, 0);
                  ELSE RETURN NULL;
                END CASE;
              END",
        };

        public static void Create(Executor ex)
        {
            foreach (var s in Ddl) ex.NonQuery(s);
        }
    }
}

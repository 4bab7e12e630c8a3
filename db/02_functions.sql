-- Scalar functions.

-- 1 when a French postal code lies between @fromDept and @toDept, else 0. A bound of five digits
-- is compared with the whole code read as a number (2A/2B as 20), a bound of one or two digits
-- with its department (2 digits, 2A/2B = 20, 97x/98x = 3 digits).
CREATE FUNCTION dbo.CPIsInRange (@cp nvarchar(10), @fromDept int, @toDept int)
RETURNS int
AS
BEGIN
    DECLARE @dept int, @code int
    SET @cp = LTRIM(RTRIM(ISNULL(@cp, '')))
    IF LEN(@cp) < 2 RETURN 0
    IF UPPER(LEFT(@cp, 2)) IN ('2A', '2B')
        SET @dept = 20
    ELSE IF LEFT(@cp, 2) IN ('97', '98') AND LEN(@cp) >= 3 AND SUBSTRING(@cp, 3, 1) LIKE '[0-9]'
        SET @dept = CAST(LEFT(@cp, 3) AS int)
    ELSE IF LEFT(@cp, 2) LIKE '[0-9][0-9]'
        SET @dept = CAST(LEFT(@cp, 2) AS int)
    ELSE
        RETURN 0
    IF LEN(@cp) = 5 AND RIGHT(@cp, 3) LIKE '[0-9][0-9][0-9]'
        SET @code = CAST(CASE WHEN @dept = 20 THEN '20' ELSE LEFT(@cp, 2) END + RIGHT(@cp, 3) AS int)
    IF (CASE WHEN @fromDept >= 10000 THEN @code ELSE @dept END) >= @fromDept
        AND (CASE WHEN @toDept >= 10000 THEN @code ELSE @dept END) <= @toDept RETURN 1
    RETURN 0
END
GO

-- Scalar functions.

-- 1 when the department of a French postal code (2 digits, 2A/2B = 20, 97x/98x = 3 digits)
-- lies between @fromDept and @toDept, else 0.
CREATE FUNCTION dbo.CPIsInRange (@cp nvarchar(10), @fromDept int, @toDept int)
RETURNS int
AS
BEGIN
    DECLARE @dept int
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
    IF @dept >= @fromDept AND @dept <= @toDept RETURN 1
    RETURN 0
END
GO

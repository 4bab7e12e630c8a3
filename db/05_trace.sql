-- Administration "Trace SQL" (001/frmSQLTrace): the server traces it starts and stops, kept in SqlTrace
-- (no SQL Profiler here): trace_build records the trace of settings file @traceini as started (status 1)
-- and returns its id; trace gives trace @traceid status @setstatus (0 stopped, 1 started, 2 closed).
CREATE TABLE SqlTrace (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_SqlTrace PRIMARY KEY,
    traceini nvarchar(260) NOT NULL,
    status int NOT NULL)
GO
CREATE PROCEDURE trace_build @traceini nvarchar(260), @traceid int OUTPUT
AS
INSERT INTO SqlTrace (traceini, status) VALUES (@traceini, 1)
SET @traceid = SCOPE_IDENTITY()
GO
CREATE PROCEDURE trace @traceid int, @setstatus int
AS
UPDATE SqlTrace SET status = @setstatus WHERE id = @traceid
GO

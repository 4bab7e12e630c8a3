' Stand-in for Microsoft SQL Server: listens for TDS on 127.0.0.1 and hands the work to a local PostgreSQL.
Imports System.Configuration

Public Module Program
    Public PgBase As String, PgBin As String
    Public ReadOnly Trace As Boolean = Environment.GetEnvironmentVariable("SQLSERVER_TRACE") = "1"
    Private ReadOnly Ready As New HashSet(Of String)
    Public ReadOnly Names As New Dictionary(Of String, Dictionary(Of String, String))
    Private ReadOnly Gen As New Dictionary(Of String, Integer), Loaded As New Dictionary(Of String, Integer)

    Public Sub Main(args As String())
        Dim port = CInt(If(args.Length > 0, args(0), If(ConfigurationManager.AppSettings("Port"), "1433")))
        PgBase = If(ConfigurationManager.AppSettings("PgConnection"), "Host=127.0.0.1;Username=sqlserver;Password=sqlserver")
        PgBin = If(ConfigurationManager.AppSettings("PgBin"), "/usr/lib/postgresql/15/bin")
        For Each d In {"master", "msdb", "model", "tempdb"}
            If Not DbExists(d) Then AdminExec("CREATE DATABASE " & Translator.Q(d))
        Next
        Using c = Open("msdb")
            Dim cmd As New NpgsqlCommand("CREATE TABLE IF NOT EXISTS backupset(backup_set_id serial PRIMARY KEY, media_set_id integer, database_name citext, type citext, backup_start_date timestamp(3), backup_finish_date timestamp(3), is_copy_only boolean DEFAULT false, name citext, backup_size numeric(20,0));" &
                                       "CREATE TABLE IF NOT EXISTS backupmediafamily(media_set_id integer, family_sequence_number integer DEFAULT 1, physical_device_name citext)", c)
            cmd.ExecuteNonQuery()
        End Using
        Dim l As New TcpListener(IPAddress.Loopback, port)
        l.Start()
        Console.WriteLine("SqlServer stand-in listening on 127.0.0.1:" & port)
        While True
            Try
                Dim cl = l.AcceptTcpClient()
                Dim th As New Thread(Sub() Call New Session(cl).Run())
                th.IsBackground = True : th.Start()
            Catch ex As SocketException
                Console.Error.WriteLine(ex.Message)
            End Try
        End While
    End Sub

    Public Function ConnString(db As String) As String
        Dim b As New NpgsqlConnectionStringBuilder(PgBase)
        b.Database = db.ToLowerInvariant() : b.Pooling = False : b.Enlist = False
        b.Options = "-c DateStyle=ISO,DMY -c client_min_messages=warning" : b.IncludeErrorDetail = True
        b.CommandTimeout = 0
        Return b.ConnectionString
    End Function

    Public Function Open(db As String) As NpgsqlConnection
        Dim g = 0, lg = 0
        SyncLock Ready : Gen.TryGetValue(db.ToLowerInvariant(), g) : Loaded.TryGetValue(db.ToLowerInvariant(), lg) : End SyncLock
        Dim c As New NpgsqlConnection(ConnString(db))
        c.Open()
        EnsureSetup(c, db.ToLowerInvariant(), g, lg <> g)
        Return c
    End Function

    Public Sub AdminExec(sql As String)
        Using c As New NpgsqlConnection(ConnString("postgres"))
            c.Open()
            Using cmd As New NpgsqlCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function DbExists(db As String) As Boolean
        Using c As New NpgsqlConnection(ConnString("postgres"))
            c.Open()
            Using cmd As New NpgsqlCommand("SELECT count(*) FROM pg_database WHERE datname = @d", c)
                cmd.Parameters.AddWithValue("d", db.ToLowerInvariant())
                Return CLng(cmd.ExecuteScalar()) > 0
            End Using
        End Using
    End Function

    Public Const CastHack = "UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'int4'::regtype AND casttarget = 'bool'::regtype AND castcontext <> 'a'"

    Public Sub Forget(db As String)
        SyncLock Ready
            Ready.Remove(db.ToLowerInvariant())
            Names.Remove(db.ToLowerInvariant())
            Dim g = 0 : Gen.TryGetValue(db.ToLowerInvariant(), g) : Gen(db.ToLowerInvariant()) = g + 1
        End SyncLock
    End Sub

    ' the helper objects every database needs (types, operators and functions of T-SQL); a connection opened
    ' before Npgsql's cached types were reloaded since the database was recreated (generation g) reloads them
    Private Sub EnsureSetup(c As NpgsqlConnection, db As String, g As Integer, stale As Boolean)
        SyncLock Ready
            If stale AndAlso Ready.Contains(db) Then c.ReloadTypes()
            If stale Then Loaded(db) = g
            If Ready.Contains(db) Then Return
            Using cmd As New NpgsqlCommand("SELECT to_regclass('_tsql_setup') IS NOT NULL", c)
                If CBool(cmd.ExecuteScalar()) Then cmd.CommandText = "SELECT CASE WHEN to_regproc('_recovery') IS NULL THEN 0 ELSE COALESCE(max(v), 0) END FROM _tsql_setup" Else cmd.CommandText = "SELECT 0"
                Dim setup = CInt(cmd.ExecuteScalar()) <> CInt(SetupVersion)
                If setup Then cmd.CommandText = SetupSql : cmd.ExecuteNonQuery()
                If setup OrElse stale Then c.ReloadTypes()
            End Using
            Using cmd As New NpgsqlCommand(CastHack, c)
                cmd.ExecuteNonQuery()
            End Using
            Dim nm As New Dictionary(Of String, String)
            Using cmd As New NpgsqlCommand("SELECT lname, name FROM _tsql_names", c), r = cmd.ExecuteReader()
                While r.Read() : nm(r.GetString(0)) = r.GetString(1) : End While
            End Using
            Names(db) = nm
            Ready.Add(db)
        End SyncLock
    End Sub

    Public Sub AddNames(db As String, c As NpgsqlConnection, list As IEnumerable(Of String))
        Dim nm As Dictionary(Of String, String) = Nothing
        SyncLock Ready
            If Not Names.TryGetValue(db.ToLowerInvariant(), nm) Then Return
            For Each n In list
                If n Is Nothing OrElse n.StartsWith("@") OrElse nm.ContainsKey(n.ToLowerInvariant()) OrElse n = n.ToLowerInvariant() Then Continue For
                nm(n.ToLowerInvariant()) = n
                Using cmd As New NpgsqlCommand("INSERT INTO _tsql_names VALUES (@l, @n) ON CONFLICT DO NOTHING", c)
                    cmd.Parameters.AddWithValue("l", n.ToLowerInvariant()) : cmd.Parameters.AddWithValue("n", n)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End SyncLock
    End Sub

    Public Function DisplayName(db As String, pgName As String) As String
        Dim nm As Dictionary(Of String, String) = Nothing, r As String = Nothing
        SyncLock Ready
            If Names.TryGetValue(db.ToLowerInvariant(), nm) AndAlso nm.TryGetValue(pgName, r) Then Return r
        End SyncLock
        Return pgName
    End Function

    ''' <summary>
    ''' The setup functions differ from SQL Server in these ways. str pads with lpad, which cuts a
    ''' result that is too long down to the given length, while SQL Server fills the field with
    ''' asterisks. isnumeric accepts only plain signed decimals, so '1e5' or '$1' gives 0 here and 1
    ''' in SQL Server. scope_identity returns PostgreSQL's lastval, the last value any sequence gave
    ''' in this session, not only the last identity in the current scope.
    ''' </summary>
    Private Const SetupVersion As String = "7"
    ''' <summary>
    ''' datename gives French month and weekday names, and datepart's dw counts Monday as 1 in every
    ''' case, while SQL Server follows the session's language and SET DATEFIRST. serverproperty
    ''' answers an unknown property with the server's address, while SQL Server returns NULL.
    ''' fileproperty ignores both arguments and always gives the database size in 8 KB pages.
    ''' sysdatetime keeps only milliseconds, not the 100 ns precision of SQL Server's datetime2(7).
    ''' </summary>
    Private Const SetupSql As String = "
CREATE EXTENSION IF NOT EXISTS citext;
CREATE TABLE IF NOT EXISTS _tsql_setup(v integer);
CREATE TABLE IF NOT EXISTS _tsql_modules(name citext PRIMARY KEY, kind text, body text, id serial);
CREATE TABLE IF NOT EXISTS _tsql_names(lname text PRIMARY KEY, name text);
CREATE OR REPLACE FUNCTION _b_eq_i(boolean, integer) RETURNS boolean AS 'SELECT $1 = ($2 <> 0)' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _b_ne_i(boolean, integer) RETURNS boolean AS 'SELECT $1 <> ($2 <> 0)' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _i_eq_b(integer, boolean) RETURNS boolean AS 'SELECT ($1 <> 0) = $2' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _i_ne_b(integer, boolean) RETURNS boolean AS 'SELECT ($1 <> 0) <> $2' LANGUAGE sql IMMUTABLE;
DO $$ BEGIN CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = _b_eq_i); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR <> (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = _b_ne_i); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR = (LEFTARG = integer, RIGHTARG = boolean, FUNCTION = _i_eq_b); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR <> (LEFTARG = integer, RIGHTARG = boolean, FUNCTION = _i_ne_b); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
CREATE OR REPLACE FUNCTION _ts_add(timestamp, numeric) RETURNS timestamp AS 'SELECT $1 + $2 * interval ''1 day''' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _ts_sub(timestamp, numeric) RETURNS timestamp AS 'SELECT $1 - $2 * interval ''1 day''' LANGUAGE sql IMMUTABLE;
DO $$ BEGIN CREATE OPERATOR + (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = _ts_add); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR - (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = _ts_sub); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp(3) AS 'SELECT clock_timestamp()::timestamp(3)' LANGUAGE sql;
CREATE OR REPLACE FUNCTION getutcdate() RETURNS timestamp(3) AS 'SELECT (clock_timestamp() AT TIME ZONE ''UTC'')::timestamp(3)' LANGUAGE sql;
CREATE OR REPLACE FUNCTION sysdatetime() RETURNS timestamp(3) AS 'SELECT clock_timestamp()::timestamp(3)' LANGUAGE sql;
CREATE OR REPLACE FUNCTION len(text) RETURNS integer AS 'SELECT length(rtrim($1))' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION charindex(text, text) RETURNS integer AS 'SELECT strpos(lower($2), lower($1))' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION charindex(text, text, integer) RETURNS integer AS 'SELECT CASE WHEN strpos(lower(substr($2, greatest($3,1))), lower($1)) = 0 THEN 0 ELSE strpos(lower(substr($2, greatest($3,1))), lower($1)) + greatest($3,1) - 1 END' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION space(integer) RETURNS text AS 'SELECT repeat('' '', $1)' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION replicate(text, integer) RETURNS text AS 'SELECT repeat($1, $2)' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION str(double precision, integer DEFAULT 10, integer DEFAULT 0) RETURNS text AS 'SELECT lpad(round($1::numeric, $3)::text, $2)' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION round(double precision, integer) RETURNS double precision AS 'SELECT round($1::numeric, $2)::double precision' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION round(numeric, integer, integer) RETURNS numeric AS 'SELECT CASE WHEN $3 = 0 THEN round($1, $2) ELSE trunc($1, $2) END' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION isnumeric(text) RETURNS integer AS 'SELECT CASE WHEN $1 ~ ''^\s*[-+]?[0-9]*\.?[0-9]+\s*$'' THEN 1 ELSE 0 END' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _dp(text) RETURNS text AS $$ SELECT CASE lower($1) WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter' WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month' WHEN 'dy' THEN 'doy' WHEN 'y' THEN 'doy' WHEN 'dayofyear' THEN 'doy' WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week' WHEN 'dw' THEN 'isodow' WHEN 'w' THEN 'isodow' WHEN 'weekday' THEN 'isodow' WHEN 'hh' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute' WHEN 'ss' THEN 'second' WHEN 's' THEN 'second' WHEN 'ms' THEN 'millisecond' ELSE lower($1) END $$ LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION datepart(text, timestamp) RETURNS integer AS 'SELECT CASE WHEN _dp($1) = ''millisecond'' THEN extract(millisecond FROM $2)::integer % 1000 ELSE floor(date_part(_dp($1), $2))::integer END' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION year(timestamp) RETURNS integer AS 'SELECT date_part(''year'', $1)::integer' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION month(timestamp) RETURNS integer AS 'SELECT date_part(''month'', $1)::integer' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION day(timestamp) RETURNS integer AS 'SELECT date_part(''day'', $1)::integer' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION dateadd(text, numeric, timestamp) RETURNS timestamp AS $$ SELECT CASE _dp($1) WHEN 'year' THEN $3 + trunc($2) * interval '1 year' WHEN 'quarter' THEN $3 + trunc($2) * interval '3 month' WHEN 'month' THEN $3 + trunc($2) * interval '1 month' WHEN 'week' THEN $3 + trunc($2) * interval '7 day' WHEN 'hour' THEN $3 + trunc($2) * interval '1 hour' WHEN 'minute' THEN $3 + trunc($2) * interval '1 minute' WHEN 'second' THEN $3 + trunc($2) * interval '1 second' WHEN 'millisecond' THEN $3 + trunc($2) * interval '1 millisecond' ELSE $3 + trunc($2) * interval '1 day' END $$ LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION datediff(text, timestamp, timestamp) RETURNS integer AS $$ SELECT (CASE _dp($1) WHEN 'year' THEN date_part('year', $3) - date_part('year', $2) WHEN 'quarter' THEN (date_part('year', $3) * 4 + date_part('quarter', $3)) - (date_part('year', $2) * 4 + date_part('quarter', $2)) WHEN 'month' THEN (date_part('year', $3) * 12 + date_part('month', $3)) - (date_part('year', $2) * 12 + date_part('month', $2)) WHEN 'week' THEN (date_trunc('week', $3 + interval '1 day')::date - date_trunc('week', $2 + interval '1 day')::date) / 7 WHEN 'hour' THEN floor((extract(epoch FROM date_trunc('hour', $3)) - extract(epoch FROM date_trunc('hour', $2))) / 3600) WHEN 'minute' THEN floor((extract(epoch FROM date_trunc('minute', $3)) - extract(epoch FROM date_trunc('minute', $2))) / 60) WHEN 'second' THEN floor(extract(epoch FROM date_trunc('second', $3)) - extract(epoch FROM date_trunc('second', $2))) WHEN 'millisecond' THEN floor((extract(epoch FROM $3) - extract(epoch FROM $2)) * 1000) ELSE $3::date - $2::date END)::integer $$ LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION datename(text, timestamp) RETURNS text AS $$ SELECT CASE _dp($1) WHEN 'month' THEN (ARRAY['janvier','février','mars','avril','mai','juin','juillet','août','septembre','octobre','novembre','décembre'])[date_part('month', $2)] WHEN 'isodow' THEN (ARRAY['lundi','mardi','mercredi','jeudi','vendredi','samedi','dimanche'])[date_part('isodow', $2)] ELSE datepart($1, $2)::text END $$ LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION scope_identity() RETURNS numeric AS $$ BEGIN RETURN lastval(); EXCEPTION WHEN others THEN RETURN NULL; END $$ LANGUAGE plpgsql;
CREATE OR REPLACE FUNCTION ident_current(text) RETURNS numeric AS $$ DECLARE r numeric; BEGIN EXECUTE 'SELECT last_value FROM ' || pg_get_serial_sequence(lower($1), (SELECT attname FROM pg_attribute WHERE attrelid = lower($1)::regclass AND attidentity <> '' LIMIT 1)) INTO r; RETURN r; EXCEPTION WHEN others THEN RETURN NULL; END $$ LANGUAGE plpgsql;
CREATE OR REPLACE FUNCTION _objname(text) RETURNS text AS $$ SELECT lower(regexp_replace(regexp_replace($1, '[\[\]""]', '', 'g'), '^.*\.', '')) $$ LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION object_id(text, text DEFAULT NULL) RETURNS integer AS $$ SELECT COALESCE((SELECT c.oid::integer FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE c.relname = _objname($1) AND (n.nspname = 'public' OR n.nspname LIKE 'pg_temp%') LIMIT 1), (SELECT -id FROM _tsql_modules WHERE lower(name) = _objname($1))) $$ LANGUAGE sql STABLE;
CREATE OR REPLACE FUNCTION db_name() RETURNS text AS 'SELECT current_database()::text' LANGUAGE sql STABLE;
CREATE OR REPLACE FUNCTION db_id(text DEFAULT NULL) RETURNS integer AS 'SELECT oid::integer FROM pg_database WHERE datname = lower(COALESCE($1, current_database()))' LANGUAGE sql STABLE;
CREATE OR REPLACE FUNCTION suser_sname() RETURNS text AS $$ SELECT current_setting('tsql.login', true) $$ LANGUAGE sql STABLE;
CREATE OR REPLACE FUNCTION user_name() RETURNS text AS $$ SELECT current_setting('tsql.login', true) $$ LANGUAGE sql STABLE;
CREATE OR REPLACE FUNCTION user_id() RETURNS integer AS $$ SELECT CASE WHEN lower(current_setting('tsql.login', true)) IN ('sa', 'dbo') THEN 1 ELSE 5 + abs(hashtext(lower(current_setting('tsql.login', true)))) % 100000 END $$ LANGUAGE sql STABLE;
CREATE OR REPLACE VIEW sys_objects AS SELECT c.oid::integer AS object_id, c.relname::citext AS name, CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END::citext AS type, 1 AS schema_id FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE n.nspname = 'public' AND c.relkind IN ('r', 'v') UNION ALL SELECT -id, name, CASE kind WHEN 'P' THEN 'P' ELSE 'FN' END::citext, 1 FROM _tsql_modules;
CREATE OR REPLACE VIEW sysobjects AS SELECT object_id AS id, name, type AS xtype, type FROM sys_objects;
CREATE OR REPLACE VIEW sys_tables AS SELECT * FROM sys_objects WHERE type = 'U';
CREATE OR REPLACE VIEW sys_views AS SELECT * FROM sys_objects WHERE type = 'V';
CREATE OR REPLACE VIEW sys_procedures AS SELECT * FROM sys_objects WHERE type = 'P';
CREATE OR REPLACE VIEW sys_indexes AS SELECT i.indexrelid::integer AS index_id, i.indrelid::integer AS object_id, c.relname::citext AS name FROM pg_index i JOIN pg_class c ON c.oid = i.indexrelid;
CREATE OR REPLACE VIEW sysindexes AS SELECT object_id AS id, name FROM sys_indexes;
CREATE OR REPLACE VIEW sys_columns AS SELECT attrelid::integer AS object_id, attname::citext AS name, attnum::integer AS column_id FROM pg_attribute WHERE attnum > 0 AND NOT attisdropped;
CREATE OR REPLACE VIEW syscolumns AS SELECT object_id AS id, name, column_id AS colid FROM sys_columns;
CREATE OR REPLACE FUNCTION _recovery(oid) RETURNS citext AS $$ SELECT COALESCE((SELECT substr(c, 15) FROM pg_db_role_setting, unnest(setconfig) c WHERE setdatabase = $1 AND setrole = 0 AND c LIKE 'tsql.recovery=%'), 'FULL')::citext $$ LANGUAGE sql STABLE;
CREATE OR REPLACE VIEW sys_databases AS SELECT datname::citext AS name, oid::integer AS database_id, _recovery(oid) AS recovery_model_desc, CASE _recovery(oid) WHEN 'FULL' THEN 1 WHEN 'BULK_LOGGED' THEN 2 ELSE 3 END AS recovery_model FROM pg_database WHERE datname NOT IN ('template0', 'template1', 'postgres');
CREATE OR REPLACE VIEW sysdatabases AS SELECT name, database_id AS dbid FROM sys_databases;
CREATE TABLE IF NOT EXISTS _tsql_principals(name citext PRIMARY KEY, type citext);
CREATE OR REPLACE VIEW sys_server_principals AS SELECT rolname::citext AS name, 'S'::citext AS type, oid::integer AS principal_id FROM pg_roles WHERE rolname NOT LIKE 'pg\_%' UNION ALL SELECT 'sa', 'S', 1;
CREATE OR REPLACE VIEW syslogins AS SELECT name FROM sys_server_principals;
CREATE OR REPLACE VIEW sys_database_principals AS SELECT name, type, -1 AS principal_id FROM _tsql_principals WHERE type IN ('U', 'DR') UNION ALL SELECT 'dbo', 'S', 1;
CREATE OR REPLACE FUNCTION serverproperty(text) RETURNS text AS $$ SELECT CASE lower($1) WHEN 'productversion' THEN '11.0.7001.0' WHEN 'productlevel' THEN 'SP4' WHEN 'edition' THEN 'Express Edition' WHEN 'collation' THEN 'French_CI_AS' WHEN 'isclustered' THEN '0' ELSE inet_server_addr()::text END $$ LANGUAGE sql STABLE;
CREATE OR REPLACE FUNCTION fileproperty(text, text) RETURNS integer AS 'SELECT (pg_database_size(current_database()) / 8192)::integer' LANGUAGE sql STABLE;
CREATE OR REPLACE VIEW sys_master_files AS SELECT oid::integer AS database_id, f.file_id, datname::citext AS name, CASE f.file_id WHEN 1 THEN current_setting('data_directory') || '/base/' || oid ELSE current_setting('data_directory') || '/pg_wal' END::citext AS physical_name, f.file_id - 1 AS type, CASE f.file_id WHEN 1 THEN (pg_database_size(oid) / 8192)::integer ELSE 128 END AS size FROM pg_database, (VALUES (1), (2)) f(file_id) WHERE datallowconn;
CREATE OR REPLACE VIEW sys_database_files AS SELECT file_id, name, physical_name, type, size FROM sys_master_files WHERE database_id = db_id();
CREATE OR REPLACE VIEW sys_schemas AS SELECT nspname::citext AS name, oid::integer AS schema_id FROM pg_namespace WHERE nspname NOT LIKE 'pg\_%' AND nspname <> 'information_schema';
CREATE OR REPLACE FUNCTION stuff(text, integer, integer, text) RETURNS text AS 'SELECT overlay($1 placing $4 from $2 for $3)' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _ts2f(timestamp) RETURNS double precision AS 'SELECT extract(epoch FROM $1 - timestamp ''1900-01-01'') / 86400' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _f2ts(double precision) RETURNS timestamp AS 'SELECT timestamp ''1900-01-01'' + $1 * interval ''1 day''' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _tstr(anyelement) RETURNS text AS 'SELECT CASE WHEN pg_typeof($1) = ''numeric''::regtype AND scale($1::text::numeric) = 4 THEN round($1::text::numeric, 2)::text ELSE $1::text END' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION _i2ts(integer) RETURNS timestamp AS 'SELECT timestamp ''1900-01-01'' + $1 * interval ''1 day''' LANGUAGE sql IMMUTABLE;
DO $$ BEGIN CREATE CAST (timestamp AS double precision) WITH FUNCTION _ts2f(timestamp); EXCEPTION WHEN duplicate_object THEN NULL; END $$;
DO $$ BEGIN CREATE CAST (double precision AS timestamp) WITH FUNCTION _f2ts(double precision); EXCEPTION WHEN duplicate_object THEN NULL; END $$;
DO $$ BEGIN CREATE CAST (integer AS timestamp) WITH FUNCTION _i2ts(integer); EXCEPTION WHEN duplicate_object THEN NULL; END $$;
DROP FUNCTION IF EXISTS datediff(text, integer, timestamp);
DROP FUNCTION IF EXISTS dateadd(text, numeric, integer);
CREATE OR REPLACE FUNCTION isnull(anycompatible, anycompatible) RETURNS anycompatible AS 'SELECT COALESCE($1, $2)' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE FUNCTION isnull(boolean, integer) RETURNS boolean AS 'SELECT COALESCE($1, $2 <> 0)' LANGUAGE sql IMMUTABLE;
CREATE OR REPLACE VIEW sysusers AS SELECT name FROM sys_database_principals;
DELETE FROM _tsql_setup; INSERT INTO _tsql_setup VALUES (" & SetupVersion & ");
"
End Module

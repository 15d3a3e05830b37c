-- Stands in for Microsoft SQL Server: the catalog and the rules of the SQL Server stand-in.
--
-- #catalog: views made for every connection, over the stand-in's own catalog (srv.* in _server.sqlite),
--   the current SQLite file (main), the master database's host tables ({master}.standin_host, standin_drives)
--   and what the stand-in counted (temp._io, temp._usage, temp._server). T-SQL names are rewritten
--   before they reach SQLite: sys.x -> sys_x, INFORMATION_SCHEMA.x -> information_schema_x.
--   {master}, {db_id} and {db_name} are replaced by the current connection's values.
-- #rule name / #match phrase (all phrases must be in the statement; case and spacing ignored)
--   #param @name regex (group 1 or group "v" of the statement; NULL when absent)
--   #statement (the rule answers one statement only, never a whole batch that holds it)
--   #types column=sqltype, ... (the TDS type of a result column)
--   then SQLite statements, each ending with ';' at a line end; each that returns columns is a result set.
--   Parameters: the call's own (@p of sp_executesql, procedure arguments), the #param ones,
--   and @db_name, @db_id, @login, @spid.
-- A statement that no rule matches is rewritten and run by SQLite; what SQLite refuses gets error 102/207/208.

#catalog
CREATE TEMP VIEW sys_databases AS SELECT name, database_id, NULL AS source_database_id, x'01' AS owner_sid, create_date, IFNULL(compatibility_level, (SELECT CAST(value AS INTEGER)*10 FROM {master}.standin_host WHERE name='productversion')) AS compatibility_level, collation_name, 0 AS user_access, 'MULTI_USER' AS user_access_desc, 0 AS is_read_only, 0 AS state, 'ONLINE' AS state_desc, CASE recovery_model_desc WHEN 'FULL' THEN 1 WHEN 'BULK_LOGGED' THEN 2 ELSE 3 END AS recovery_model, recovery_model_desc FROM srv.databases ORDER BY database_id;
CREATE TEMP VIEW sysdatabases AS SELECT d.name, d.database_id AS dbid, x'01' AS sid, 0 AS mode, 0 AS status, 0 AS status2, d.create_date AS crdate, d.create_date AS reserved, 0 AS category, d.compatibility_level AS cmptlevel, (SELECT physical_name FROM srv.files f WHERE f.database_id=d.database_id AND f.file_id=1) AS filename, 0 AS version FROM sys_databases d ORDER BY d.database_id;
CREATE TEMP VIEW sys_master_files AS SELECT database_id, file_id, file_guid, type, CASE type WHEN 1 THEN 'LOG' ELSE 'ROWS' END AS type_desc, data_space_id, name, physical_name, 0 AS state, 'ONLINE' AS state_desc, size, max_size, growth, 0 AS is_media_read_only, 0 AS is_read_only, 0 AS is_sparse, is_percent_growth FROM srv.files;
CREATE TEMP VIEW sys_database_files AS SELECT file_id, file_guid, type, type_desc, data_space_id, name, physical_name, state, state_desc, size, max_size, growth, is_media_read_only, is_read_only, is_sparse, is_percent_growth FROM sys_master_files WHERE database_id={db_id};
CREATE TEMP VIEW sysfiles AS SELECT file_id AS fileid, data_space_id AS groupid, size, max_size AS maxsize, growth, (CASE WHEN type=1 THEN 66 ELSE 2 END) + (CASE WHEN is_percent_growth=1 THEN 1048576 ELSE 0 END) AS status, 0 AS perf, name, physical_name AS filename FROM srv.files WHERE database_id={db_id};
CREATE TEMP VIEW sys_filegroups AS SELECT name, data_space_id, 'FG' AS type, 'ROWS_FILEGROUP' AS type_desc, is_default, 0 AS is_system, NULL AS filegroup_guid, 0 AS log_filegroup_id, 0 AS is_read_only FROM srv.filegroups WHERE database_id={db_id};
CREATE TEMP VIEW sys_data_spaces AS SELECT name, data_space_id, type, type_desc, is_default, is_system FROM sys_filegroups;
CREATE TEMP VIEW sys_destination_data_spaces AS SELECT 0 AS partition_scheme_id, 0 AS destination_id, 0 AS data_space_id WHERE 0;
CREATE TEMP VIEW sys_partition_schemes AS SELECT '' AS name, 0 AS data_space_id, 'PS' AS type, 0 AS function_id WHERE 0;
CREATE TEMP VIEW sys_schemas AS SELECT 'dbo' AS name, 1 AS schema_id, 1 AS principal_id UNION ALL SELECT 'guest', 2, 2 UNION ALL SELECT 'INFORMATION_SCHEMA', 3, 3 UNION ALL SELECT 'sys', 4, 4 UNION ALL SELECT schema_name, 4 + ROW_NUMBER() OVER (ORDER BY schema_name), 1 FROM (SELECT DISTINCT schema_name FROM srv.objects WHERE database_id={db_id} AND schema_name NOT IN ('dbo','guest','INFORMATION_SCHEMA','sys'));
CREATE TEMP VIEW sys_objects AS SELECT o.name, o.object_id, NULL AS principal_id, s.schema_id, IFNULL(o.parent_id,0) AS parent_object_id, CASE o.type WHEN 'U' THEN 'U ' WHEN 'P' THEN 'P ' ELSE o.type END AS type, CASE o.type WHEN 'U' THEN 'USER_TABLE' WHEN 'P' THEN 'SQL_STORED_PROCEDURE' ELSE 'PRIMARY_KEY_CONSTRAINT' END AS type_desc, o.create_date, o.modify_date, 0 AS is_ms_shipped, 0 AS is_published, 0 AS is_schema_published FROM srv.objects o JOIN sys_schemas s ON s.name=o.schema_name WHERE o.database_id={db_id} AND o.type IN ('U','P','PK');
CREATE TEMP VIEW sysobjects AS SELECT name, object_id AS id, trim(type) AS xtype, schema_id AS uid, parent_object_id AS parent_obj, create_date AS crdate, trim(type) AS type FROM sys_objects;
CREATE TEMP VIEW sys_tables AS SELECT o.name, o.object_id, NULL AS principal_id, s.schema_id, 0 AS parent_object_id, 'U ' AS type, 'USER_TABLE' AS type_desc, o.create_date, o.modify_date, 0 AS is_ms_shipped, 0 AS is_published, 0 AS is_schema_published, o.data_space_id AS lob_data_space_id, (SELECT COUNT(*) FROM pragma_table_info(o.name)) AS max_column_id_used, 0 AS is_replicated, 0 AS is_memory_optimized, 0 AS temporal_type FROM srv.objects o JOIN sys_schemas s ON s.name=o.schema_name WHERE o.database_id={db_id} AND o.type='U';
CREATE TEMP VIEW sys_procedures AS SELECT name, object_id, principal_id, schema_id, parent_object_id, type, type_desc, create_date, modify_date, is_ms_shipped FROM sys_objects WHERE type='P ';
CREATE TEMP VIEW sys_sql_modules AS SELECT object_id, definition, 1 AS uses_ansi_nulls, 1 AS uses_quoted_identifier FROM srv.objects WHERE database_id={db_id} AND type='P';
CREATE TEMP VIEW sys_indexes AS SELECT t.object_id, NULL AS name, 0 AS index_id, 0 AS type, 'HEAP' AS type_desc, 0 AS is_unique, t.data_space_id, 0 AS ignore_dup_key, 0 AS is_primary_key, 0 AS is_unique_constraint, 0 AS fill_factor, 0 AS is_padded, 0 AS is_disabled, 0 AS is_hypothetical, 1 AS allow_row_locks, 1 AS allow_page_locks, 0 AS has_filter FROM srv.objects t WHERE t.database_id={db_id} AND t.type='U' AND NOT EXISTS (SELECT 1 FROM srv.objects i WHERE i.parent_id=t.object_id AND i.index_id=1)
 UNION ALL SELECT i.parent_id, i.name, i.index_id, CASE i.index_id WHEN 1 THEN 1 ELSE 2 END, CASE i.index_id WHEN 1 THEN 'CLUSTERED' ELSE 'NONCLUSTERED' END, i.is_unique, i.data_space_id, 0, i.type='PK', 0, 0, 0, 0, 0, 1, 1, 0 FROM srv.objects i WHERE i.database_id={db_id} AND i.type IN ('PK','IX');
CREATE TEMP VIEW sys_index_columns AS SELECT i.parent_id AS object_id, i.index_id, c.seqno + 1 AS index_column_id, t.cid + 1 AS column_id, c.seqno + 1 AS key_ordinal, 0 AS partition_ordinal, c."desc" AS is_descending_key, 0 AS is_included_column FROM srv.objects i JOIN srv.objects p ON p.object_id=i.parent_id, pragma_index_xinfo(CASE WHEN i.type='PK' THEN (SELECT name FROM pragma_index_list(p.name) WHERE origin='pk') ELSE i.name END) c JOIN pragma_table_info(p.name) t ON t.name=c.name WHERE i.database_id={db_id} AND i.type IN ('PK','IX') AND c.key=1
 UNION ALL SELECT i.parent_id, 1, 1, t.cid + 1, 1, 0, 0, 0 FROM srv.objects i JOIN srv.objects p ON p.object_id=i.parent_id JOIN pragma_table_info(p.name) t ON t.pk=1 WHERE i.database_id={db_id} AND i.type='PK' AND NOT EXISTS (SELECT 1 FROM pragma_index_list(p.name) WHERE origin='pk');
CREATE TEMP VIEW sys_partitions AS SELECT i.object_id * 1000 + i.index_id AS partition_id, i.object_id, i.index_id, 1 AS partition_number, i.object_id * 1000 + i.index_id AS hobt_id, t.rows, 0 AS filestream_filegroup_id, 0 AS data_compression, 'NONE' AS data_compression_desc FROM sys_indexes i JOIN srv.objects t ON t.object_id=i.object_id;
CREATE TEMP VIEW sys_dm_db_partition_stats AS SELECT partition_id, object_id, index_id, partition_number, pages AS used_page_count, pages AS in_row_data_page_count, pages AS in_row_used_page_count, pages AS in_row_reserved_page_count, 0 AS lob_used_page_count, 0 AS lob_reserved_page_count, 0 AS row_overflow_used_page_count, 0 AS row_overflow_reserved_page_count, pages AS reserved_page_count, rows AS row_count FROM (SELECT p.*, CASE WHEN p.index_id<2 THEN t.used_pages + IFNULL((SELECT used_pages FROM srv.objects k WHERE k.parent_id=t.object_id AND k.type='PK'),0) ELSE x.used_pages END AS pages FROM sys_partitions p JOIN srv.objects t ON t.object_id=p.object_id LEFT JOIN srv.objects x ON x.parent_id=p.object_id AND x.index_id=p.index_id AND p.index_id>1);
CREATE TEMP VIEW sys_allocation_units AS SELECT s.partition_id AS allocation_unit_id, 1 AS type, 'IN_ROW_DATA' AS type_desc, s.partition_id AS container_id, i.data_space_id, s.reserved_page_count AS total_pages, s.used_page_count AS used_pages, s.in_row_data_page_count AS data_pages FROM sys_dm_db_partition_stats s JOIN sys_indexes i ON i.object_id=s.object_id AND i.index_id=s.index_id;
CREATE TEMP VIEW sys_types AS SELECT column1 AS name, column2 AS system_type_id, column2 AS user_type_id, 4 AS schema_id, column3 AS max_length, column4 AS precision, column5 AS scale, 0 AS is_user_defined FROM (VALUES ('int',56,4,10,0),('bigint',127,8,19,0),('smallint',52,2,5,0),('tinyint',48,1,3,0),('bit',104,1,1,0),('decimal',106,17,38,38),('numeric',108,17,38,38),('money',60,8,19,4),('float',62,8,53,0),('real',59,4,24,0),('datetime',61,8,23,3),('date',40,3,10,0),('datetime2',42,8,27,7),('char',175,8000,0,0),('varchar',167,8000,0,0),('nchar',239,8000,0,0),('nvarchar',231,8000,0,0),('text',35,16,0,0),('ntext',99,16,0,0),('binary',173,8000,0,0),('varbinary',165,8000,0,0),('image',34,16,0,0),('uniqueidentifier',36,16,0,0),('xml',241,-1,0,0));
CREATE TEMP VIEW sys_columns AS SELECT o.object_id, c.name, c.cid + 1 AS column_id, IFNULL(ty.system_type_id, CASE WHEN c.type LIKE 'INTEGER%' THEN 56 ELSE 231 END) AS system_type_id, IFNULL(ty.user_type_id, CASE WHEN c.type LIKE 'INTEGER%' THEN 56 ELSE 231 END) AS user_type_id, CASE WHEN instr(c.type,'(')>0 THEN CASE WHEN CAST(substr(c.type, instr(c.type,'(')+1) AS INTEGER)<0 THEN -1 WHEN lower(c.type) LIKE 'n%char%' THEN 2*CAST(substr(c.type, instr(c.type,'(')+1) AS INTEGER) WHEN lower(c.type) LIKE '%char%' OR lower(c.type) LIKE '%binary%' THEN CAST(substr(c.type, instr(c.type,'(')+1) AS INTEGER) ELSE IFNULL(ty.max_length,4) END ELSE IFNULL(ty.max_length,4) END AS max_length, IFNULL(ty.precision,10) AS precision, CASE WHEN instr(c.type,',')>0 THEN CAST(substr(c.type, instr(c.type,',')+1) AS INTEGER) ELSE IFNULL(ty.scale,0) END AS scale, CASE WHEN c."notnull"=1 OR c.pk>0 THEN 0 ELSE 1 END AS is_nullable, CASE WHEN c.pk=1 AND o.definition LIKE '%IDENTITY%' AND c.type='INTEGER' THEN 1 ELSE 0 END AS is_identity, 0 AS is_computed, CASE WHEN lower(c.type) LIKE '%char%' OR lower(c.type) LIKE '%text%' THEN 'SQL_Latin1_General_CP1_CI_AS' END AS collation_name FROM srv.objects o JOIN pragma_table_info(o.name) c LEFT JOIN sys_types ty ON ty.name=lower(CASE WHEN instr(c.type,'(')>0 THEN trim(substr(c.type,1,instr(c.type,'(')-1)) WHEN c.type='INTEGER' THEN 'int' ELSE trim(c.type) END) WHERE o.database_id={db_id} AND o.type='U';
CREATE TEMP VIEW sys_identity_columns AS SELECT * FROM sys_columns WHERE is_identity=1;
CREATE TEMP VIEW sys_foreign_keys AS SELECT 'FK_' || o.name || '_' || f."table" AS name, o.object_id * 100 + f.id + 1 AS object_id, s.schema_id, o.object_id AS parent_object_id, 'F ' AS type, 'FOREIGN_KEY_CONSTRAINT' AS type_desc, r.object_id AS referenced_object_id, 1 AS key_index_id, 0 AS is_disabled, CASE f.on_delete WHEN 'CASCADE' THEN 1 ELSE 0 END AS delete_referential_action FROM srv.objects o JOIN sys_schemas s ON s.name=o.schema_name, pragma_foreign_key_list(o.name) f LEFT JOIN srv.objects r ON r.database_id=o.database_id AND r.type='U' AND r.name=f."table" WHERE o.database_id={db_id} AND o.type='U' AND f.seq=0;
CREATE TEMP VIEW sys_sql_expression_dependencies AS SELECT p.object_id AS referencing_id, 0 AS referencing_minor_id, t.object_id AS referenced_id, t.name AS referenced_entity_name, t.schema_name AS referenced_schema_name FROM srv.objects p JOIN srv.objects t ON t.database_id=p.database_id AND t.type='U' AND p.type='P' AND (' ' || lower(p.body) || ' ') GLOB '*[^a-z0-9_]' || lower(t.name) || '[^a-z0-9_]*' WHERE p.database_id={db_id};
CREATE TEMP VIEW sysdepends AS SELECT p.object_id AS id, t.object_id AS depid, 1 AS number, 0 AS depnumber FROM srv.objects p JOIN srv.objects t ON t.database_id=p.database_id AND t.type='U' AND p.type='P' AND instr(lower(p.body), lower(t.name))>0 WHERE p.database_id={db_id};
CREATE TEMP VIEW information_schema_tables AS SELECT '{db_name}' AS TABLE_CATALOG, schema_name AS TABLE_SCHEMA, name AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM srv.objects WHERE database_id={db_id} AND type='U';
CREATE TEMP VIEW information_schema_columns AS SELECT '{db_name}' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, o.name AS TABLE_NAME, c.name AS COLUMN_NAME, c.column_id AS ORDINAL_POSITION, CASE c.is_nullable WHEN 1 THEN 'YES' ELSE 'NO' END AS IS_NULLABLE, t.name AS DATA_TYPE, CASE WHEN t.name LIKE '%char%' THEN CASE WHEN c.max_length<0 THEN -1 WHEN t.name LIKE 'n%' THEN c.max_length/2 ELSE c.max_length END END AS CHARACTER_MAXIMUM_LENGTH FROM sys_columns c JOIN srv.objects o ON o.object_id=c.object_id LEFT JOIN sys_types t ON t.system_type_id=c.system_type_id;
CREATE TEMP VIEW information_schema_routines AS SELECT '{db_name}' AS ROUTINE_CATALOG, schema_name AS ROUTINE_SCHEMA, name AS ROUTINE_NAME, 'PROCEDURE' AS ROUTINE_TYPE, definition AS ROUTINE_DEFINITION FROM srv.objects WHERE database_id={db_id} AND type='P';
CREATE TEMP VIEW sys_configurations AS SELECT rowid AS configuration_id, name, value, value AS minimum, value AS maximum, value AS value_in_use, name AS description, 1 AS is_dynamic, 0 AS is_advanced FROM srv.configurations;
CREATE TEMP VIEW sys_server_principals AS SELECT name, rowid + 256 AS principal_id, 'S' AS type, 'SQL_LOGIN' AS type_desc, 0 AS is_disabled, create_date, create_date AS modify_date, default_database AS default_database_name FROM srv.logins;
CREATE TEMP VIEW sys_sql_logins AS SELECT * FROM sys_server_principals;
-- counted by the stand-in: I/O per file, use per table, its own running figures
CREATE TEMP VIEW sys_dm_io_virtual_file_stats_all AS SELECT f.database_id, f.file_id, (SELECT value FROM temp._server WHERE name='ms_ticks') AS sample_ms, IFNULL(io.num_of_reads,0) AS num_of_reads, IFNULL(io.num_of_bytes_read,0) AS num_of_bytes_read, IFNULL(io.io_stall_read_ms,0) AS io_stall_read_ms, IFNULL(io.num_of_writes,0) AS num_of_writes, IFNULL(io.num_of_bytes_written,0) AS num_of_bytes_written, IFNULL(io.io_stall_write_ms,0) AS io_stall_write_ms, IFNULL(io.io_stall_read_ms,0) + IFNULL(io.io_stall_write_ms,0) AS io_stall, f.size * 8192 AS size_on_disk_bytes, NULL AS file_handle FROM srv.files f LEFT JOIN temp._io io ON io.database_id=f.database_id AND io.file_id=f.file_id;
CREATE TEMP VIEW sys_dm_db_index_usage_stats AS SELECT u.database_id, u.object_id, IFNULL((SELECT MIN(index_id) FROM srv.objects i WHERE i.parent_id=u.object_id AND i.index_id=1),0) AS index_id, 0 AS user_seeks, u.user_scans, 0 AS user_lookups, u.user_updates, NULL AS last_user_seek, u.last_user_scan, NULL AS last_user_lookup, u.last_user_update, 0 AS system_seeks, 0 AS system_scans, 0 AS system_lookups, 0 AS system_updates, NULL AS last_system_seek, NULL AS last_system_scan, NULL AS last_system_lookup, NULL AS last_system_update FROM temp._usage u;
CREATE TEMP VIEW sys_dm_os_sys_info AS SELECT (SELECT CAST(value AS INTEGER) FROM {master}.standin_host WHERE name='cpu_count') AS cpu_count, 1 AS hyperthread_ratio, (SELECT CAST(value AS INTEGER)*1024 FROM {master}.standin_host WHERE name='physical_memory_mb') AS physical_memory_kb, (SELECT CAST(value AS INTEGER)*1048576 FROM {master}.standin_host WHERE name='physical_memory_mb') AS physical_memory_in_bytes, (SELECT value FROM temp._server WHERE name='working_set_kb') AS committed_kb, (SELECT value FROM temp._server WHERE name='ms_ticks') AS ms_ticks, (SELECT value FROM temp._server WHERE name='start_time') AS sqlserver_start_time, (SELECT value FROM temp._server WHERE name='statements') AS sqlserver_start_time_ms_ticks;
CREATE TEMP VIEW sys_dm_os_sys_memory AS SELECT i.physical_memory_kb AS total_physical_memory_kb, i.physical_memory_kb - i.committed_kb - IFNULL((SELECT CAST(value AS INTEGER)*1024 FROM {master}.standin_host WHERE name='other_processes_memory_mb'),0) AS available_physical_memory_kb, 'Available physical memory is high' AS system_memory_state_desc FROM sys_dm_os_sys_info i;
CREATE TEMP VIEW sys_dm_os_process_memory AS SELECT (SELECT value FROM temp._server WHERE name='working_set_kb') AS physical_memory_in_use_kb;
CREATE TEMP VIEW sys_dm_os_memory_clerks AS SELECT 'MEMORYCLERK_SQLGENERAL' AS type, 'Default' AS name, 0 AS memory_node_id, (SELECT value FROM temp._server WHERE name='working_set_kb') AS pages_kb, (SELECT value FROM temp._server WHERE name='working_set_kb') AS single_pages_kb, 0 AS multi_pages_kb, (SELECT value FROM temp._server WHERE name='working_set_kb') AS virtual_memory_committed_kb, (SELECT value FROM temp._server WHERE name='working_set_kb') AS virtual_memory_reserved_kb, 0 AS awe_allocated_kb;
CREATE TEMP VIEW sys_dm_os_windows_info AS SELECT (SELECT value FROM {master}.standin_host WHERE name='windows_release') AS windows_release, (SELECT value FROM {master}.standin_host WHERE name='windows_service_pack_level') AS windows_service_pack_level, (SELECT value FROM {master}.standin_host WHERE name='windows_sku') AS windows_sku, 1033 AS os_language_version;
CREATE TEMP VIEW sys_dm_exec_sessions AS SELECT (SELECT value FROM temp._server WHERE name='spid') AS session_id, (SELECT value FROM temp._server WHERE name='start_time') AS login_time, 'running' AS status, 1 AS is_user_process;

#rule version
#match select @@version
#statement
SELECT value AS "" FROM {master}.standin_host WHERE name='version';

#rule free space per drive
#match xp_fixeddrives
#statement
SELECT drive, CAST(free_mb AS INTEGER) AS "MB free" FROM {master}.standin_drives ORDER BY drive;

#rule machine name by xp_getnetname
#match xp_getnetname
#statement
SELECT value AS Server_Net_Name FROM {master}.standin_host WHERE name='machinename';

#rule processor count and other xp_msver figures
#match xp_msver
#statement
#param @what xp_msver\s+N?'([^']*)'
SELECT rowid AS "Index", name AS Name, CAST(value AS INTEGER) AS Internal_Value, value AS Character_Value FROM {master}.standin_host WHERE name IN ('processorcount','physicalmemory') AND (@what IS NULL OR name=lower(@what))
UNION ALL SELECT 16, 'ProcessorCount', CAST(value AS INTEGER), value FROM {master}.standin_host WHERE name='cpu_count' AND (@what IS NULL OR lower(@what)='processorcount')
UNION ALL SELECT 19, 'PhysicalMemory', CAST(value AS INTEGER), value || ' (' || (CAST(value AS INTEGER)*1048576) || ')' FROM {master}.standin_host WHERE name='physical_memory_mb' AND (@what IS NULL OR lower(@what)='physicalmemory')
UNION ALL SELECT 15, 'WindowsVersion', CAST(value AS INTEGER), value FROM {master}.standin_host WHERE name='windows_release' AND (@what IS NULL OR lower(@what)='windowsversion');

#rule sp_configure (write)
#match sp_configure
#statement
#param @name sp_configure\s+N?'([^']*)'\s*,
#param @value sp_configure\s+N?'[^']*'\s*,\s*(\d+)
INSERT OR REPLACE INTO srv.configurations(name, value) SELECT @name, CAST(@value AS INTEGER) WHERE @value IS NOT NULL;
SELECT name, minimum, maximum, value AS config_value, value_in_use AS run_value FROM sys_configurations WHERE @value IS NULL AND (@name IS NULL OR name=@name);

#rule cpu share of the last second
#match @@cpu_busy
#types cpu=float
SELECT ROUND(CAST(value AS REAL), 2) AS cpu FROM temp._server WHERE name='cpu_busy_percent';

#rule space used by one table
#match sp_spaceused
#statement
#param @t sp_spaceused\s+(?:@objname\s*=\s*)?N?'\[?(?:dbo\]?\.\[?)?([^'\]]+)
SELECT t.name, CAST(t.rows AS TEXT) AS rows, ((t.used_pages + IFNULL(SUM(i.used_pages),0)) * 8) || ' KB' AS reserved, (t.used_pages * 8) || ' KB' AS data, (IFNULL(SUM(i.used_pages),0) * 8) || ' KB' AS index_size, '0 KB' AS unused FROM srv.objects t LEFT JOIN srv.objects i ON i.parent_id=t.object_id WHERE t.database_id=@db_id AND t.type='U' AND t.name=@t GROUP BY t.object_id;

#rule full table list with sizes and usage ranks (sql_ListTables_Full / _TopX)
#match sp_msforeachtable
#match sp_spaceused
#match @trank
#param @top SELECT\s+TOP\s*\(?\s*(\d+)
#types create_date=datetime, modify_date=datetime, last_update=datetime, PR_Size_outOf_Total_Space=float
WITH t AS (SELECT o.object_id, o.name, o.schema_name, o.rows, o.create_date, o.modify_date, o.used_pages * 8 AS data_k, IFNULL((SELECT SUM(i.used_pages) FROM srv.objects i WHERE i.parent_id=o.object_id),0) * 8 AS index_k FROM srv.objects o WHERE o.database_id=@db_id AND o.type='U'),
 r AS (SELECT t.object_id, MAX(IFNULL(u.last_user_scan, ''), IFNULL(t.modify_date, t.create_date)) AS last_update, u.last_user_update FROM t LEFT JOIN temp._usage u ON u.database_id=@db_id AND u.object_id=t.object_id),
 a AS (SELECT t.*, r.last_update, IFNULL(CAST(round((julianday('now','localtime')-julianday(r.last_update))*86400) AS INTEGER), 999999999) AS table_rank_read, IFNULL(CAST(round((julianday('now','localtime')-julianday(r.last_user_update))*86400) AS INTEGER), 999999999) AS table_rank_write FROM t JOIN r ON r.object_id=t.object_id)
SELECT CASE WHEN schema_name='dbo' THEN '' ELSE schema_name || '.' END || name AS tableName, CAST(rows AS TEXT) AS numberOfRows, data_k + index_k AS Total_size_in_k, (data_k + index_k)/1024/1024 AS Total_size_in_GB, (data_k + index_k)*100.0/MAX(1, (SELECT SUM(data_k + index_k) FROM a)) AS PR_Size_outOf_Total_Space, index_k AS IndexSize_in_K, data_k AS data_size_in_k, 0 AS unused_size_in_k, CASE WHEN data_k>0 THEN index_k*100/data_k ELSE 0 END AS index_outof_data_ratio_percent, create_date, modify_date, last_update, table_rank_read, table_rank_write, MIN(table_rank_read, table_rank_write) AS table_rank_total
FROM a ORDER BY CASE WHEN @top IS NULL THEN tableName END, Total_size_in_k DESC LIMIT IFNULL(@top, -1);

#rule orphan tables: first batch (drop of #Rank)
#match object_id('tempdb..#rank')
#match drop table #rank
DROP TABLE IF EXISTS temp."#Rank";

#rule orphan tables: ranks and the tables nothing refers to (sql_GetOrphanTablesList)
#match into #rank
#match sysdepends
WITH r AS (SELECT t.object_id, t.name, IFNULL(CAST(round((julianday('now','localtime')-julianday(MAX(IFNULL(u.last_user_scan,''), t.create_date)))*86400) AS INTEGER), 999999999) AS rr, IFNULL(CAST(round((julianday('now','localtime')-julianday(u.last_user_update))*86400) AS INTEGER), 999999999) AS rw FROM srv.objects t LEFT JOIN temp._usage u ON u.database_id=@db_id AND u.object_id=t.object_id WHERE t.database_id=@db_id AND t.type='U')
SELECT r.name AS TableName FROM r WHERE MIN(rr, rw) > 1000000 AND r.object_id NOT IN (SELECT depid FROM sysdepends) AND r.object_id NOT IN (SELECT parent_object_id FROM sys_foreign_keys) AND r.object_id NOT IN (SELECT referenced_object_id FROM sys_foreign_keys WHERE referenced_object_id IS NOT NULL) ORDER BY 1;

#rule file statistics of the current database (sql_getFileStats)
#match file_idex(@filelogicalname)
#match sys.dm_io_virtual_file_stats
#param @file SET\s+@FileLogicalName\s*=\s*'([^']*)'
#types allocated_space_mb=decimal(12,2), free_space_mb=decimal(12,2), allocated_space_pr=decimal(12,2), request_timestamp=datetime, file_guid=uniqueidentifier, num_of_bytes_read_since_last_call=bigint, num_of_bytes_write_since_last_call=bigint, avg_bytes_read_per_second=bigint, avg_bytes_write_per_second=bigint, num_of_bytes_read=bigint, num_of_bytes_written=bigint, num_of_reads=bigint, num_of_writes=bigint, sample_ms=bigint
SELECT @db_name AS database_name, f.file_id, f.file_guid, CASE f.type WHEN 1 THEN 'LOG' ELSE 'ROWS' END AS type_desc, f.name AS logical_name, f.physical_name, f.size/128 AS file_size_mb,
 CASE WHEN f.is_percent_growth=0 THEN f.growth/128 ELSE f.growth END AS growth, CASE WHEN f.is_percent_growth=0 THEN (f.growth/128) || 'mb' ELSE f.growth || '%' END AS growth_desc,
 ROUND(f.used_pages/128.0, 2) AS allocated_space_mb, MAX(0, f.size/128 - ROUND(f.used_pages/128.0, 2)) AS free_space_mb, ROUND(100.0*ROUND(f.used_pages/128.0, 2)/(f.size/128.0), 2) AS allocated_space_pr,
 f.is_percent_growth, CASE WHEN f.max_size=-1 THEN 'Unlimited' ELSE (f.max_size/128) || 'mb' END AS max_size_mb_desc, CASE WHEN f.max_size=-1 THEN -1 ELSE f.max_size/128 END AS max_size_mb, f.data_space_id, g.name AS filegroup_name,
 v.sample_ms, datetime('now','localtime') AS request_timestamp, v.num_of_bytes_read, v.num_of_bytes_written, v.num_of_reads, v.num_of_writes, 0 AS num_of_bytes_read_since_last_call, 0 AS num_of_bytes_write_since_last_call, 0 AS avg_bytes_read_per_second, 0 AS avg_bytes_write_per_second
FROM srv.files f JOIN sys_dm_io_virtual_file_stats_all v ON v.database_id=f.database_id AND v.file_id=f.file_id LEFT JOIN srv.filegroups g ON g.database_id=f.database_id AND g.data_space_id=f.data_space_id
WHERE f.database_id=@db_id AND (f.name=@file OR NOT EXISTS (SELECT 1 FROM srv.files x WHERE x.database_id=@db_id AND x.name=@file)) ORDER BY f.file_id;

#rule database files, filegroups and table counts (sql_Database_File_FileGroup_Stats)
#match objects_per_filegroup_prep
#types size_on_disk_bytes=bigint, size_on_disk_mb=int, size_on_disk_gb=int, num_of_writes=bigint, num_of_bytes_written=bigint, num_of_reads=bigint, num_of_bytes_read=bigint, io_stall=bigint, io_stall_read_ms=bigint, io_stall_write_ms=bigint
SELECT @db_name AS database_name, f.physical_name AS filename, f.name AS logical_name, UPPER(SUBSTR(f.physical_name,1,1)) AS drive_letter, IFNULL(g.name, CASE WHEN f.type=1 THEN 'LOG' ELSE 'Not Applicable' END) AS filegroup,
 (SELECT COUNT(*) FROM srv.objects o WHERE o.database_id=@db_id AND o.type='U' AND o.data_space_id=f.data_space_id AND f.type=0) AS num_of_tables_on_filegroup,
 v.size_on_disk_bytes, v.size_on_disk_bytes/1024/1024 AS size_on_disk_mb, v.size_on_disk_bytes/1024/1024/1024 AS size_on_disk_gb, v.num_of_writes, v.num_of_bytes_written, v.io_stall_write_ms, CASE WHEN f.type=1 THEN 0 ELSE f.data_space_id END AS data_space_id, v.num_of_reads, v.num_of_bytes_read, v.io_stall_read_ms, v.io_stall
FROM srv.files f JOIN sys_dm_io_virtual_file_stats_all v ON v.database_id=f.database_id AND v.file_id=f.file_id LEFT JOIN srv.filegroups g ON g.database_id=f.database_id AND g.data_space_id=f.data_space_id AND f.type=0
WHERE f.database_id=@db_id ORDER BY filegroup, drive_letter, v.io_stall DESC;

#rule unused indexes with the date of their statistics (SqlLib.GetUnusedIndexList)
#match stats_date(si.object_id, si.index_id)
#match sys.dm_db_index_usage_stats
#types last_update_statistics=datetime
SELECT si.name AS index_name, CASE WHEN sc.name='dbo' THEN '' ELSE sc.name || '.' END || st.name AS table_name,
 (SELECT SUM(ps.used_page_count) * 8 FROM sys_dm_db_partition_stats ps WHERE ps.object_id=si.object_id AND ps.index_id=si.index_id) AS index_size_k,
 IFNULL(us.user_seeks + us.user_scans + us.user_lookups, 0) AS "Total Reads", IFNULL(us.user_updates, 0) AS "Total Writes",
 (SELECT o.modify_date FROM srv.objects o WHERE o.parent_id=si.object_id AND o.index_id=si.index_id) AS last_update_statistics
FROM sys_indexes si JOIN sys_tables st ON st.object_id=si.object_id JOIN sys_schemas sc ON sc.schema_id=st.schema_id
 LEFT JOIN sys_dm_db_index_usage_stats us ON us.object_id=si.object_id AND us.index_id=si.index_id AND us.database_id=@db_id
WHERE si.index_id > 1 AND si.is_primary_key = 0 AND si.is_unique_constraint = 0
 AND IFNULL(us.user_seeks + us.user_scans + us.user_lookups, 0) <= IFNULL(us.user_updates, 0) AND (@table_name IS NULL OR st.name=@table_name)
ORDER BY index_size_k DESC;

#rule tables of one filegroup (sql_ListTables_PerFileGroup)
#match sys.destination_data_spaces
#match sds1.name=
#param @fg sds1\.name\s*=\s*N?'([^']*)'
#types create_date=datetime, modify_date=datetime
SELECT CASE WHEN o.schema_name='dbo' THEN '' ELSE o.schema_name || '.' END || o.name AS table_name, o.create_date, o.modify_date, g.name AS filegroup FROM srv.objects o JOIN srv.filegroups g ON g.database_id=o.database_id AND (g.data_space_id=o.data_space_id OR g.data_space_id IN (SELECT data_space_id FROM srv.objects i WHERE i.parent_id=o.object_id)) WHERE o.database_id=@db_id AND o.type='U' AND g.name=@fg GROUP BY o.object_id ORDER BY 1;

#rule memory figures (sql_memoryinfo_SQLServer_2005/2008/2012)
#match sys.dm_os_memory_clerks
#match max server memory (mb)
#types OS_physical_memory_in_mb=bigint, OS_free_physical_memory_in_mb=bigint, OS_free_physical_memory_in_PR=bigint, SQL_Maximum_memory_mb=bigint, SQL_Total_committed_mb=bigint, SQL_Memory_commited_PR=bigint, OS_SQL_Memory_ratio_PR=bigint
WITH A AS (SELECT os.physical_memory_kb/1024 AS OS_physical_memory_in_mb, mem.available_physical_memory_kb/1024 AS OS_free_physical_memory_in_mb, mem.available_physical_memory_kb*100/mem.total_physical_memory_kb AS OS_free_physical_memory_in_PR,
  CASE WHEN IFNULL(cfg.value_in_use, 2147483647)=2147483647 THEN os.physical_memory_kb/1024 ELSE cfg.value_in_use END AS SQL_Maximum_memory_mb, os.committed_kb/1024 AS committed_mb
  FROM sys_dm_os_sys_info os CROSS JOIN sys_dm_os_sys_memory mem LEFT JOIN sys_configurations cfg ON cfg.name='max server memory (MB)')
SELECT OS_physical_memory_in_mb, OS_free_physical_memory_in_mb, OS_free_physical_memory_in_PR, SQL_Maximum_memory_mb, MIN(committed_mb, SQL_Maximum_memory_mb) AS SQL_Total_committed_mb, MIN(committed_mb, SQL_Maximum_memory_mb)*100/SQL_Maximum_memory_mb AS SQL_Memory_commited_PR, SQL_Maximum_memory_mb*100/OS_physical_memory_in_mb AS OS_SQL_Memory_ratio_PR FROM A;

#rule I/O activity over a second (sql_GetIOActivity)
#match into #t1
#match into #t2
#types Diff=bigint
SELECT 0 AS Diff, d.name AS database_name, f.physical_name, UPPER(SUBSTR(f.physical_name,1,1)) AS drive_letter, v.num_of_writes, v.num_of_bytes_written, v.io_stall_write_ms, CASE f.type WHEN 1 THEN 'LOG' ELSE 'ROWS' END AS type_desc, v.num_of_reads, v.num_of_bytes_read, v.io_stall_read_ms, v.io_stall, v.size_on_disk_bytes FROM srv.files f JOIN srv.databases d ON d.database_id=f.database_id JOIN sys_dm_io_virtual_file_stats_all v ON v.database_id=f.database_id AND v.file_id=f.file_id WHERE 0;

#rule where the repository database is (sp_MSforeachdb over every database)
#match whereisit
#match sp_msforeachdb
#param @t name\s*=\s*''([^']*)''
SELECT '[' || d.name || ']' AS dbname FROM srv.databases d WHERE EXISTS (SELECT 1 FROM srv.objects o WHERE o.database_id=d.database_id AND o.type='U' AND o.name=@t) LIMIT 1;

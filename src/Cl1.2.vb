' Fills the numbered SQL string array with Oracle query text over the data dictionary (DBA_* and
' SYS.* views) and the dynamic performance views (V$*), covering instance, storage, memory,
' session, lock, undo and schema details; Main only builds strings and runs nothing. Each slot is
' assembled with repeated +=, so every fragment has to carry its own separating spaces. Many slots
' stop right after a comparison operator or an opening quote and only become valid SQL once a
' value is appended, and SQL(0) holds a GROUP BY tail that can follow such a value. Main has to
' run before any slot is read, because each statement exists only after its assignment here. NVL
' defaults such as -999, -1, 'UNDEF' and 'NULL' keep nullable columns from coming back empty.
Partial Public Class Cl1
    Sub Main()


        ' The trailing space before the += is required, or the concatenated text would read
        ' "STATUSFROM" and fail to parse.
        SQL(1) = "SELECT INSTANCE_NAME,HOST_NAME,VERSION,STARTUP_TIME,STATUS "
        SQL(1) += "FROM V$INSTANCE"

        SQL(2) = "SELECT BANNER FROM V$VERSION"

        SQL(3) = "SELECT GLOBAL_NAME FROM SYS.GLOBAL_NAME"

        ' The three parameter names are matched with OR, so at most three rows come back, one per
        ' name found. NVL turns an unset value, such as spfile when none is used, into the text
        ' UNDEF rather than NULL.
        SQL(4) = "SELECT NAME,NVL(VALUE,'UNDEF') VALUE FROM V$PARAMETER2 WHERE"
        SQL(4) += " NAME='db_name' or NAME='db_block_size' or "
        SQL(4) += "NAME='spfile' "

        SQL(5) = "SELECT CREATED,LOG_MODE,CONTROLFILE_CREATED,PLATFORM_NAME "
        SQL(5) += "FROM V$DATABASE"

        SQL(6) = "SELECT NAME FROM V$CONTROLFILE"

        SQL(7) = "SELECT NAME,VALUE FROM V$SGA"

        SQL(8) = "SELECT POOL,NAME,BYTES FROM V$SGASTAT"

        ' The PADDR filter drops rows whose process address is '00', leaving only background
        ' processes that are actually started.
        SQL(9) = "SELECT NAME,DESCRIPTION FROM V$BGPROCESS WHERE PADDR <> '00' "

        ' Joining V$LOG to V$LOGFILE yields one row per log member, so a group with two members
        ' appears twice with the same group#, sequence# and bytes, kept together by the ORDER BY.
        SQL(10) = "SELECT L.group#,sequence#,member,bytes,archived,L.status "
        SQL(10) += "FROM V$log L,v$logfile LF WHERE L.group#=LF.group# "
        SQL(10) += "order by L.group#"

        ' NEXT_EXTENT, MAX_EXTENTS and PCT_INCREASE can be NULL, for example under local extent
        ' management; NVL maps each to -999, so a tablespace with no NEXT_EXTENT reads back NEXT =
        ' -999 instead of a null field.
        SQL(11) = "SELECT TABLESPACE_NAME,BLOCK_SIZE,INITIAL_EXTENT,"
        SQL(11) += "NVL(NEXT_EXTENT,-999) NEXT,MIN_EXTENTS,"
        SQL(11) += "NVL(MAX_EXTENTS,-999) MAX,"
        SQL(11) += "NVL(PCT_INCREASE,-999) PCT,STATUS,"
        SQL(11) += "EXTENT_MANAGEMENT FROM SYS.DBA_TABLESPACES TS1,"
        ' The join matches the dictionary name to the V$ name so the rows can be sorted by TS#,
        ' which is tablespace creation order rather than alphabetical order.
        SQL(11) += "V$TABLESPACE TS2 WHERE TS1.TABLESPACE_NAME="
        SQL(11) += "TS2.NAME ORDER BY TS#"

        SQL(12) = "SELECT VALUE FROM NLS_DATABASE_PARAMETERS WHERE PARAMETER="
        SQL(12) += "'NLS_CHARACTERSET'"

        ' Both tables have a NAME column, and both are selected unaliased, so the file name and
        ' the tablespace name must be read by column position.
        SQL(13) = "SELECT FILE#,D.NAME,T.NAME,D.STATUS,BYTES,D.BLOCK_SIZE, "
        SQL(13) += "D.CREATION_TIME FROM "
        SQL(13) += "V$DATAFILE D,V$TABLESPACE T WHERE D.TS#=T.TS#"

        ' Returns the disk and memory sort counters as two separate rows; SQL(94) returns the same
        ' two values side by side on one row.
        SQL(14) = "SELECT NAME,VALUE FROM V$SYSSTAT WHERE NAME='sorts (disk)' "
        SQL(14) += " OR NAME='sorts (memory)'"

        SQL(15) = "SELECT USERNAME,USER_ID,DEFAULT_TABLESPACE,"
        SQL(15) += "TEMPORARY_TABLESPACE,CREATED,PROFILE,ACCOUNT_STATUS "
        SQL(15) += " FROM SYS.DBA_USERS ORDER BY USER_ID"

        ' The three dump destination queries differ only in the parameter name and each returns at
        ' most one row.
        SQL(16) = "SELECT VALUE,DESCRIPTION FROM V$PARAMETER2 WHERE NAME="
        SQL(16) += "'core_dump_dest'"

        SQL(17) = "SELECT VALUE,DESCRIPTION FROM V$PARAMETER2 WHERE NAME="
        SQL(17) += "'background_dump_dest'"

        SQL(18) = "SELECT VALUE,DESCRIPTION FROM V$PARAMETER2 WHERE NAME="
        SQL(18) += "'user_dump_dest'"

        ' Tempfiles are joined to V$TABLESPACE on TS#, giving the owning tablespace name for each
        ' tempfile.
        SQL(19) = "SELECT TP.FILE#,TS.NAME,TP.NAME,TP.STATUS,TP.BYTES,"
        SQL(19) += "TP.BLOCK_SIZE FROM "
        SQL(19) += "V$TABLESPACE TS,V$TEMPFILE TP WHERE TS.TS#=TP.TS# "

        ' Lists every shared, large and java pool component, free memory included, biggest first;
        ' SQL(108) is the same list without the free memory rows.
        SQL(20) = "SELECT POOL,NAME,BYTES FROM V$SGASTAT WHERE POOL="
        SQL(20) += "'shared pool' OR POOL='large pool' OR POOL="
        SQL(20) += " 'java pool' ORDER BY BYTES DESC"

        ' NVL fills a missing VALUE with a text placeholder, and the three modifiability flags
        ' with UD, so every column comes back as non-null text for display.
        SQL(21) = "SELECT NAME,NVL(VALUE,'未定義') VALUE,"
        SQL(21) += "NVL(ISSES_MODIFIABLE,'UD') ses ,"
        SQL(21) += "NVL(ISSYS_MODIFIABLE,'UD') sys ,"
        SQL(21) += "NVL(ISMODIFIED,'UD') mod FROM V$PARAMETER2 "
        SQL(21) += "ORDER BY NAME"

        ' Per-file I/O counters are joined to DBA_DATA_FILES on file number and sorted by
        ' tablespace, so a tablespace with several files gives several adjacent rows.
        SQL(22) = "SELECT TABLESPACE_NAME,PHYRDS,PHYBLKRD,PHYWRTS,PHYBLKWRT FROM "
        SQL(22) += "V$FILESTAT FL,SYS.DBA_DATA_FILES TS WHERE "
        SQL(22) += "FL.FILE#=TS.FILE_ID ORDER BY TABLESPACE_NAME"

        SQL(23) = "SELECT NAME,NVL(VALUE,'UNDEF') VALUE FROM V$PARAMETER2 WHERE "
        SQL(23) += "NAME='spfile'"

        SQL(24) = "SELECT NAME FROM V$TABLESPACE ORDER BY TS#"

        ' Gives the total allocated bytes per tablespace by summing its data files; a tablespace
        ' with files of 100 MB and 200 MB yields 300 MB.
        SQL(25) = "SELECT TABLESPACE_NAME,SUM(BYTES) BYTES FROM "
        SQL(25) += "SYS.DBA_DATA_FILES GROUP BY TABLESPACE_NAME"

        ' The inner UNION ALL makes two rows per tablespace, one from free space with total 0 and
        ' one from data files with free, largest and count set to 0; the outer GROUP BY merges
        ' them. Files of 100 MB and 200 MB with free extents of 10 MB and 30 MB give total 300,
        ' free 40, large 30 and frag 2, because each zero column adds nothing.
        SQL(26) = "SELECT a.TABLESPACE_NAME tbspace,sum(a.total) total,"
        SQL(26) += "sum(a.sumb) free,sum(a.maxb) large,max(a.cnt) frag "
        SQL(26) += "FROM (SELECT TABLESPACE_NAME,0 total,"
        SQL(26) += "sum(BYTES) sumb,max(BYTES) maxb,count(BYTES) cnt "
        SQL(26) += "FROM DBA_FREE_SPACE GROUP BY TABLESPACE_NAME "
        SQL(26) += "UNION ALL SELECT TABLESPACE_NAME,sum(BYTES) total,"
        SQL(26) += "0,0,0 FROM DBA_DATA_FILES GROUP BY "
        SQL(26) += "TABLESPACE_NAME) a GROUP BY TABLESPACE_NAME"

        ' Stops at TABLESPACE_NAME=, so a quoted tablespace name must be appended before it can
        ' run.
        SQL(27) = "SELECT OWNER,SUM(BYTES) BYTES FROM SYS.DBA_SEGMENTS WHERE "
        SQL(27) += "TABLESPACE_NAME="
        ' SQL(0) begins with a space so it can follow an appended value directly; SQL(27) selects
        ' OWNER next to SUM(BYTES), so it needs a GROUP BY OWNER tail such as this to be valid.
        SQL(0) = " GROUP BY OWNER"

        ' This and SQL(29) end with GRANTEE=, so the grantee must be appended as a quoted literal.
        SQL(28) = "SELECT GRANTED_ROLE FROM SYS.DBA_ROLE_PRIVS WHERE GRANTEE="

        SQL(29) = "SELECT PRIVILEGE FROM SYS.DBA_SYS_PRIVS WHERE GRANTEE="

        ' TABLESPACE_NAME and SEGMENT_TYPE sit next to SUM and COUNT, so the text appended after
        ' OWNER= must include a GROUP BY covering both columns.
        SQL(30) = "SELECT TABLESPACE_NAME,SEGMENT_TYPE,SUM(BYTES) BYTES,"
        SQL(30) += "COUNT(*) COUNT FROM SYS.DBA_SEGMENTS WHERE OWNER="
        SQL(91) = "GROUP BY SEGMENT_TYPE,SEGMENT_NAME"


        ' Ends at NAME=, so a quoted parameter name must be appended; NVL still returns UNDEF for
        ' a parameter that exists but has no value.
        SQL(31) = "SELECT NAME,NVL(VALUE,'UNDEF') VALUE FROM V$PARAMETER2 "
        SQL(31) += "WHERE NAME="

        ' The (+) on V$ROLLSTAT makes it an outer join, so rollback segments with no V$ROLLSTAT
        ' row, such as offline ones, still appear with a null STATUS and OPTSIZE reported as -1.
        SQL(32) = "SELECT rs.SEGMENT_NAME sgnam,rs.TABLESPACE_NAME tsnam,"
        SQL(32) += "vrs.STATUS,ds.BYTES,rs.INITIAL_EXTENT,"
        SQL(32) += "NVL(rs.NEXT_EXTENT,-999) nex,ds.EXTENTS,"
        SQL(32) += "rs.MIN_EXTENTS,rs.MAX_EXTENTS,NVL(vrs.OPTSIZE,-1) "
        SQL(32) += "opt FROM DBA_ROLLBACK_SEGS rs,DBA_SEGMENTS ds,"
        SQL(32) += " V$ROLLSTAT vrs WHERE rs.SEGMENT_NAME="
        SQL(32) += "ds.SEGMENT_NAME and vrs.usn(+)=rs.SEGMENT_ID "
        SQL(32) += "ORDER BY rs.SEGMENT_ID"

        SQL(33) = "SELECT RESOURCE_NAME,CURRENT_UTILIZATION cur,MAX_UTILIZATION "
        SQL(33) += "max,INITIAL_ALLOCATION ini,LIMIT_VALUE limit FROM "
        SQL(33) += "V$RESOURCE_LIMIT"

        SQL(34) = "SELECT PARAMETER,COUNT,USAGE,GETS,GETMISSES FROM V$ROWCACHE"

        ' Links each session to its active transaction and the undo segment that transaction uses,
        ' through SADDR and the undo segment number USN.
        SQL(35) = "SELECT S.USERNAME,T.XIDUSN,N.NAME,T.UBAFIL,T.UBABLK,"
        SQL(35) += "T.USED_UBLK,T.START_TIME,T.STATUS FROM "
        SQL(35) += "V$SESSION S,V$TRANSACTION T,V$ROLLNAME N,"
        SQL(35) += "V$ROLLSTAT R WHERE S.SADDR=T.SES_ADDR AND "
        SQL(35) += "T.XIDUSN=N.USN AND N.USN=R.USN"

        ' The subquery filters on the literal tablespace name XXXXXX exactly as written, so the
        ' query returns rows only if a tablespace with that name holds rollback segments.
        SQL(36) = "SELECT N.USN,N.NAME,S.XACTS,S.STATUS FROM V$ROLLNAME N,"
        SQL(36) += "V$ROLLSTAT S WHERE N.NAME IN (SELECT SEGMENT_NAME "
        SQL(36) += "FROM DBA_ROLLBACK_SEGS WHERE "
        SQL(36) += "TABLESPACE_NAME='XXXXXX') AND N.USN=S.USN"

        ' The fixed-width YY-MM-DD HH24:MI:SS text sorts in time order under ORDER BY 1, provided
        ' all rows fall in the same century.
        SQL(37) = "SELECT TO_CHAR(BEGIN_TIME,'YY-MM-DD HH24:MI:SS') BEGIN_TIME,"
        SQL(37) += "TO_CHAR(END_TIME,'YY-MM-DD HH24:MI:SS') END_TIME,"
        SQL(37) += "UNDOBLKS FROM V$UNDOSTAT ORDER BY 1"

        SQL(38) = "SELECT N.NAME,S.EXTENTS,S.RSIZE,S.XACTS,S.STATUS FROM "
        SQL(38) += "V$ROLLNAME N,V$ROLLSTAT S WHERE N.USN=S.USN"

        ' OBJECT_TYPE is not aggregated, so the owner value appended after OWNER = has to be
        ' followed by a GROUP BY OBJECT_TYPE for the count per type to run.
        SQL(39) = "SELECT COUNT(*) COUNT,OBJECT_TYPE FROM DBA_OBJECTS WHERE "
        SQL(39) += "OWNER = "

        SQL(40) = "SELECT PARAMETER,NVL(VALUE,'UNDEF') value FROM "
        SQL(40) += "NLS_DATABASE_PARAMETERS"

        SQL(41) = "SELECT PARAMETER,NVL(VALUE,'UNDEF') value FROM "
        SQL(41) += "NLS_INSTANCE_PARAMETERS"

        ' The (+) keeps sessions with no matching background process, whose process name then
        ' reads UNDEF; every other nullable column is also replaced with text so no field is null.
        SQL(42) = "SELECT NVL(USERNAME,'UNDEF'),NVL(LOCKWAIT,'NULL'),"
        SQL(42) += "NVL(S.SERVER,'UNDEF'),S.LOGON_TIME,"
        SQL(42) += "NVL(S.STATUS, 'UNDEF'),NVL(S.TERMINAL,'UNDEF'),"
        SQL(42) += "NVL(S.PROGRAM,'UNDEF'),NVL(S.OSUSER,'UNDEF'),  "
        SQL(42) += "S.COMMAND,NVL(B.NAME,'UNDEF'),S.SID FROM V$SESSION S,"
        SQL(42) += "V$BGPROCESS B WHERE  S.PADDR=B.PADDR(+)"

        ' This and SQL(61) are the same prefix; the quoted tablespace name must be appended, and
        ' one BLOCKS row comes back per data file.
        SQL(43) = "SELECT BLOCKS FROM DBA_DATA_FILES WHERE TABLESPACE_NAME="


        ' Returns each extent's starting block and length in the given tablespace, enough to place
        ' segments along the file's blocks.
        SQL(44) = "SELECT BLOCK_ID,BLOCKS,SEGMENT_TYPE FROM DBA_EXTENTS WHERE "
        SQL(44) += "TABLESPACE_NAME = "

        SQL(45) = "SELECT TABLESPACE_NAME,BLOCKS FROM DBA_DATA_FILES "

        SQL(46) = "SELECT COUNT(*) FROM USER_SYS_PRIVS"

        SQL(47) = "SELECT PRIVILEGE FROM USER_SYS_PRIVS"

        SQL(48) = "SELECT COUNT(*) FROM ROLE_SYS_PRIVS"

        SQL(49) = "SELECT ROLE,PRIVILEGE FROM ROLE_SYS_PRIVS"

        SQL(50) = "SELECT USERNAME FROM SYS.DBA_USERS ORDER BY USER_ID"

        SQL(51) = "SELECT ROLE FROM SYS.DBA_ROLES"

        SQL(52) = "SELECT NAME,DESCRIPTION FROM V$BGPROCESS WHERE PADDR<>'00'"

        ' Ends at TABLESPACE_NAME=, and since block size is per tablespace, a name that exists
        ' returns exactly one row.
        SQL(53) = "SELECT BLOCK_SIZE FROM SYS.DBA_TABLESPACES WHERE "
        SQL(53) += "TABLESPACE_NAME="

        ' Restricted to table-type segments; SQL(55) lists only their distinct names for the same
        ' tablespace suffix.
        SQL(54) = "SELECT BLOCK_ID,BLOCKS,SEGMENT_NAME FROM SYS.DBA_EXTENTS "
        SQL(54) += "WHERE (SEGMENT_TYPE='TABLE' OR SEGMENT_TYPE="
        SQL(54) += "'NESTED TABLE' OR SEGMENT_TYPE='TABLE PARTITION' )"
        SQL(54) += " AND TABLESPACE_NAME="

        SQL(55) = "SELECT DISTINCT SEGMENT_NAME FROM SYS.DBA_EXTENTS WHERE "
        SQL(55) += "(SEGMENT_TYPE='TABLE' OR SEGMENT_TYPE="
        SQL(55) += "'NESTED TABLE' OR SEGMENT_TYPE='TABLE PARTITION' )"
        SQL(55) += " AND TABLESPACE_NAME="

        SQL(56) = "SELECT NAME FROM V$TABLESPACE ORDER BY TS#"

        ' Joins sessions to their open cursors on SADDR, one row per open cursor, so a session
        ' with five cursors appears five times.
        SQL(57) = "SELECT S.SID,NVL(S.USERNAME,'未定義'),NVL(S.PROGRAM,'未定義')"
        SQL(57) += ",C.SQL_TEXT,C.HASH_VALUE FROM V$SESSION S,"
        SQL(57) += "V$OPEN_CURSOR C WHERE S.SADDR=C.SADDR "

        ' Joined on USN and ordered by it, so undo segments come back in segment-number order with
        ' their size, extent and activity counters.
        SQL(58) = "SELECT RN.USN,RN.NAME,RS.STATUS,RS.RSSIZE,RS.EXTENTS,"
        SQL(58) += "RS.XACTS,RS.WRITES, RS.GETS, RS.WAITS,RS.CUREXT,"
        SQL(58) += "RS.CURBLK FROM V$ROLLNAME RN,V$ROLLSTAT RS "
        SQL(58) += "WHERE RN.USN=RS.USN ORDER BY RN.USN"

        SQL(59) = "SELECT NAMESPACE,GETS,GETHITS,PINS,PINHITS,RELOADS,"
        SQL(59) += "INVALIDATIONS FROM V$LIBRARYCACHE ORDER BY "
        SQL(59) += "NAMESPACE"

        ' The OR over ROLLBACK and TYPE2 UNDO covers both manually managed rollback segments and
        ' automatic undo segments.
        SQL(60) = "SELECT DISTINCT TABLESPACE_NAME FROM DBA_SEGMENTS "
        SQL(60) += "WHERE SEGMENT_TYPE='ROLLBACK' OR SEGMENT_TYPE="
        SQL(60) += "'TYPE2 UNDO'"

        SQL(61) = "SELECT BLOCKS FROM DBA_DATA_FILES WHERE TABLESPACE_NAME="

        ' Joins on file number and on TS#, so each data file row carries its tablespace name; both
        ' names are unaliased NAME columns, read by position.
        SQL(62) = "SELECT DF.NAME,TS.NAME,PHYRDS,PHYWRTS,PHYBLKRD,"
        SQL(62) += "PHYBLKWRT,READTIM,WRITETIM FROM V$DATAFILE DF,"
        SQL(62) += "V$FILESTAT FS,V$TABLESPACE TS WHERE "
        SQL(62) += "DF.FILE#=FS.FILE# AND DF.TS#=TS.TS# "
        SQL(62) += "ORDER BY DF.FILE#"

        SQL(63) = "SELECT NVL(USERNAME,'未定義'),NVL(SID,-1),NVL(PROGRAM,'未定義'),"
        SQL(63) += "NVL(LOCKWAIT,'NULL') FROM V$SESSION"

        ' LMODE<>0 keeps only locks actually held, and the TYPE filter limits them to table (TM)
        ' and transaction (TX) locks.
        SQL(64) = "SELECT NVL(SID,-1),NVL(TYPE,'NULL'),ID1,ID2,LMODE,NVL(REQUEST,NULL),"
        SQL(64) += "NVL(CTIME,NULL),NVL(BLOCK,NULL),NVL(KADDR,NULL) "
        SQL(64) += "FROM V$LOCK WHERE LMODE<>0 AND TYPE IN('TM','TX')"


        ' OBJECT_ID is numeric, so the appended id goes in without quotes; the same holds for USN=
        ' in SQL(66).
        SQL(65) = "SELECT OWNER,OBJECT_NAME,OBJECT_TYPE FROM SYS.DBA_OBJECTS "
        SQL(65) += "WHERE OBJECT_ID="

        SQL(66) = "SELECT NAME FROM V$ROLLNAME WHERE USN="

        ' Both this and SQL(68) aggregate over a non-aggregated column, so the appended tablespace
        ' name must be followed by a GROUP BY on SEGMENT_TYPE or OWNER respectively.
        SQL(67) = "SELECT SEGMENT_TYPE,SUM(BYTES) FROM SYS.DBA_SEGMENTS "
        SQL(67) += "WHERE TABLESPACE_NAME="

        SQL(68) = "SELECT OWNER,SUM(BYTES) FROM SYS.DBA_SEGMENTS WHERE "
        SQL(68) += "TABLESPACE_NAME="

        ' The inner join on P.ADDR=S.PADDR leaves out processes that have no session; a null
        ' BACKGROUND flag reads back as '0'.
        SQL(69) = "SELECT P.PID,P.SPID,NVL(S.USERNAME,'未定義'),P.USERNAME,"
        SQL(69) += " P.TERMINAL,P.PROGRAM, NVL(P.BACKGROUND,'0'),"
        SQL(69) += "P.PGA_USED_MEM,P.PGA_ALLOC_MEM FROM V$PROCESS P,"
        SQL(69) += "V$SESSION S WHERE P.ADDR=S.PADDR ORDER BY P.PID"

        SQL(70) = "SELECT USERNAME,USER_ID FROM SYS.DBA_USERS ORDER BY USER_ID"

        SQL(71) = "SELECT OWNER,COUNT(*) FROM SYS.DBA_TABLES GROUP BY OWNER"

        SQL(72) = "SELECT OWNER,COUNT(*) FROM SYS.DBA_INDEXES GROUP BY OWNER"


        ' Every nullable column is wrapped in NVL, numeric ones defaulting to -999, so a table
        ' with no storage values returns -999 in each of them.
        SQL(73) = "SELECT NVL(TABLE_NAME,'UNDEF'),NVL(TABLESPACE_NAME,'UNDEF'),"
        SQL(73) += "NVL(PCT_FREE,-999), NVL(PCT_USED,-999),"
        SQL(73) += "NVL(INITIAL_EXTENT,-999),NVL(NEXT_EXTENT,-999),"
        SQL(73) += "NVL(MIN_EXTENTS,-999),NVL(MAX_EXTENTS,-999),"
        SQL(73) += "NVL(PCT_INCREASE,-999),DROPPED FROM SYS.DBA_TABLES "
        SQL(73) += "WHERE OWNER="

        ' The segment type list covers tables, nested tables, table partitions and clusters, so a
        ' partitioned table gives one row per partition under the same SEGMENT_NAME.
        SQL(74) = "SELECT SEGMENT_NAME,NVL(BYTES,-999),NVL(EXTENTS,-999) FROM "
        SQL(74) += "SYS.DBA_SEGMENTS WHERE (SEGMENT_TYPE='TABLE' OR "
        SQL(74) += "SEGMENT_TYPE='NESTED TABLE' OR SEGMENT_TYPE="
        SQL(74) += "'TABLE PARTITION' OR SEGMENT_TYPE='CLUSTER') "
        SQL(74) += "AND OWNER="

        ' Ends with OWNER= plus a space, so a quoted owner name is appended; indexes with no
        ' tablespace show a text placeholder.
        SQL(75) = "SELECT INDEX_NAME,INDEX_TYPE,TABLE_NAME,TABLE_OWNER,"
        SQL(75) += "UNIQUENESS,NVL(TABLESPACE_NAME,'未定義') "
        SQL(75) += "FROM SYS.DBA_INDEXES WHERE OWNER= "

        SQL(76) = "SELECT SEGMENT_NAME,NVL(BYTES,-999),NVL(EXTENTS,-999) FROM "
        SQL(76) += "SYS.DBA_SEGMENTS WHERE (SEGMENT_TYPE='INDEX' OR "
        SQL(76) += "SEGMENT_TYPE='INDEX PARTITION') AND OWNER= "

        SQL(77) = "SELECT TABLESPACE_NAME,TOTAL_BLOCKS,BLOCKS_COALESCED,"
        SQL(77) += "PERCENT_BLOCKS_COALESCED FROM "
        SQL(77) += "DBA_FREE_SPACE_COALESCED"

        SQL(78) = "SELECT TABLESPACE_NAME,SUM(BYTES) FROM SYS.DBA_DATA_FILES "
        SQL(78) += "GROUP BY TABLESPACE_NAME"

        ' HASH_VALUE is numeric, so the hash is appended unquoted; SQL(80) and SQL(81) end with
        ' S.SID= and take a numeric SID the same way.
        SQL(79) = "SELECT SQL_TEXT,EXECUTIONS,LOADS FROM V$SQLAREA WHERE "
        SQL(79) += "HASH_VALUE="

        SQL(80) = "SELECT S.SID,NVL(S.PROGRAM,'未定義')"
        SQL(80) += ",C.SQL_TEXT FROM V$SESSION S,V$OPEN_CURSOR C "
        SQL(80) += "WHERE S.SADDR=C.SADDR AND S.SID="

        ' Chains session, open cursor and V$SQLAREA through SADDR and HASH_VALUE, giving the SQL
        ' text, executions and loads behind each cursor of the appended SID.
        SQL(81) = "SELECT NVL(A.SQL_TEXT,'Cannot Get!'),A.EXECUTIONS,A.LOADS "
        SQL(81) += "FROM V$SESSION S,V$OPEN_CURSOR C,V$SQLAREA A "
        SQL(81) += "WHERE S.SADDR=C.SADDR AND  C.HASH_VALUE="
        SQL(81) += "A.HASH_VALUE AND S.SID="

        SQL(82) = "SELECT BLOCK_ID,BLOCKS,SEGMENT_NAME FROM SYS.DBA_EXTENTS "
        SQL(82) += "WHERE (SEGMENT_TYPE='ROLLBACK' OR SEGMENT_TYPE="
        SQL(82) += "'TYPE2 UNDO') AND TABLESPACE_NAME="

        SQL(83) = "SELECT BLOCK_ID,BLOCKS,SEGMENT_NAME FROM SYS.DBA_EXTENTS "
        SQL(83) += "WHERE (SEGMENT_TYPE='INDEX' OR SEGMENT_TYPE="
        SQL(83) += "'INDEX PARTITION' OR SEGMENT_TYPE='LOBINDEX') "
        SQL(83) += "AND TABLESPACE_NAME="

        ' One row per log file member; unlike SQL(10) it shows the member TYPE and sorts by the
        ' member's group number.
        SQL(84) = "SELECT L.GROUP#,LF.MEMBER,LF.TYPE,L.BYTES FROM V$LOGFILE LF,"
        SQL(84) += "V$LOG L WHERE L.GROUP#=LF.GROUP# ORDER BY LF.GROUP#"

        ' In LIKE the underscore matches any single character, so '%_dump_dest' matches
        ' core_dump_dest, background_dump_dest and user_dump_dest together.
        SQL(85) = "SELECT NAME,VALUE FROM V$PARAMETER2 WHERE NAME "
        SQL(85) += "LIKE '%_dump_dest'"

        SQL(86) = "SELECT FILE_NAME,TABLESPACE_NAME,BYTES,STATUS FROM "
        SQL(86) += "DBA_DATA_FILES"

        SQL(87) = "SELECT NVL(VALUE,'UNDEF') VALUE FROM V$PARAMETER2 "
        SQL(87) += "WHERE NAME='spfile'"

        ' VALUE<>'enable' drops rows whose value is enable, and rows with a NULL VALUE drop out
        ' too, since comparing NULL is never true.
        SQL(88) = "SELECT VALUE FROM V$PARAMETER2 WHERE NAME LIKE "
        SQL(88) += " '%log_archive_dest%' AND VALUE<>'enable'"

        SQL(89) = "SELECT TM.NAME,TS.NAME,TM.BYTES,TM.STATUS FROM V$TEMPFILE TM"
        SQL(89) += ",V$TABLESPACE TS WHERE TM.TS#=TS.TS#"

        SQL(90) = "SELECT COUNT(*) FROM V$OPEN_CURSOR"

        SQL(91) = "SELECT VALUE FROM V$PARAMETER2 WHERE NAME='open_cursors'"


        SQL(92) = "SELECT RESOURCE_NAME,CURRENT_UTILIZATION,LIMIT_VALUE FROM "
        SQL(92) += "V$RESOURCE_LIMIT WHERE RESOURCE_NAME='sessions' "
        SQL(92) += "OR RESOURCE_NAME='processes' OR RESOURCE_NAME="
        SQL(92) += "'max_rollback_segments' OR RESOURCE_NAME="
        SQL(92) += "'transactions' OR RESOURCE_NAME='dml_locks'"

        ' Adds free memory across every pool into one number; if no row matches, SUM returns NULL
        ' rather than 0.
        SQL(93) = "SELECT SUM(BYTES) FROM V$SGASTAT WHERE NAME='free memory'"

        ' Self-joining V$SYSSTAT puts both counters on one row: with 5 disk sorts and 995 memory
        ' sorts it returns (5, 995), disk value first.
        SQL(94) = "SELECT V1.VALUE,V2.VALUE FROM V$SYSSTAT V1,V$SYSSTAT V2 "
        SQL(94) += "WHERE V1.NAME='sorts (disk)' AND V2.NAME="
        SQL(94) += "'sorts (memory)'"

        SQL(95) = "SELECT RESOURCE_NAME,CURRENT_UTILIZATION,MAX_UTILIZATION,"
        SQL(95) += "INITIAL_ALLOCATION,LIMIT_VALUE FROM "
        SQL(95) += "V$RESOURCE_LIMIT"

        SQL(96) = "SELECT COUNT(*) FROM V$TABLESPACE"

        SQL(97) = "SELECT GROUP#,MEMBERS FROM V$LOG"

        ' Uses S.TADDR=T.ADDR to link a session to its transaction, so only sessions with an open
        ' transaction appear, sorted by undo segment number.
        SQL(98) = "SELECT S.SID,S.USERNAME,T.START_TIME,N.NAME,T.USED_UBLK,"
        SQL(98) += "T.USED_UREC FROM V$SESSION S,V$ROLLNAME N,"
        SQL(98) += "V$TRANSACTION T WHERE S.TADDR=T.ADDR AND "
        SQL(98) += "N.USN=T.XIDUSN ORDER BY N.USN"

        SQL(99) = "SELECT NVL(NAME,'NULL'),RSSIZE FROM V$ROLLNAME N,"
        SQL(99) += "V$ROLLSTAT S WHERE N.USN=S.USN ORDER BY N.USN"

        ' DISTINCT collapses the per-segment rows to one row per undo tablespace with its block
        ' size.
        SQL(100) = "SELECT DISTINCT S.TABLESPACE_NAME,BLOCK_SIZE FROM "
        SQL(100) += "DBA_SEGMENTS S,DBA_TABLESPACES T WHERE "
        SQL(100) += "( SEGMENT_TYPE='ROLLBACK' OR SEGMENT_TYPE="
        SQL(100) += "'TYPE2 UNDO') AND S.TABLESPACE_NAME="
        SQL(100) += "T.TABLESPACE_NAME"

        ' Counts open cursors per session; cursors with no user name are grouped under the text
        ' Inner Oracle.
        SQL(101) = "SELECT SID,NVL(USER_NAME,'Inner Oracle'),COUNT(*) FROM "
        SQL(101) += "V$OPEN_CURSOR GROUP BY SID,USER_NAME ORDER BY SID"

        SQL(102) = "SELECT COUNT(*) FROM V$OPEN_CURSOR"

        SQL(103) = "SELECT P.PID,NVL(S.USERNAME,'未定義'),P.PROGRAM,"
        SQL(103) += "NVL(P.BACKGROUND,'0'),"
        SQL(103) += "P.PGA_USED_MEM,P.PGA_ALLOC_MEM FROM V$PROCESS P,"
        SQL(103) += "V$SESSION S WHERE P.ADDR=S.PADDR ORDER BY P.PID"

        ' DISTINCT keeps one row per owner that has at least one segment, ordered by user id.
        SQL(104) = "SELECT DISTINCT OWNER,USER_ID FROM DBA_SEGMENTS S,DBA_USERS U "
        SQL(104) += "WHERE S.OWNER=U.USERNAME ORDER BY USER_ID"


        SQL(105) = "SELECT OWNER,SEGMENT_TYPE,TABLESPACE_NAME,SUM(BYTES) FROM "
        SQL(105) += "DBA_SEGMENTS GROUP BY OWNER,SEGMENT_TYPE,"
        SQL(105) += "TABLESPACE_NAME"

        ' Returns 1 when a session has the appended numeric SID and 0 when none does.
        SQL(106) = "SELECT COUNT(*) FROM V$SESSION WHERE SID="

        SQL(107) = "SELECT POOL,NAME,BYTES FROM v$SGASTAT WHERE NAME="
        SQL(107) += "'free memory' ORDER BY BYTES DESC"

        SQL(108) = "SELECT POOL,NAME,BYTES FROM V$SGASTAT WHERE (POOL="
        SQL(108) += "'shared pool' OR POOL='large pool' OR POOL="
        SQL(108) += " 'java pool') AND NAME<>'free memory' ORDER BY BYTES DESC"


        ' Returns extent and block counts per segment in the appended tablespace, one row per
        ' segment.
        SQL(109) = "SELECT EXTENTS,BLOCKS FROM DBA_SEGMENTS WHERE TABLESPACE_NAME="

        SQL(110) = "SELECT OWNER,OBJECT_NAME,ORIGINAL_NAME,OPERATION,TYPE,TS_NAME,"
        SQL(110) += "CREATETIME,DROPTIME,CAN_UNDROP,CAN_PURGE,"
        SQL(110) += "SPACE FROM SYS.DBA_RECYCLEBIN ORDER BY TS_NAME,OWNER"

        SQL(111) = "SELECT TABLESPACE_NAME,BLOCK_SIZE FROM SYS.DBA_TABLESPACES"

        SQL(112) = "SELECT COUNT(*) FROM SYS.DBA_RECYCLEBIN"

        SQL(113) = "SELECT TS_NAME,SUM(SPACE) FROM SYS.DBA_RECYCLEBIN GROUP BY TS_NAME"

        ' The NOT IN list excludes the listed system schemas, so only indexes in other schemas are
        ' considered.
        SQL(114) = "select distinct table_owner from sys.dba_indexes where owner not in "
        SQL(114) += "('SYS','SYSTEM','ORDSYS','CTXSYS','MDSYS','SYSMAN',"
        SQL(114) += "'WMSYS','OLAPSYS','EXFSYS','XDB') "

        SQL(115) = "select dt.table_name,dic.index_name from dba_ind_columns dic,"
        SQL(115) += "dba_indexes di,dba_tables dt where di.owner not in "
        SQL(115) += "('SYS','SYSTEM','ORDSYS','CTXSYS','MDSYS','SYSMAN',"
        SQL(115) += "'WMSYS','OLAPSYS','EXFSYS','XDB') and "
        SQL(115) += " dic.index_name = di.index_name and dic.table_name = "
        SQL(115) += "dt.table_name and dt.table_name = di.table_name and "
        SQL(115) += "dt.owner = di.table_owner and dt.owner = di.table_owner "
        ' Ends with an opening quote after dt.owner=, so the appended owner name must also close
        ' that quote; SQL(116) ends with dt.owner= and needs the quotes supplied with the value.
        SQL(115) += "and dt.owner='"

        ' Lists each indexed column with its position inside the index, so a two-column index
        ' yields two rows numbered 1 and 2.
        SQL(116) = "select dic.index_name,dic.column_name,NVL(di.tablespace_name,'未定義'), di.index_type,"
        SQL(116) += "di.uniqueness,dic.column_position from dba_ind_columns dic,"
        SQL(116) += "dba_indexes di,dba_tables dt where di.owner not in"
        SQL(116) += "('SYS','SYSTEM','ORDSYS','CTXSYS','MDSYS','SYSMAN','WMSYS',"
        SQL(116) += "'OLAPSYS','EXFSYS','XDB') "
        SQL(116) += "and dic.index_name = di.index_name and dic.table_name = "
        SQL(116) += "dt.table_name and dt.table_name = di.table_name and "
        SQL(116) += "dt.owner = di.table_owner and dt.owner = di.table_owner "
        SQL(116) += "and dt.owner="

        ' Both this and SQL(118) end with an opening quote after OWNER=, so the appended text must
        ' finish the quoted owner literal; SQL(118) maps missing precision and scale to -1.
        SQL(117) = "SELECT COLUMN_NAME FROM DBA_TAB_COLUMNS WHERE OWNER='"

        SQL(118) = "SELECT COLUMN_NAME,DATA_TYPE,DATA_LENGTH,NVL(DATA_PRECISION,-1),"
        SQL(118) += "NVL(DATA_SCALE,-1),NULLABLE FROM DBA_TAB_COLUMNS WHERE OWNER='"


    End Sub

End Class

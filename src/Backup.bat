@echo off
rem DbUty batch mode: backup of one database, as DB_Backup does it.
rem %1 PostgreSQL bin folder, %2 password of postgres, %3 database, %4 backup file
set PGPASSWORD=%~2
"%~1\pg_dump.exe" -f "%~4" -w -F c -v -h localhost -p 5432 -U postgres "%~3"
exit /b %ERRORLEVEL%

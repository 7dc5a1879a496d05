@echo off
rem DbUty batch mode: restore of one database, as DB_Restore does it between the IIS steps.
rem %1 PostgreSQL bin folder, %2 password of postgres, %3 database, %4 backup file
set PGPASSWORD=%~2
rem A missing database makes dropdb fail; the restore goes on, as in DB_Restore.
"%~1\dropdb.exe" -w -h localhost -p 5432 -U postgres "%~3"
"%~1\createdb.exe" -w -h localhost -p 5432 -U postgres -T template0 -E UTF8 -l C "%~3"
if errorlevel 1 exit /b 1
"%~1\pg_restore.exe" -h localhost -p 5432 -U postgres -w -d "%~3" -v "%~4"
if errorlevel 1 exit /b 1
exit /b 0

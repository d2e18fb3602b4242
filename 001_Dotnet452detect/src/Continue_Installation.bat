@echo off
echo Setup needs .NET Framework 4.5.2 or later. Install it, then press any key to continue the installation.
pause >nul
start "" "%~dp0Setup.exe"

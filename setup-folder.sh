#!/usr/bin/env bash
# Builds the three programs and assembles a runnable setup folder in out/setup: Dotnet452detect.exe
# and Setup.exe with their data, placeholders for SetupA.exe (the screen-saver registration, not in
# this source) and its manifest, and Kaminfeuer5_package made by stubs/kaminfeuer5-package from
# Kaminfeuer5_Ext.exe, silent placeholder clips, Dark.Kaminfeuer5 and a placeholder Kaminfeuer5.exe
# (the main program, not in this source).
set -e
cd "$(dirname "$0")"
for p in 001_Dotnet452detect/src/Dotnet452detect.vbproj 002_Kaminfeuer5Ext/src/Kaminfeuer5Ext.vbproj 003_Kaminfeuer5Install/src/Kaminfeuer5Install.vbproj; do
  dotnet build -v q -nologo "$p"
done
rm -rf out/setup out/package
mkdir -p out/setup out/package
cp -r 001_Dotnet452detect/src/bin/Debug/net48/. 003_Kaminfeuer5Install/src/bin/Debug/net48/. out/setup/
echo "Placeholder for SetupA.exe, which is not in this source." > out/setup/SetupA.exe
echo "Placeholder for SetupA.exe.manifest." > out/setup/SetupA.exe.manifest
cp 002_Kaminfeuer5Ext/src/bin/Debug/net48/Kaminfeuer5_Ext.exe out/package/
for c in t0001 t0002 t0003 t0004 t0005 t0006 t0007 w0001 w0002 w0003 s0004 s0005 m0001 m0002 m0003 m0004 m0005; do
  cp 003_Kaminfeuer5Install/src/Setup0 out/package/$c
done
echo "Placeholder environment." > out/package/Dark.Kaminfeuer5
echo "Placeholder for Kaminfeuer5.exe, the main program, which is not in this source." > out/package/Kaminfeuer5.exe
stubs/kaminfeuer5-package out/setup/Kaminfeuer5_package out/package/*

#!/bin/bash
# Starts one program or add-in: ./run.sh NAME (see README.md for the names).
cd "$(dirname "$0")"
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
build() { dotnet build "$1" -nologo -v q -clp:ErrorsOnly >&2 || exit 1; }
case "$1" in
  FaEng64)
    build 001_FaEng64/example/FaEng64Example.vbproj
    mono 001_FaEng64/example/bin/Debug/net48/FaEng64Example.exe ;;
  Xad64)
    build 006_Xad64/example/Xad64Example.vbproj
    mono 006_Xad64/example/bin/Debug/net48/Xad64Example.exe ;;
  installV)
    build 004_installV/src/installV.vbproj; build stubs/RegServer/RegServer.vbproj
    # registration stand-in (always refuses) on the port that installV.exe.config's RegHost names
    d=$(mktemp -d); mono stubs/RegServer/bin/Debug/net48/RegServer.exe 8720 "$d" & srv=$!
    trap 'kill $srv' EXIT
    if [ -n "$DISPLAY" ]; then x=; else x="xvfb-run -a"; fi
    $x mono 004_installV/src/bin/Debug/net48/installV.exe ;;
  ImagesWin)
    build 002_ImagesWin/src/ImagesWin.vbproj; build stubs/ImagesService/ImagesService.csproj
    # image service stand-in on the address that ImagesWin.exe.config's ImagesWin_ImagesWS_cImages names
    mono stubs/ImagesService/bin/Debug/net48/ImagesService.exe http://127.0.0.1:8712/ & imgsrv=$!
    trap 'kill $imgsrv' EXIT
    if [ -n "$DISPLAY" ]; then x=; else x="xvfb-run -a"; fi
    $x mono 002_ImagesWin/src/bin/Debug/net48/ImagesWin.exe ;;
  word)
    build stubs/OfficeHost/OfficeHost.csproj; build 003_WordAddIn/src/WordAddIn.csproj
    # Word stand-in with the add-in, on a new document
    if [ -n "$DISPLAY" ]; then x=; else x="xvfb-run -a"; fi
    $x mono stubs/OfficeHost/bin/Debug/net48/OfficeHost.exe word 003_WordAddIn/src/bin/Debug/net48/WordAddIn.dll ;;
  excel-stamp)
    build 005_ExcelAddIn/src/ExcelAddIn.csproj; build stubs/OfficeHost/OfficeHost.csproj
    # the Office host stand-in with the stamp add-in, on a new workbook
    if [ -n "$DISPLAY" ]; then x=; else x="xvfb-run -a"; fi
    $x mono stubs/OfficeHost/bin/Debug/net48/OfficeHost.exe excel 005_ExcelAddIn/src/bin/Debug/net48/ExcelAddIn.dll ;;
  excel-vb)
    build 005_ExcelAddIn/src/App.vbproj; build stubs/OfficeHost/OfficeHost.csproj; build stubs/RegServer/RegServer.vbproj
    # registration stand-in (always refuses) on the port that the add-in's RegHost setting names
    d=$(mktemp -d); mono stubs/RegServer/bin/Debug/net48/RegServer.exe 8720 "$d" & srv=$!
    trap 'kill $srv' EXIT
    # the add-in's install folder (HKCU\Software\XMB_DIR value DIR), which the styles pane reads: the one shipped with it
    csharp -e 'Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\\Software\\XMB_DIR", "DIR", "'"$PWD/005_ExcelAddIn/src/XMB"'");'
    # the companion XMB add-in in Excel's add-in list, installed there: the audit pane opens its resources
    csharp -e 'Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\\Software\\Microsoft\\Office\\16.0\\Excel\\Add-in Manager", "'"$PWD/005_ExcelAddIn/src/XMB/Model Builder for Excel.xlam"'", "");'
    # the Office host stand-in with the VB add-in (SIT ribbon, audit and styles panes), on the workbook FILE or a new one
    if [ -n "$DISPLAY" ]; then x=; else x="xvfb-run -a"; fi
    $x mono stubs/OfficeHost/bin/Debug/net48/OfficeHost.exe excel 005_ExcelAddIn/src/bin/App/Debug/net48/ExcelAddInVb.dll $2 ;;
  excel-report)
    build 005_ExcelAddIn/src/ExcelAddIn1/ExcelAddIn1.csproj; build stubs/OfficeHost/OfficeHost.csproj
    build stubs/ReportServer/ReportServer.csproj; build stubs/FtpServer/FtpServer.csproj
    # report server (8731) and FTP (8732, user/password report) stand-ins on the ports that the add-in's
    # ComponentsDir/InitParameter.xml names, each on a fresh copy of its data; the parameter file as shipped
    d=$(mktemp -d); cp -r stubs/ReportServer/data "$d/server"; mkdir -p "$d/ftp" "$d/D:"
    cp 005_ExcelAddIn/src/ExcelAddIn1/ComponentsDir/InitParameter.xml 005_ExcelAddIn/src/ExcelAddIn1/bin/Debug/net48/ComponentsDir/
    mono stubs/ReportServer/bin/Debug/net48/ReportServer.exe 8731 "$d/server" & rsrv=$!
    mono stubs/FtpServer/bin/Debug/net48/FtpServer.exe 8732 "$d/ftp" report report & fsrv=$!
    trap 'kill $rsrv $fsrv' EXIT
    if [ -n "$DISPLAY" ]; then x=; else x="xvfb-run -a"; fi
    a=$PWD; cd "$d" && $x mono "$a/stubs/OfficeHost/bin/Debug/net48/OfficeHost.exe" excel "$a/005_ExcelAddIn/src/ExcelAddIn1/bin/Debug/net48/ExcelAddIn1.dll" ;;
  *)
    echo "usage: ./run.sh NAME   (NAME: see README.md)" >&2; exit 2 ;;
esac

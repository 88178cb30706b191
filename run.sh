#!/bin/bash
# Starts one program or add-in: ./run.sh NAME (see README.md for the names).
cd "$(dirname "$0")"
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
root=$PWD
if [ -n "$DISPLAY" ]; then x=; else x="xvfb-run -a"; fi
build() { dotnet build "$1" -nologo -v q -clp:ErrorsOnly >&2 || exit 1; }
# the Office host stand-in ($h excel|word ADDIN.dll [FILE])
build_host() { build stubs/OfficeHost/OfficeHost.csproj; h=$root/stubs/OfficeHost/bin/Debug/net48/OfficeHost.exe; }
# registration stand-in (always refuses) on the port that the RegHost setting of installV and the VB add-in names
regserver() {
  build stubs/RegServer/RegServer.vbproj
  d=$(mktemp -d); mono stubs/RegServer/bin/Debug/net48/RegServer.exe 8720 "$d" & srv=$!
  trap 'kill $srv' EXIT
}
case "$1" in
  FaEng64)
    build 001_FaEng64/example/FaEng64Example.vbproj
    mono 001_FaEng64/example/bin/Debug/net48/FaEng64Example.exe ;;
  Xad64)
    build 006_Xad64/example/Xad64Example.vbproj
    $x mono 006_Xad64/example/bin/Debug/net48/Xad64Example.exe ;;
  installV)
    build 004_installV/src/installV.vbproj; regserver
    $x mono 004_installV/src/bin/Debug/net48/installV.exe ;;
  ImagesWin)
    build 002_ImagesWin/src/ImagesWin.vbproj; build stubs/ImagesService/ImagesService.csproj
    # image service stand-in on the address that ImagesWin.exe.config's ImagesWin_ImagesWS_cImages names
    mono stubs/ImagesService/bin/Debug/net48/ImagesService.exe http://127.0.0.1:8712/ & imgsrv=$!
    trap 'kill $imgsrv' EXIT
    $x mono 002_ImagesWin/src/bin/Debug/net48/ImagesWin.exe ;;
  word)
    # Word stand-in with the add-in, on a new document
    build 003_WordAddIn/src/WordAddIn.csproj; build_host
    $x mono "$h" word 003_WordAddIn/src/bin/Debug/net48/WordAddIn.dll ;;
  excel-stamp)
    # the stamp add-in, on a new workbook
    build 005_ExcelAddIn/src/ExcelAddIn.csproj; build_host
    $x mono "$h" excel 005_ExcelAddIn/src/bin/Debug/net48/ExcelAddIn.dll ;;
  excel-vb)
    build 005_ExcelAddIn/src/App.vbproj; build_host; regserver
    # the add-in's install folder (HKCU\Software\XMB_DIR value DIR), which the styles pane reads: the one shipped with it
    csharp -e 'Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\\Software\\XMB_DIR", "DIR", "'"$PWD/005_ExcelAddIn/src/XMB"'");'
    # the companion XMB add-in in Excel's add-in list, installed there: the audit pane opens its resources
    csharp -e 'Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\\Software\\Microsoft\\Office\\16.0\\Excel\\Add-in Manager", "'"$PWD/005_ExcelAddIn/src/XMB/Model Builder for Excel.xlam"'", "");'
    # the VB add-in (SIT ribbon, audit and styles panes), on the workbook FILE or a new one
    $x mono "$h" excel 005_ExcelAddIn/src/bin/App/Debug/net48/ExcelAddInVb.dll $2 ;;
  excel-report)
    build 005_ExcelAddIn/src/ExcelAddIn1/ExcelAddIn1.csproj; build_host
    build stubs/ReportServer/ReportServer.csproj; build stubs/FtpServer/FtpServer.csproj
    # report server (8731) and FTP (8732, user/password report) stand-ins on the ports that the add-in's
    # ComponentsDir/InitParameter.xml names, each on a fresh copy of its data; the parameter file as shipped
    d=$(mktemp -d); cp -r stubs/ReportServer/data "$d/server"; mkdir -p "$d/ftp"
    cp 005_ExcelAddIn/src/ExcelAddIn1/ComponentsDir/InitParameter.xml 005_ExcelAddIn/src/ExcelAddIn1/bin/Debug/net48/ComponentsDir/
    mono stubs/ReportServer/bin/Debug/net48/ReportServer.exe 8731 "$d/server" & rsrv=$!
    mono stubs/FtpServer/bin/Debug/net48/FtpServer.exe 8732 "$d/ftp" report report & fsrv=$!
    trap 'kill $rsrv $fsrv' EXIT
    cd "$d" && $x mono "$h" excel "$root/005_ExcelAddIn/src/ExcelAddIn1/bin/Debug/net48/ExcelAddIn1.dll" ;;
  *)
    echo "usage: ./run.sh NAME   (NAME: see README.md)" >&2; exit 2 ;;
esac

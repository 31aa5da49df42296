#!/usr/bin/env bash
# Builds the program and its stand-ins, lays the working folder that stands for drive C: and
# starts the program in it on the current DISPLAY, with the E-utilities stand-in as http proxy.
set -e
root=$(cd "$(dirname "$0")" && pwd)
dotnet build "$root/src" -v q -nologo
dotnet build "$root/stubs/PDFXCview" -v q -nologo
dotnet build "$root/stubs/EUtils" -v q -nologo
c="$root/drive_c"
viewer="C:/Program Files/Tracker Software/PDF Viewer"
mkdir -p "$c/c:/elvonex" "$c/$viewer"
install -m 755 "$root/stubs/PDFXCview/bin/Debug/net48/PDFXCview.exe" "$c/$viewer/"
ln -sfn "$viewer/PDFXCview.exe" "$c/C:\\Program Files\\Tracker Software\\PDF Viewer\\PDFXCview.exe"
cd "$c"
rm -f EUtils.port
mono "$root/stubs/EUtils/bin/Debug/net48/EUtils.exe" > EUtils.port &
eutils=$!
trap 'kill $eutils' EXIT
until [ -s EUtils.port ]; do sleep 0.2; done
export http_proxy=http://127.0.0.1:$(head -n 1 EUtils.port)
MONO_IOMAP=all mono "$root/src/bin/Debug/net48/PMIDontoPDFusingPDFXChange.exe"

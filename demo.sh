#!/bin/bash
# Starts the demo under Mono, as the README says: installs and starts what it needs (.ci/setup), builds
# it, and runs it in a folder where its fixed name C:\SamplePDFViewer\Demo\file.pdf finds stubs/sample.pdf.
set -e
cd "$(dirname "$0")"
. .ci/setup
dotnet build 001_Demo/src/Demo.vbproj -v q -nologo
run="${DEMO_DIR:-$HOME/pdfviewer-demo}"
mkdir -p "$run/C:/SamplePDFViewer/Demo"
cp stubs/sample.pdf "$run/C:/SamplePDFViewer/Demo/file.pdf"
cd "$run"
exec mono "$OLDPWD/001_Demo/src/bin/Debug/net48/Demo.exe"

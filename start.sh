#!/usr/bin/env bash
# Builds the program, prepares the stand-ins (stubs/): registry seed and placeholder moon images,
# and starts it with Mono, under Xvfb when there is no display. Arguments are handed to the program (e.g. /task).
set -e
cd "$(dirname "$0")"
# The help PDFs open through the desktop's opener (xdg-open) in a PDF viewer.
command -v xdg-open >/dev/null && command -v mupdf >/dev/null ||
    { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq xdg-utils mupdf >/dev/null; }
dotnet build src/RealMoonPhasesWallpapers.vbproj -nologo -v q
dotnet build stubs/MoonImages -nologo -v q
mono stubs/MoonImages/bin/Debug/net48/MoonImages.exe
mkdir -p ~/.mono/registry/CurrentUser
cp -rn stubs/registry/software ~/.mono/registry/CurrentUser/
export MONO_IOMAP=all
exe="src/bin/Debug/Real Moon Phases Wallpapers.exe"
if [ -z "$DISPLAY" ]; then
    exec xvfb-run -a -s "-screen 0 1600x1000x24" mono "$exe" "$@"
fi
exec mono "$exe" "$@"

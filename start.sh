#!/bin/bash
# Starts BrinoLix: does the installer's part under the data root (default ./data, $SystemDrive
# overrides it), builds what is needed, then runs BrinoLix.exe under mono.
set -e
cd "$(dirname "$0")"
ROOT=$PWD
missing=$(for p in mono-complete sqlite3 locales; do dpkg -s $p >/dev/null 2>&1 || echo $p; done)
[ -z "$missing" ] || { apt-get update && apt-get install -y $missing; }
locale -a | grep -qi '^es_ES.utf8$' || { sed -i 's/^# *es_ES.UTF-8 UTF-8/es_ES.UTF-8 UTF-8/' /etc/locale.gen && locale-gen >/dev/null; }

DATA=${SystemDrive:-$ROOT/data}
mkdir -p "$DATA" && DATA=$(cd "$DATA" && pwd)
APP=$DATA/Lanletec/BrinoLix
mkdir -p "$APP/Base" "$APP/Imagenes" "$DATA/Lanletec/Utilidades"

dotnet build src/BrinoLix.vbproj -nologo -v q
dotnet build stubs/Compactador2012/Compactador2012.vbproj -nologo -v q -o "$DATA/Lanletec/Utilidades"

[ -f "$APP/SetupBrinoLix.xml" ] || cp src/SetupBrinoLix.xml "$APP/"
if [ ! -f "$APP/Base/BrinoLixInicial.accdb" ] || [ src/BrinoLix.sql -nt "$APP/Base/BrinoLixInicial.accdb" ]; then
    rm -f "$APP/Base/BrinoLixInicial.accdb"
    sqlite3 "$APP/Base/BrinoLixInicial.accdb" < src/BrinoLix.sql >/dev/null
fi
[ -f "$APP/BrinoLix.accdb" ] || cp "$APP/Base/BrinoLixInicial.accdb" "$APP/BrinoLix.accdb"
if [ -f src/BrinoLixDemo.sql ] && { [ ! -f "$APP/Base/BrinoLixDemo.accdb" ] || [ src/BrinoLixDemo.sql -nt "$APP/Base/BrinoLixDemo.accdb" ]; }; then
    rm -f "$APP/Base/BrinoLixDemo.accdb"
    cat src/BrinoLix.sql src/BrinoLixDemo.sql | sqlite3 "$APP/Base/BrinoLixDemo.accdb" >/dev/null
fi

cd src/bin/Debug/net48
MONO_IOMAP=all LANG=es_ES.UTF-8 SystemDrive=$DATA exec mono BrinoLix.exe "$@"

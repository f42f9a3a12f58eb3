#!/bin/bash
# The installer's part: installs the Debian packages that the toolbox and its tests use, then lays
# out the toolbox's folder in the application data folder (~/.config under Mono) as the program
# reads it: binaries/ with its tools, Temp/ and update_blueprint/.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
sudo=""
[ "$(id -u)" = 0 ] || sudo=sudo

$sudo apt-get update -qq
DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y -qq --no-install-recommends \
    mono-complete xvfb xauth default-jre-headless zip openssl fp-utils xchm python3 \
    adb fastboot aapt zipalign signapk apktool libsmali-java android-framework-res > /dev/null

appdata="${XDG_CONFIG_HOME:-$HOME/.config}/Android Ultimate Toolbox Pro"
bin="$appdata/binaries"
mkdir -p "$bin" "$appdata/Temp"
cp -r "$here/update_blueprint" "$appdata/"

# Tools that the program starts by path, through launchers that turn its backslashes into slashes.
cp "$here/launchers/aapt.exe" "$here/launchers/zipalign" "$bin/"
cp /usr/share/signapk/signapk.jar /usr/share/java/baksmali.jar /usr/share/java/smali.jar "$bin/"

# Debian's apktool comes as several jars: a jar holding only a manifest runs them with java -jar.
manifest=$(mktemp -d)
mkdir "$manifest/META-INF"
{
    echo "Manifest-Version: 1.0"
    echo "Main-Class: brut.apktool.Main"
    echo "Class-Path: $(echo /usr/share/apktool/*.jar)" | fold -w 70 | sed '2,$s/^/ /'
} > "$manifest/META-INF/MANIFEST.MF"
rm -f "$bin/apktool.jar"
(cd "$manifest" && zip -q -r "$bin/apktool.jar" META-INF)
rm -rf "$manifest"

# A throwaway test key for signapk, made fresh on each machine.
if [ ! -f "$bin/testkey.pk8" ]; then
    key=$(mktemp)
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Android Ultimate Toolbox Pro test key" \
        -keyout "$key" -out "$bin/testkey.x509.pem" 2> /dev/null
    openssl pkcs8 -topk8 -nocrypt -outform DER -in "$key" -out "$bin/testkey.pk8"
    rm -f "$key"
fi

# Phone-side binaries that can't be had here: placeholders that the stand-in phone takes as such.
for phoneBinary in dump_image su; do
    echo "placeholder: the phone-side binary $phoneBinary is not served here" > "$bin/$phoneBinary"
done
echo "Laid out $appdata"

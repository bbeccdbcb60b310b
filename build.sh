#!/usr/bin/env bash
# Installs (idempotently) all the build, the programs and the tests need, then builds stubs/ and the
# three programs. The programs run under Debian's 32-bit Mono runtime (see README.md).
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
OUT="$ROOT/out"
RT="$OUT/mono32"
mkdir -p "$OUT"

I386_LIBS="libc6:i386 libgcc-s1:i386 libx11-6:i386 libgssapi-krb5-2:i386 libcups2:i386 libcairo2:i386
 libexif12:i386 libfontconfig1:i386 libgif7:i386 libglib2.0-0:i386 libharfbuzz0b:i386 libjpeg62-turbo:i386
 libpango-1.0-0:i386 libpangocairo-1.0-0:i386 libpng16-16:i386 libtiff6:i386"
PKGS="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-xml-linq4.0-cil xvfb
 gcc-multilib cups printer-driver-cups-pdf xauth xdotool $I386_LIBS"

missing=""
for p in $PKGS; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  dpkg --print-foreign-architectures | grep -qx i386 || dpkg --add-architecture i386
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends $PKGS
fi

# The 32-bit runtime: unpacked into out/mono32, never installed (it would replace the 64-bit one).
if [ ! -x "$RT/usr/bin/mono-sgen" ] || [ ! -e "$RT/usr/lib/libgdiplus.so.0" ]; then
  mkdir -p "$RT/debs"
  debs="mono-runtime-sgen:i386 mono-runtime-common:i386 libgdiplus:i386"
  (cd "$RT/debs" && { apt-get download $debs || { apt-get update -q && apt-get download $debs; }; })
  for d in "$RT"/debs/*.deb; do dpkg -x "$d" "$RT"; done
fi
sed "s|\$mono_libdir|$RT/usr/lib|g" /etc/mono/config > "$RT/config"

# The iNet32 driver stand-in, 32-bit, mapped for the name iNet32.DLL in the runtime's config.
gcc -m32 -shared -fPIC -O2 -Wall -o "$OUT/libiNet32.so" "$ROOT/stubs/iNet32/iNet32.c" -lm
sed -i "s|</configuration>|<dllmap dll=\"iNet32.DLL\" target=\"$OUT/libiNet32.so\"/>\n</configuration>|" "$RT/config"

# The three programs, with the stand-ins in stubs/.
for p in 001 002 003; do
  dotnet build -nologo -v q -clp:ErrorsOnly -c Release "$ROOT/${p}_Project1/src/Project1.vbproj" -o "$OUT/$p"
done

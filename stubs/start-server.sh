#!/bin/sh
# Starts the stand-in server (stubs/Server) in the background, in place of one already running: builds it,
# makes its data folder (stubs/Server/make-data.py) and a certificate authority trusted by Mono
# with a certificate for the https hosts, and points the servers' host names at this machine in
# /etc/hosts. Needs root (ports 8, 80, 88, 443 and /etc/hosts). The data folder is $SERVER_DATA
# or ./server-data beside this repository's folders; the server's log is server.log in it.
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
data="${SERVER_DATA:-$root/server-data}"
exe="$root/stubs/Server/bin/Debug/net48/standin-server.exe"
[ -f "$exe" ] || dotnet build "$root/stubs/Server/Server.vbproj" >/dev/null
hosts="launchermeta.mojang.com s3.amazonaws.com libraries.minecraft.net resources.download.minecraft.net
 bmclapi2.bangbang93.com files.minecraftforge.net www.minelogin.cc login.minecraft.net www.skinme.cc
 authserver.mojang.com auth.launcher.example main.raldalia.example update1.launcher.example
 update2.launcher.example update3.launcher.example status.launcher.example javadl.sun.com optifine.net"
grep -q "optifine.net # stand-in servers" /etc/hosts || echo "127.0.0.1 $(echo $hosts) # stand-in servers" >> /etc/hosts
if [ ! -f "$data/server.pfx" ]; then
  mkdir -p "$data" && cd "$data"
  python3 "$root/stubs/Server/make-data.py" "$data"
  san=$(for h in $hosts; do printf 'DNS:%s,' "$h"; done)
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Stand-in CA" -keyout ca.key -out ca.pem \
    -addext "basicConstraints=critical,CA:TRUE" 2>/dev/null
  openssl req -newkey rsa:2048 -nodes -subj "/CN=stand-in" -keyout server.key -out server.csr 2>/dev/null
  printf 'subjectAltName=%s\n' "${san%,}" > san.ext
  openssl x509 -req -in server.csr -CA ca.pem -CAkey ca.key -CAcreateserial -days 3650 -extfile san.ext -out server.pem 2>/dev/null
  openssl pkcs12 -export -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1 -inkey server.key -in server.pem \
    -passout pass:standin -out server.pfx
fi
# The update offered as Update.zip and as LanreTec.exe is the launcher as built here.
launcher="$root/002_LanreTec/src/bin/Debug/net48/LanreTec.exe"
[ -f "$launcher" ] && python3 -c "import sys, zipfile; zipfile.ZipFile(sys.argv[1], 'w', zipfile.ZIP_DEFLATED).write(sys.argv[2], 'LanreTec.exe')" \
  "$data/www/main.raldalia.example/update/Update.zip" "$launcher" && cp "$launcher" "$data/www/main.raldalia.example/update/"
# The Java installer offered by javadl.sun.com is the Java stand-in, which installs itself.
java="$root/stubs/Java/bin/Debug/net48/javaw.exe"
[ -f "$java" ] || dotnet build "$root/stubs/Java/Java.vbproj" >/dev/null
mkdir -p "$data/www/javadl.sun.com/webapps/download" && cp "$java" "$data/www/javadl.sun.com/webapps/download/AutoDL"
trust="${XDG_CONFIG_HOME:-$HOME/.config}/.mono/new-certs/Trust"
mkdir -p "$trust"
cp "$data/ca.pem" "$trust/$(openssl x509 -noout -subject_hash -in "$data/ca.pem").0"
# One stand-in server per machine: the one running (perhaps another folder's) makes way.
pkill -f standin-server.exe && sleep 0.5 || true
nohup mono "$exe" "$data" > "$data/server.log" 2>&1 &
for i in $(seq 50); do grep -q "ready" "$data/server.log" 2>/dev/null && break; sleep 0.2; done

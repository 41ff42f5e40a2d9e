# Sourced by the start scripts with $root and $game set: builds the Java stand-in (stubs/Java),
# registers it as Mono's JavaSoft registry entry, and on first use makes the game folder $game
# with one new-style and one old-style version, then starts the stand-in server.
[ -f "$root/stubs/Java/bin/Debug/net48/javaw.exe" ] || dotnet build "$root/stubs/Java/Java.vbproj" >/dev/null
mkdir -p "$game/jre/bin"
cp "$root/stubs/Java/bin/Debug/net48/javaw.exe" "$game/jre/bin/javaw.exe"
cp "$root/stubs/Java/bin/Debug/net48/javaw.exe" "$game/jre/bin/java.exe"
key="/etc/mono/registry/LocalMachine/software/javasoft/java runtime environment/1.8"
mkdir -p "$key"
printf '<values><value name="JavaHome" type="string">%s</value></values>\n' "$game/jre" > "$key/values.xml"
# A game folder: a new-style version (its jar, a library jar and a natives jar) and an old one.
if [ ! -d "$game/.minecraft" ]; then
  mc="$game/.minecraft"
  mkdir -p "$mc/versions/1.7.10" "$mc/bin/natives" "$mc/natives" "$mc/libraries/com/example/demo/1.0" "$mc/libraries/org/lwjgl/lwjgl/lwjgl-platform/2.9.1"
  printf '%s\n' '{"id": "1.7.10", "time": "2014-06-26", "releaseTime": "2014-06-26", "type": "release", "minimumLauncherVersion": 13,' \
    ' "mainClass": "net.minecraft.client.main.Main", "minecraftArguments": "--username ${auth_player_name} --version ${version_name} --gameDir ${game_directory} --accessToken ${auth_session}",' \
    ' "libraries": [{"name": "com.example:demo:1.0"}, {"name": "org.lwjgl.lwjgl:lwjgl-platform:2.9.1", "natives": {"linux": "natives-linux", "windows": "natives-windows", "osx": "natives-osx"}, "extract": {"exclude": ["META-INF/"]}}]}' \
    > "$mc/versions/1.7.10/1.7.10.json"
  python3 - "$mc" <<'PY'
import sys, zipfile
mc = sys.argv[1]
def jar(path, *names):
    with zipfile.ZipFile(path, "w", zipfile.ZIP_DEFLATED) as z:
        for n in names: z.writestr(n, "stand-in " + n)
jar(mc + "/versions/1.7.10/1.7.10.jar", "net/minecraft/client/main/Main.class")
jar(mc + "/libraries/com/example/demo/1.0/demo-1.0.jar", "com/example/Demo.class")
jar(mc + "/libraries/org/lwjgl/lwjgl/lwjgl-platform/2.9.1/lwjgl-platform-2.9.1-natives-windows.jar", "lwjgl.dll", "META-INF/MANIFEST.MF")
jar(mc + "/bin/minecraft.jar", "net/minecraft/client/Minecraft.class")
for name in ("jinput", "lwjgl", "lwjgl_util"): jar(mc + "/bin/%s.jar" % name, "stand-in/%s.class" % name)
PY
fi
"$root/stubs/start-server.sh"

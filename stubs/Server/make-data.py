# Builds the stand-in server's data folder (stubs/Server/Server.vb) from the small inputs below:
# a version list with one version of each kind, their json and jar files, libraries, two asset
# indexes with their objects, the sign-in users, update offers, info entries and crash advice.
import hashlib, io, json, os, sys, zipfile
data = sys.argv[1]
www = os.path.join(data, "www")

def put(rel, content):
    path = os.path.join(www, rel)
    os.makedirs(os.path.dirname(path), exist_ok=True)
    with open(path, "wb") as f:
        f.write(content if isinstance(content, bytes) else content.encode())
    return content

def jar(*names):
    b = io.BytesIO()
    with zipfile.ZipFile(b, "w", zipfile.ZIP_DEFLATED) as z:
        for n in names: z.writestr(n, "stand-in " + n)
    return b.getvalue()

def sha1(b): return hashlib.sha1(b).hexdigest()

libs = {"com/example/demo/1.0/demo-1.0.jar": jar("com/example/Demo.class"),
        "org/lwjgl/lwjgl/lwjgl-platform/2.9.1/lwjgl-platform-2.9.1-natives-windows.jar": jar("lwjgl.dll", "META-INF/MANIFEST.MF")}
for rel, b in libs.items(): put("libraries.minecraft.net/" + rel, b)
def libraries(downloads):
    demo = {"name": "com.example:demo:1.0"}
    lwjgl = {"name": "org.lwjgl.lwjgl:lwjgl-platform:2.9.1", "natives": {"linux": "natives-linux", "windows": "natives-windows", "osx": "natives-osx"},
             "extract": {"exclude": ["META-INF/"]}}
    if downloads:
        for lib, rel, key in ((demo, "com/example/demo/1.0/demo-1.0.jar", "artifact"),
                              (lwjgl, "org/lwjgl/lwjgl/lwjgl-platform/2.9.1/lwjgl-platform-2.9.1-natives-windows.jar", "natives-windows")):
            entry = {"path": rel, "sha1": sha1(libs[rel]), "size": len(libs[rel]), "url": "https://libraries.minecraft.net/" + rel}
            lib["downloads"] = {"artifact": entry} if key == "artifact" else {"classifiers": {key: entry}}
    return [demo, lwjgl]

objects = {"minecraft/lang/zh_CN.lang": b"language.name=Chinese\n", "icons/icon_16x16.png": b"\x89PNG stand-in", "sounds/ambient/cave1.ogg": b"OggS stand-in"}
def index(name, virtual):
    idx = {"objects": {}}
    if virtual: idx["virtual"] = True
    for key, b in objects.items():
        h = sha1(b)
        idx["objects"][key.replace("minecraft/", "") if virtual else key] = {"hash": h, "size": len(b)}
        put("resources.download.minecraft.net/%s/%s" % (h[:2], h), b)
    return put("s3.amazonaws.com/Minecraft.Download/indexes/%s.json" % name, json.dumps(idx))
index("legacy", True)
index("1.8", False)

base = "http://s3.amazonaws.com/Minecraft.Download/versions/"
versions = [("1.8", "release", "1.8", True), ("1.7.10", "release", "legacy", False), ("15w14a", "snapshot", "1.8", True),
            ("b1.7.3", "old_beta", "legacy", False), ("a1.0.4", "old_alpha", "legacy", False)]
manifest = {"latest": {"snapshot": "15w14a", "release": "1.8"}, "versions": []}
for vid, kind, assets, new in versions:
    client = put("s3.amazonaws.com/Minecraft.Download/versions/%s/%s.jar" % (vid, vid), jar("net/minecraft/client/main/Main.class"))
    v = {"id": vid, "time": "2014-09-02T08:24:35+00:00", "releaseTime": "2014-09-02T08:24:35+00:00", "type": kind, "minimumLauncherVersion": 14 if new else 13,
         "assets": assets, "mainClass": "net.minecraft.client.main.Main", "libraries": libraries(new),
         "minecraftArguments": "--username ${auth_player_name} --version ${version_name} --gameDir ${game_directory} --assetsDir ${assets_root} --assetIndex ${assets_index_name} --uuid ${auth_uuid} --accessToken ${auth_access_token} --userProperties ${user_properties} --userType ${user_type}"
         if new else "${auth_player_name} ${auth_session} --gameDir ${game_directory} --assetsDir ${game_assets}"}
    if new:
        ix = open(os.path.join(www, "s3.amazonaws.com/Minecraft.Download/indexes/1.8.json"), "rb").read()
        v["assetIndex"] = {"id": assets, "sha1": sha1(ix), "size": len(ix), "url": "https://s3.amazonaws.com/Minecraft.Download/indexes/1.8.json", "totalSize": 100}
        v["downloads"] = {"client": {"sha1": sha1(client), "size": len(client), "url": base + "%s/%s.jar" % (vid, vid)}}
    put("s3.amazonaws.com/Minecraft.Download/versions/%s/%s.json" % (vid, vid), json.dumps(v, indent=2))
    manifest["versions"].append({"id": vid, "type": kind, "time": v["time"], "releaseTime": v["releaseTime"], "url": base + "%s/%s.json" % (vid, vid)})
put("launchermeta.mojang.com/mc/game/version_manifest.json", json.dumps(manifest, indent=2))
put("main.raldalia.example/com/raldalia/auth/1.0/auth-1.0.jar", jar("com/raldalia/auth/Agent.class"))
put("status.launcher.example/IsOnline.txt", "1")

# The Forge site: an index with the version menu, a page per Minecraft version with installer
# links, and the installers (install_profile.json and the universal jar) on its maven.
maven = "http://files.minecraftforge.net/maven/net/minecraftforge/forge/"
pad = "<!--" + "-" * 140 + "-->"
def installer_link(full):
    return ('<tr><td>%s</td><td><a href="http://adfoc.us/serve/sitelinks/?id=1&url=%s%s/forge-%s-installer.jar">'
            '<i class="fa fa-save classifier-installer"></i></a></td></tr>%s' % (full, maven, full, full, pad))
forge = {"1.8": "11.14.3.1450", "1.7.10": "10.13.4.1448"}
put("libraries.minecraft.net/net/minecraft/launchwrapper/1.12/launchwrapper-1.12.jar", jar("net/minecraft/launchwrapper/Launch.class"))
for mc, build in forge.items():
    full = mc + "-" + build
    universal = jar("net/minecraftforge/fml/common/launcher/FMLTweaker.class")
    put("files.minecraftforge.net/maven/net/minecraftforge/forge/%s/forge-%s-universal.jar" % (full, full), universal)
    profile = {"install": {"profileName": "Forge", "target": "%s-Forge%s" % (mc, build), "path": "net.minecraftforge:forge:" + full,
                           "version": "Forge " + build, "filePath": "forge-%s-universal.jar" % full, "minecraft": mc},
               "versionInfo": {"id": "%s-Forge%s" % (mc, build), "time": "2015-06-01T00:00:00+00:00", "releaseTime": "2015-06-01T00:00:00+00:00",
                               "type": "release", "inheritsFrom": mc, "jar": mc, "mainClass": "net.minecraft.launchwrapper.Launch",
                               "minecraftArguments": "--username ${auth_player_name} --version ${version_name} --gameDir ${game_directory} --tweakClass net.minecraftforge.fml.common.launcher.FMLTweaker",
                               "libraries": [{"name": "net.minecraftforge:forge:" + full, "url": "http://files.minecraftforge.net/maven/"},
                                             {"name": "net.minecraft:launchwrapper:1.12"}]}}
    b = io.BytesIO()
    with zipfile.ZipFile(b, "w", zipfile.ZIP_DEFLATED) as z:
        z.writestr("install_profile.json", json.dumps(profile, indent=2))
        z.writestr("forge-%s-universal.jar" % full, universal)
    put("files.minecraftforge.net/maven/net/minecraftforge/forge/%s/forge-%s-installer.jar" % (full, full), b.getvalue())
    put("files.minecraftforge.net/maven/net/minecraftforge/forge/index_%s.html" % mc, "<html><body><table>" + installer_link(full) + "</table></body></html>")
put("files.minecraftforge.net/index.html", "<html><body><ul>" + pad +
    '<li class="li-version-list">\n    <span>1.8</span>\n    <ul>\n        <li class="li-version-list-current">1.8</li>\n    </ul>\n</li>' + pad +
    '<li class="li-version-list"><span>1.7</span><ul><li><a href="' + maven + 'index_1.7.10.html">1.7.10</a></li></ul></li>' + pad +
    "</ul><table>" + installer_link("1.8-" + forge["1.8"]) + "</table></body></html>")
# OptiFine: a download page of a jar that holds the real link.
put("optifine.net/adloadx", '<html><body><a href="downloadx?f=OptiFine_1.8.0_HD_U_H6.jar&x=5f2c">Download</a></body></html>')
put("optifine.net/downloadx", jar("optifine/OptiFineTweaker.class"))

def text(name, lines):
    with open(os.path.join(data, name), "w", encoding="utf-8") as f: f.write("\n".join(lines) + "\n")
text("users.txt", ["Steve secret Steve -", "Alex secret Alex,Kai -", "Nobody secret - -", "Streamer secret Streamer twitch-token-1", "Jo+Ann secret Jo -"])
# Offers: version|type (128 and up: alpha)|file type (0 web page, 1 zip, 2 exe)|url|text.
text("update.txt", ["9.0.1.0|0|1|http://main.raldalia.example:88/update/Update.zip|New launcher 9.0.1",
                    "9.0.1.1|0|2|http://main.raldalia.example:88/update/LanreTec.exe|New launcher 9.0.1.1 as an exe",
                    "9.0.0.5|128|0|http://main.raldalia.example:88/update/notes.htm|Alpha 9.0.0.5: see the notes",
                    "0.9.0.0|0|2|http://main.raldalia.example:88/update/LanreTec.exe|Older than any build"])
# A shared map, as a Baidu link hands it on: a zip to unpack into .minecraft.
put("main.raldalia.example/share/world.zip", jar("saves/World1/level.dat"))
put("main.raldalia.example/update/notes.htm", "<html><body>Notes of 9.0.0.5</body></html>")
text("info.txt", ["1|255,0,0|Welcome to LanreTec|http://main.raldalia.example:88/index.htm", "1|0,0,255|Feedback is on the update tab|http://main.raldalia.example:88/feedback.htm"])
text("diagnosis.txt", ["Could not find or load main class|The version's jar lacks its main class: download the version again.",
                       "OutOfMemoryError|The game ran out of memory: give it less or more memory in the settings.",
                       "UnsatisfiedLinkError|The natives are missing: launch once more so that they are unpacked again."])

# Stand-in for the part of LanreTec that initializes the console launcher (001_LanreTecCMD), which
# the first commit doesn't hold: copies the built LanreTecCMD.exe, pads it to 0x5200 bytes and
# appends what Module1.Main and SG read: a byte, the mode, for modes 1, 2 and 4 the user name and
# the password as that mode's service takes it (1 MineLogin: MD5, 2 legacy login: as typed,
# 4 skinme: the salted hash; mode 3 gets the name written into the arguments), then the launch kind (1 old with the game folder, 2 new), the Java
# command and the game arguments ("%UN" becomes the player name, its length in two bytes, low first).
# Mode 0 writes only the mode byte: the copy a user gets before it is initialized.
# Usage: init-console.py EXE OUT MODE USER PASSWORD KIND GAMEFOLDER JAVA ARGUMENTS, or init-console.py EXE OUT 0
import hashlib, sys
exe, out, mode, user, password, kind, folder, java, args = (sys.argv[1:10] + ["0"] * 7)[:9]
mode, kind = int(mode), int(kind)
sha1 = lambda s: hashlib.sha1(s.encode()).hexdigest()
md5 = lambda s: hashlib.md5(s.encode()).hexdigest()
field = lambda s: bytes([len(s.encode())]) + s.encode()
body = open(exe, "rb").read()
assert len(body) <= 0x5200, "the built exe is larger than 0x5200 bytes"
body = body.ljust(0x5200, b"\0") + bytes([1, mode])
if mode == 0:
    open(out, "wb").write(body)
    sys.exit()
if mode != 3:
    secret = {1: md5(password), 2: password, 4: sha1(md5(sha1(password) + password) + sha1(user.lower()))}[mode]
    body += field(user) + field(secret)
else:
    args = args.replace("%UN", user)  # mode 3 reads no user name: the initializer writes it in
body += bytes([kind]) + (field(folder) if kind == 1 else b"") + field(java)
a = args.encode()
body += bytes([len(a) % 256, len(a) // 256]) + a
open(out, "wb").write(body)

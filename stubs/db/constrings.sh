#!/bin/bash
# Writes constrings.dat (the connection profiles that parts 001 and 006 read) into a program
# folder, laid out as part 001 saves it (modMain: NAME in clear, the other keys coded with the
# program's own modEncryption.EncryptString, called here from the built VelraTo.exe), with one
# profile STANDIN pointing at the stand-in database on this machine.
#   stubs/db/constrings.sh <folder holding VelraTo.exe> [database]     (default axdocs)
set -euo pipefail
dir=$(cd "$1" && pwd)
db=${2:-axdocs}
cs="Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=$db;User ID=axar;Password=axar-stand-in"
cat > /tmp/constrings.$$.cs <<CS
var m = System.Reflection.Assembly.LoadFrom("$dir/VelraTo.exe").GetType("VelraTo.modEncryption");
System.Func<string, string> enc = s => (string) m.GetMethod("EncryptString").Invoke(null, new object[] { s, "ENCRYPTION_KEY_PLACEHOLDER" });
using (var w = new System.IO.StreamWriter("$dir/constrings.dat", false, System.Text.Encoding.UTF8)) {
  w.WriteLine("NAME=STANDIN");
  w.WriteLine("CONSTRING=" + enc("$cs"));
  w.WriteLine("DBASE=" + enc("$db"));
  w.WriteLine("PASSWORD=" + enc("axar-stand-in"));
  w.WriteLine("USERNAME=" + enc("axar"));
  w.WriteLine("SERVER=" + enc("127.0.0.1"));
  w.WriteLine("TYPE=" + enc("Microsoft SQL Server"));
  w.WriteLine("SCHEME=" + enc(""));
}
CS
csharp /tmp/constrings.$$.cs
rm -f /tmp/constrings.$$.cs
echo "wrote $dir/constrings.dat (profile STANDIN, database $db)"

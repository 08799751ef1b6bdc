#!/bin/bash
# Starts MisaLin on this machine's stand-ins: builds the program, prepares .run/ (the stand-in
# database file, the config that points the program at it, the stand-in Optima folder in the
# registry and a first operator), then runs it under Mono (on Xvfb when there is no DISPLAY).
set -e
cd "$(dirname "$0")"
ROOT=$(pwd)
RUN=$ROOT/.run
mkdir -p "$RUN"
dotnet build src/MisaLin.vbproj -c Release -o "$RUN/bin" -nologo -v q
dotnet build stubs/SqlServerStandIn/SqlServerStandIn.vbproj -c Release -o "$RUN/bin" -nologo -v q
# The stand-in Optima folder (its API DLL and a GenRap folder), named in the registry as Optima's
# install folder (Mono keeps HKCU under ~/.mono/registry); OptimaLoader_Class loads the DLL from there.
dotnet build stubs/Optima/OptimaStandIn.vbproj -c Release -o "$RUN/optima" -nologo -v q
rm -f "$RUN/bin/OptimaStandIn".*   # built there as a dependency; it must load from the Optima folder
mkdir -p "$RUN/optima/GenRap"
[ -f "$RUN/optima/GenRap/GenRapClient.exe" ] || echo "GenRap stand-in" > "$RUN/optima/GenRap/GenRapClient.exe"
REG=~/.mono/registry/CurrentUser/software/jk_bibliotekax_4
mkdir -p "$REG"
echo "<values><value name=\"Sciezka_Optima\" type=\"string\">$RUN/optima</value></values>" > "$REG/values.xml"
cat > "$RUN/bin/MisaLin.exe.config" <<CFG
<?xml version="1.0" encoding="utf-8"?>
<configuration>
  <connectionStrings>
    <add name="JK_Baza" providerName="SqlServerStandIn" connectionString="Data Source=$RUN/misalin.db;Initial Catalog=MisaLin" />
  </connectionStrings>
  <system.data>
    <DbProviderFactories>
      <add name="SQL Server stand-in" invariant="SqlServerStandIn" description="SQL Server stand-in over SQLite" type="SqlServerStandIn.StandInFactory, SqlServerStandIn" />
    </DbProviderFactories>
  </system.data>
</configuration>
CFG
# The first operator of a fresh database: ADMIN / admin, administrator (parameter 1 = Tak).
python3 - "$RUN/misalin.db" <<'PY'
import sqlite3, sys
db = sqlite3.connect(sys.argv[1])
db.execute("CREATE TABLE IF NOT EXISTS JK_Operatorzy (Ope_ID INTEGER PRIMARY KEY AUTOINCREMENT, Ope_Kod nvarchar(50) NOT NULL DEFAULT '', Ope_Haslo nvarchar(250) NOT NULL DEFAULT '', "
           + ", ".join("Ope_ParamT_%d nvarchar(250) NOT NULL DEFAULT ''" % i for i in range(1, 6)) + ")")
if db.execute("SELECT COUNT(*) FROM JK_Operatorzy").fetchone()[0] == 0:
    db.execute("INSERT INTO JK_Operatorzy (Ope_Kod, Ope_Haslo, Ope_ParamT_1) VALUES ('ADMIN', 'admin', 'Tak')")
    print("Pierwszy operator: ADMIN, hasło: admin")
db.commit()
PY
export LANG=pl_PL.UTF-8 MONO_IOMAP=all
cd "$RUN/bin"
if [ -n "$DISPLAY" ]; then exec mono MisaLin.exe; else exec xvfb-run -a -s "-screen 0 1920x1080x24" mono MisaLin.exe; fi

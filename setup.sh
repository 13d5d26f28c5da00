#!/bin/bash
# Lays out the install folder the programs run from (install/, out of the build's output)
# and creates the data folders the code writes into.
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
mkdir -p install
for project in MyMoviesCommon 001_BelneBex/src 002_BelneBex/src 003_DenonAVR4310/src 004_BelneBex/src 005_BelneBex/src 006_MyMoviesTray/src 007_imdb/src 008_BelneBex/src stubs/SqlServer stubs/MediaCenter/Host stubs/MediaCenter/RegisterMCEApp stubs/CollectionManagement; do
    cp -r "$project"/bin/Debug/net48/. install/
done
# The Media Center registration files of the add-ins
cp 005_BelneBex/src/MyMoviesBackgroundService.xml 008_BelneBex/src/MyMovies.xml 008_BelneBex/src/MyMoviesCopyDiscHD.xml install/
# The Media Center registration tool and shell stand-ins where 004 and 006 start them, "<System folder>\..\eHome":
# the System folder is "" under Mono, so that is /eHome.
mkdir -p /eHome
cp install/RegisterMCEApp.exe stubs/MediaCenter/Shell/bin/Debug/net48/ehshell.exe /eHome/
data=/usr/share
for product in "My Movies" BelneBex; do
    mkdir -p "$data/$product/FileStorage/User Customization/Input Switchers"
    cp 003_DenonAVR4310/src/bin/Debug/net48/DenonAVR4310.dll "$data/$product/FileStorage/User Customization/Input Switchers/"
done
mkdir -p "$data/My Movies/Logs"

# Registry keys (Mono keeps HKEY_LOCAL_MACHINE as folders of values.xml files).
registry=/etc/mono/registry/LocalMachine
regkey() { # KEY then NAME TYPE VALUE triples
    local key="$registry/${1,,}"; shift
    mkdir -p "$key"
    { echo "<values>"
      while [ $# -gt 0 ]; do echo "<value name=\"$1\" type=\"$2\">$3</value>"; shift 3; done
      echo "</values>"; } > "$key/values.xml"
}
# A sample changer for each changer handler, each with its own name, with the stand-ins' addresses
# (the changers of an earlier setup are taken out).
rm -rf "$registry/software/belnebex/dvd changers" "$registry/software/my movies/dvd changers"
for changer in "BelneBex:Sony BDP-CX7000ES:Living Room" "My Movies:Sony DVP-CX777ES:Bedroom"; do
    IFS=: read -r product type name <<< "$changer"
    regkey "software/$product/DVD Changers/$name" Type string "$type" COM int 1 IP string 127.0.0.1 \
        Switcher string "Denon AVR-4310 TCP/IP" SwitcherIP string 127.0.0.1 SwitcherCOM int 23 ChangerInput string DVD PCInput string HDP
done
# What the add-ins read of Windows and Media Center when they start (Windows 7, Media Center on a PC screen).
regkey "software/microsoft/windows nt/currentversion" CurrentBuild string 7601 CurrentBuildNumber string 7601
regkey "software/microsoft/windows/currentversion/media center/settings/displayservice" TvMode string Off

# The web service stand-in (stubs/WebService), which the programs' config files point at.
pkill -f WebServiceStandIn.exe || true
setsid nohup mono stubs/WebService/bin/Debug/net48/WebServiceStandIn.exe > /tmp/WebServiceStandIn.log 2>&1 < /dev/null &
for try in $(seq 50); do (echo > /dev/tcp/127.0.0.1/8481) 2> /dev/null && break; sleep 0.1; done

# The database: PostgreSQL behind the SQL Server stand-in (stubs/SqlServer), made anew with the
# program's schema and the stand-in's T-SQL functions. The stand-in's provider is registered in
# Mono's machine.config, and the settings name it and the connection.
pg_ctlcluster "$(ls /etc/postgresql | head -1)" main start > /dev/null 2>&1 || true
su postgres -c "psql -q" <<'SQL'
DROP DATABASE IF EXISTS mymovies;
DO $$ BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'mymovies') THEN CREATE ROLE mymovies LOGIN PASSWORD 'mymovies'; END IF; END $$;
CREATE DATABASE mymovies OWNER mymovies;
SQL
PGPASSWORD=mymovies psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U mymovies -d mymovies -f MyMoviesCommon/Schema.sql -f stubs/SqlServer/tsql.sql
config=/etc/mono/4.5/machine.config
grep -q 'invariant="SqlServerStandIn"' $config || sed -i 's|<DbProviderFactories>|&\n\t    <add name="SQL Server stand-in" invariant="SqlServerStandIn" description="SQL Server stand-in on PostgreSQL" type="SqlServerStandIn.SqlServerFactory, SqlServerStandIn" />|' $config
csharp -r:install/MyMoviesCommon.dll -e 'MyMoviesCommon.Common.SetMachineConfiguration("DatabaseProvider", "SqlServerStandIn"); MyMoviesCommon.Common.SetMachineConfiguration("ConnectionString", "Data Source=127.0.0.1;Initial Catalog=mymovies;User ID=mymovies;Password=mymovies");  MyMoviesCommon.Common.SetMachineConfiguration("InstallationType", "Standalone");'
# Common's own web service client (MyMoviesCommon/CommonWebService.vb) calls the stand-in.
csharp -r:install/MyMoviesCommon.dll -e 'MyMoviesCommon.Common.SetMachineConfiguration("Url", "http://127.0.0.1:8481/WebServiceV3.asmx", "WebService");'

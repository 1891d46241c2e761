#!/bin/bash
# bash run.sh test:  installs what is missing, starts Firebird, builds, runs all tests under Xvfb.
# bash run.sh start: Firebird up, the database and DBPath made where missing, then the window.
set -e
cd "$(dirname "$0")"
# SYSDBA's password is the program's DBPassword setting in src/App.config.
export ISC_USER=SYSDBA ISC_PASSWORD=$(grep -A1 '"DBPassword"' src/App.config | sed -n 's:.*<value>\(.*\)</value>.*:\1:p')
DATA=/var/lib/firebird/3.0/data

if ! dpkg -s mono-devel xvfb firebird3.0-server >/dev/null 2>&1; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel xvfb firebird3.0-server
fi
if ! (echo >/dev/tcp/127.0.0.1/3050) 2>/dev/null; then
    # SYSDBA gets the program's password while the stopped server leaves the security database free.
    echo "create or alter user SYSDBA password '$ISC_PASSWORD';" |
        su -s /bin/sh firebird -c "isql-fb -q -user SYSDBA /var/lib/firebird/3.0/system/security3.fdb"
    sed -i "s/^ISC_PASSWORD=.*/ISC_PASSWORD=\"$ISC_PASSWORD\"/" /etc/firebird/3.0/SYSDBA.password
    su -s /bin/sh firebird -c /usr/sbin/firebird >/dev/null 2>&1 &
    for i in {1..30}; do (echo >/dev/tcp/127.0.0.1/3050) 2>/dev/null && break || sleep 1; done
fi
createdb() {
    echo "create database '127.0.0.1:$1' default character set UTF8;" | isql-fb -q
    isql-fb -q -i db/schema.sql "127.0.0.1:$1"
}

if [ "$1" = test ]; then
    dotnet build tests/Tests.vbproj -c Release
    export PATIENTMERGE_TEST_DB=$DATA/patientmerge-test.fdb MONO_REGISTRY_PATH=$(mktemp -d)
    rm -f $PATIENTMERGE_TEST_DB
    createdb $PATIENTMERGE_TEST_DB
    cd tests/bin/Release/net48
    xvfb-run -a mono ~/.nuget/packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe Tests.dll
else
    dotnet build src/PatientMerge.vbproj -c Release
    [ -f $DATA/patientmerge.fdb ] || createdb $DATA/patientmerge.fdb
    KEY=${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/obrovik
    if ! grep -qs '"DBPath"' $KEY/values.xml; then
        mkdir -p $KEY
        printf '<values>\n<value name="DBPath"\ntype="string">%s</value>\n</values>\n' $DATA/patientmerge.fdb >$KEY/values.xml
    fi
    mono src/bin/Release/net48/PatientMerge.exe
fi

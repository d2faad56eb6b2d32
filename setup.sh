#!/usr/bin/env bash
# Installs what the build, the tests and the start need from Debian, starts the Firebird server
# with SYSDBA's password set to masterkey, and creates the company database EMPRESA.FDB in
# Firebird's data folder. Run as root; running it again changes nothing.
set -euo pipefail
cd "$(dirname "$0")"

DATOS=/var/lib/firebird/3.0/data
PASSWORD=masterkey

PAQUETES="mono-complete libgdiplus xvfb xauth gcc firebird3.0-server firebird3.0-utils"
if ! dpkg -s $PAQUETES >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $PAQUETES >/dev/null
fi

# SYSDBA's password is set in the security database itself, with the server stopped.
/etc/init.d/firebird3.0 stop >/dev/null
echo "CREATE OR ALTER USER SYSDBA PASSWORD '$PASSWORD' USING PLUGIN Srp; COMMIT;" \
    | runuser -u firebird -- isql-fb -q -user SYSDBA /var/lib/firebird/3.0/system/security3.fdb
/etc/init.d/firebird3.0 start
for _ in $(seq 1 30); do
    (exec 3<>/dev/tcp/127.0.0.1/3050) 2>/dev/null && break
    sleep 1
done

# The database is made again only when the schema that made it has changed since.
ESQUEMA=$(cat stubs/erp.sql src/AdministracionWebservice.sql)
if [ ! -e "$DATOS/EMPRESA.FDB" ] || [ "$ESQUEMA" != "$(cat "$DATOS/EMPRESA.sql" 2>/dev/null)" ]; then
    rm -f "$DATOS/EMPRESA.FDB"
    { echo "CREATE DATABASE 'localhost:$DATOS/EMPRESA.FDB' USER 'SYSDBA' PASSWORD '$PASSWORD' DEFAULT CHARACTER SET UTF8;"
      echo "$ESQUEMA"
    } | isql-fb -q -bail -charset UTF8
    echo "$ESQUEMA" > "$DATOS/EMPRESA.sql"
fi
echo "Firebird listo: localhost, carpeta $DATOS, empresa EMPRESA, usuario SYSDBA, contraseña $PASSWORD"

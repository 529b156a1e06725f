#!/bin/bash
# Arranque de MariaDB, el sustituto de SQL Server del proyecto (stand-in: no es SQL Server).
# Uso: bash stubs/sqlserver/mariadb.sh start|stop
#   start: inicializa el directorio de datos la primera vez (.run/mariadb en la raíz del repositorio), arranca
#          mariadbd en 127.0.0.1:3307 (sql_mode MSSQL, nombres de tabla en minúsculas, utf8mb4_general_ci) si no
#          está arrancado, crea el usuario samm/samm, vuelve a crear la base samm y la base réplica samm_replica
#          (DBReplica de web.config; sus tablas las crea capadatos/db) y carga functions.sql y luego
#          capadatos/db/*.sql en orden de nombre.
#   stop:  detiene el servidor.
# No instala nada (los paquetes los pone apt).
set -euo pipefail
PATH="$PATH:/usr/sbin:/sbin"

l_dir_script=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
l_dir_raiz=$(cd "$l_dir_script/../.." && pwd)
l_dir_run="$l_dir_raiz/.run"
l_dir_datos="$l_dir_run/mariadb"
l_socket="$l_dir_run/mariadb.sock"
l_pid="$l_dir_run/mariadb.pid"
l_log="$l_dir_run/mariadb.log"
l_puerto="${SAMM_DB_PORT:-3307}"
l_usuario_so=$(id -un)

f_cliente() {
    mariadb --no-defaults --socket="$l_socket" -uroot --default-character-set=utf8mb4 "$@"
}

f_vivo() {
    mariadb-admin --no-defaults --socket="$l_socket" -uroot --connect-timeout=2 ping >/dev/null 2>&1
}

f_fallo() {
    echo "mariadb.sh: $1" >&2
    [ -f "$l_log" ] && tail -n 20 "$l_log" >&2
    exit 1
}

s_iniciar() {
    mkdir -p "$l_dir_run"
    if [ ! -d "$l_dir_datos/mysql" ]; then
        rm -rf "$l_dir_datos"
        mariadb-install-db --no-defaults --datadir="$l_dir_datos" --user="$l_usuario_so" \
            --lower-case-table-names=1 --skip-test-db --auth-root-authentication-method=socket \
            >"$l_dir_run/mariadb-install.log" 2>&1 || { cat "$l_dir_run/mariadb-install.log" >&2; exit 1; }
    fi
    if ! f_vivo; then
        rm -f "$l_socket"
        # setsid: el servidor no muere con el grupo de procesos de quien lo arrancó.
        setsid nohup mariadbd --no-defaults --datadir="$l_dir_datos" --socket="$l_socket" --pid-file="$l_pid" \
            --log-error="$l_log" --port=$l_puerto --bind-address=127.0.0.1 --user="$l_usuario_so" \
            --skip-name-resolve --lower-case-table-names=1 --sql-mode=MSSQL \
            --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci \
            --max-allowed-packet=64M --innodb-flush-log-at-trx-commit=2 --log-bin-trust-function-creators=1 \
            >/dev/null 2>&1 </dev/null &
        for _ in $(seq 1 300); do
            f_vivo && break
            sleep 0.1
        done
        f_vivo || f_fallo "el servidor no respondió (ver $l_log)"
    fi
    f_cliente <<'SQL' || f_fallo "no se pudieron crear las bases samm y samm_replica"
CREATE USER IF NOT EXISTS 'samm'@'%' IDENTIFIED BY 'samm';
CREATE USER IF NOT EXISTS 'samm'@'localhost' IDENTIFIED BY 'samm';
GRANT ALL PRIVILEGES ON samm.* TO 'samm'@'%';
GRANT ALL PRIVILEGES ON samm.* TO 'samm'@'localhost';
GRANT ALL PRIVILEGES ON samm_replica.* TO 'samm'@'%';
GRANT ALL PRIVILEGES ON samm_replica.* TO 'samm'@'localhost';
DROP DATABASE IF EXISTS samm;
CREATE DATABASE samm CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
DROP DATABASE IF EXISTS samm_replica;
CREATE DATABASE samm_replica CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
SQL
    local l_archivo
    for l_archivo in "$l_dir_script/functions.sql" "$l_dir_raiz"/capadatos/db/*.sql; do
        [ -f "$l_archivo" ] || continue
        f_cliente samm <"$l_archivo" || f_fallo "error al cargar $l_archivo"
    done
}

s_detener() {
    local l_num=""
    [ -f "$l_pid" ] && l_num=$(cat "$l_pid" 2>/dev/null || true)
    if f_vivo; then
        mariadb-admin --no-defaults --socket="$l_socket" -uroot shutdown >/dev/null 2>&1 || true
    fi
    if [ -n "$l_num" ]; then
        for _ in $(seq 1 300); do
            kill -0 "$l_num" 2>/dev/null || break
            sleep 0.1
        done
    fi
}

# Una sola ejecución a la vez (varios procesos pueden llamar al script al mismo tiempo); flock -o no deja
# el descriptor del cerrojo al servidor que queda en marcha.
if [ -z "${SAMM_MARIADB_CERROJO:-}" ]; then
    mkdir -p "$l_dir_run"
    SAMM_MARIADB_CERROJO=1 exec flock -o "$l_dir_run/mariadb.lock" bash "${BASH_SOURCE[0]}" "$@"
fi

case "${1:-}" in
    start) s_iniciar ;;
    stop) s_detener ;;
    *) echo "uso: $0 start|stop" >&2; exit 2 ;;
esac

#!/bin/bash
# Arranque del sitio en esta máquina (Linux, Mono):
#   bash start.sh                 instala lo que falte (apt), compila samm.slnx, arranca MariaDB (esquema + datos
#                                 semilla), fastcgi-mono-server4 detrás de nginx en http://127.0.0.1:8080 y
#                                 muestra la dirección de ingreso.
#   bash start.sh --site DIR      igual, pero sirve la carpeta DIR (una copia del sitio) en lugar de website.
#   bash start.sh --test          copia website en .run/site, le agrega la página de pruebas
#                                 tests/site/ticket.aspx (solo pruebas: el producto no la tiene) y sirve esa copia.
#   bash start.sh stop            detiene lo que este script arrancó (nginx, fastcgi, MariaDB).
# Variables: SAMM_SITE=DIR (como --site), SAMM_NO_BUILD=1 (no compila), SAMM_PORT (8080), SAMM_FCGI_PORT (9000),
#            SAMM_DB_PORT (3307, lo lee stubs/sqlserver/mariadb.sh). Las direcciones de web.config que llevan el puerto
#            del sitio (licencias, API, reportes, soporte) siguen a SAMM_PORT por puertos.config, que escribe este script.
set -u
RAIZ="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
RUN="$RAIZ/.run"
PUERTO="${SAMM_PORT:-8080}"
PUERTO_FCGI="${SAMM_FCGI_PORT:-9000}"
SITIO="${SAMM_SITE:-$RAIZ/website}"
ACCION=start
PRUEBA=0

while [ $# -gt 0 ]; do
  case "$1" in
    stop) ACCION=stop ;;
    start) ACCION=start ;;
    --site) SITIO="$2"; shift ;;
    --site=*) SITIO="${1#--site=}" ;;
    --test) PRUEBA=1; SITIO="$RUN/site" ;;
    *) echo "uso: start.sh [start|stop] [--site DIR] [--test]" >&2; exit 2 ;;
  esac
  shift
done

# la copia de pruebas siempre es .run/site
[ "$PRUEBA" = 1 ] && SITIO="$RUN/site"
mkdir -p "$RUN/nginx/logs" "$RUN/nginx/tmp"

s_detenerPid() {
  # Detiene solo el proceso cuyo id guardó este script.
  local archivo="$1"
  if [ -f "$archivo" ]; then
    local pid; pid="$(cat "$archivo")"
    if [ -n "$pid" ] && kill -0 "$pid" 2>/dev/null; then
      kill "$pid" 2>/dev/null
      for _ in $(seq 20); do kill -0 "$pid" 2>/dev/null || break; sleep 0.5; done
      kill -0 "$pid" 2>/dev/null && kill -9 "$pid" 2>/dev/null
    fi
    rm -f "$archivo"
  fi
}

s_detener() {
  s_detenerPid "$RUN/nginx/nginx.pid"
  s_detenerPid "$RUN/fastcgi.pid"
  if [ -f "$RAIZ/stubs/sqlserver/mariadb.sh" ]; then bash "$RAIZ/stubs/sqlserver/mariadb.sh" stop; fi
}

if [ "$ACCION" = stop ]; then
  s_detener
  echo "detenido"
  exit 0
fi

# (a) paquetes del sistema, solo si faltan
FALTAN=""
command -v mono >/dev/null 2>&1 && [ -d /usr/lib/mono/4.5 ] || FALTAN="$FALTAN mono-complete"
command -v fastcgi-mono-server4 >/dev/null 2>&1 || FALTAN="$FALTAN mono-fastcgi-server4"
command -v nginx >/dev/null 2>&1 || [ -x /usr/sbin/nginx ] || FALTAN="$FALTAN nginx-light"
command -v mariadbd >/dev/null 2>&1 || [ -x /usr/sbin/mariadbd ] || FALTAN="$FALTAN mariadb-server"
[ -f /usr/share/javascript/jquery/jquery.min.js ] || FALTAN="$FALTAN libjs-jquery"
if [ -n "$FALTAN" ]; then
  echo "instalando:$FALTAN"
  SUDO=""; [ "$(id -u)" != 0 ] && SUDO=sudo
  $SUDO apt-get update || exit 1
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y $FALTAN || exit 1
fi
NGINX="$(command -v nginx || echo /usr/sbin/nginx)"

# (b) compilación (el sitio queda en website/bin)
if [ "${SAMM_NO_BUILD:-0}" != 1 ]; then
  echo "compilando samm.slnx..."
  (cd "$RAIZ" && dotnet build samm.slnx -nologo -v q) || { echo "la compilación falló" >&2; exit 1; }
fi

# se detiene lo que quedara de un arranque anterior
s_detenerPid "$RUN/nginx/nginx.pid"
s_detenerPid "$RUN/fastcgi.pid"

# copia del sitio para las pruebas: producto + página de pruebas
if [ "$PRUEBA" = 1 ]; then
  rm -rf "$SITIO"
  mkdir -p "$(dirname "$SITIO")"
  cp -a "$RAIZ/website" "$SITIO"
  rm -rf "$SITIO/obj" "$SITIO/plantillas/logs"
  find "$SITIO" \( -iname '*.vb' -o -name '*.vbproj' \) -type f -delete
  mkdir -p "$SITIO/forms/publica"
  cp "$RAIZ/tests/site/ticket.aspx" "$SITIO/forms/publica/ticket.aspx"
fi
SITIO="$(cd "$SITIO" && pwd)" || exit 1
# carpetas de datos que el código escribe
mkdir -p "$SITIO/plantillas/logs" "$SITIO/plantillas/temp" "$SITIO/plantillas/descargas" "$SITIO/plantillas/otros" \
  "$SITIO/plantillas/cargos" "$SITIO/plantillas/home" "$SITIO/plantillas/festivos" "$SITIO/archivos/temp"

# direcciones de esta máquina que nombra web.config, en el puerto del sitio: web.config las toma de puertos.config
# (appSettings file=); la copia de pruebas da además a tests/app.config la del servicio de licencias (.run/pruebas.config)
s_escribirDirecciones() {
  local destino="$1"; shift
  { echo '<?xml version="1.0" encoding="utf-8"?>'
    echo "<!-- generado por start.sh: direcciones en el puerto $PUERTO -->"
    echo '<appSettings>'
    local par
    for par in "$@"; do echo "  <add key=\"${par%%=*}\" value=\"http://127.0.0.1:$PUERTO/${par#*=}/\" />"; done
    echo '</appSettings>'
  } > "$destino"
}
s_escribirDirecciones "$SITIO/puertos.config" urlLicencia=licencia urlApiQUAVAVAN=api urlSAMMReportes=reportes \
  sitioSammReportes=reportes urlSoporte=soporte
[ "$PRUEBA" = 1 ] && s_escribirDirecciones "$RUN/pruebas.config" urlLicencia=licencia

# (c) base de datos: esquema + datos semilla
bash "$RAIZ/stubs/sqlserver/mariadb.sh" start || { echo "MariaDB no arrancó" >&2; exit 1; }

# (d) fastcgi-mono-server4 (con vbnc en el PATH para el marcado Language="vb") detrás de nginx
# el servicio de licencias de prueba (stubs/licencia, siempre rechaza) es una segunda aplicación en /licencia/
APLICACIONES="/:$SITIO,/licencia:$RAIZ/stubs/licencia"
(
  export MONO_IOMAP=all
  export PATH="$RAIZ/stubs/vbnc:$PATH"
  cd "$SITIO"
  exec fastcgi-mono-server4 --applications="$APLICACIONES" --socket=tcp:127.0.0.1:$PUERTO_FCGI \
    --loglevels=Standard --printlog >"$RUN/fastcgi.log" 2>&1
) &
echo $! > "$RUN/fastcgi.pid"

cat > "$RUN/nginx/nginx.conf" <<EOF
# generado por start.sh
worker_processes 1;
daemon on;
pid $RUN/nginx/nginx.pid;
error_log $RUN/nginx/logs/error.log;
events { worker_connections 256; }
http {
  include /etc/nginx/mime.types;
  default_type application/octet-stream;
  access_log $RUN/nginx/logs/access.log;
  client_body_temp_path $RUN/nginx/tmp/body;
  fastcgi_temp_path $RUN/nginx/tmp/fastcgi;
  proxy_temp_path $RUN/nginx/tmp/proxy;
  uwsgi_temp_path $RUN/nginx/tmp/uwsgi;
  scgi_temp_path $RUN/nginx/tmp/scgi;
  fastcgi_read_timeout 300;
  server {
    listen 127.0.0.1:$PUERTO;
    root $SITIO;
    index default.aspx;
    client_max_body_size 50m;
    # Mono no nombra el juego de caracteres (web.config responde en utf-8): nginx lo agrega a text/html
    charset utf-8;
    # fastcgi-mono serviría bin/*.dll y App_Data si nginx no los negara
    location ~* ^/(bin|obj|App_Data|App_Code)(/|\$) { return 404; }
    location ~* \.(vb|vbproj|config|asax|master|ascx|skin|resx)\$ { return 403; }
    # servicios externos que nombra web.config (API, reportes, soporte): no están en esta máquina
    location ^~ /api/ { return 404; }
    location ^~ /reportes/ { return 404; }
    location ^~ /soporte/ { return 404; }
    # jQuery que las páginas cargan de js/bootstrap/jquery.js y la paleta de colores de js/paletaColor/jquery.js: el de
    # Debian (libjs-jquery)
    location = /js/bootstrap/jquery.js { alias /usr/share/javascript/jquery/jquery.min.js; }
    location = /js/paletaColor/jquery.js { alias /usr/share/javascript/jquery/jquery.min.js; }
    location / {
      fastcgi_pass 127.0.0.1:$PUERTO_FCGI;
      include /etc/nginx/fastcgi_params;
      fastcgi_index default.aspx;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
EOF
"$NGINX" -p "$RUN/nginx" -c "$RUN/nginx/nginx.conf" || { echo "nginx no arrancó" >&2; exit 1; }

# (e) calentamiento: una petición secuencial a una página con ViewState antes de cualquier tráfico paralelo
URL="http://127.0.0.1:$PUERTO/forms/publica/login.aspx"
echo "esperando al sitio..."
LISTO=0
for _ in $(seq 180); do
  CODIGO="$(curl -s -o /dev/null -m 300 -w '%{http_code}' "$URL")"
  [ "$CODIGO" = 200 ] && { LISTO=1; break; }
  [ "$CODIGO" = 500 ] && break                      # la página falla (no es que mono aún no escuche: eso da 502)
  kill -0 "$(cat "$RUN/fastcgi.pid")" 2>/dev/null || break
  sleep 1
done
if [ "$LISTO" != 1 ]; then
  echo "el sitio no respondió bien (HTTP ${CODIGO:-?}); ver $RUN/fastcgi.log y $URL" >&2
  exit 1
fi

# (f)
echo "sitio: $SITIO"
echo "ingreso: $URL   (usuario admin, clave admin, empresa 01)"

# Shared by build-and-test.sh and start.sh: installs, builds and starts what the two web apps need,
# and stops on exit what it started. Ports are settings: set them in the environment to change them.
set -euo pipefail
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
VB_WEBROOT=$ROOT/001_MvcScheduleTestAppVB/src
CS_WEBROOT=$ROOT/002_MvcScheduleTestAppCSControllers/src
export VB_PORT=${VB_PORT:-8081} CS_PORT=${CS_PORT:-8082}
VB_FASTCGI_PORT=${VB_FASTCGI_PORT:-9081}
CS_FASTCGI_PORT=${CS_FASTCGI_PORT:-9082}
RUN_DIR=$(mktemp -d)
STARTED_PIDS=()
DATABASE_STARTED=

install_packages() {
    local packages=(mono-devel libmono-system-web-mvc3.0-cil libmono-system-web-razor2.0-cil
        libmono-system-web-webpages2.0-cil libmono-microsoft-web-infrastructure1.0-cil
        mono-fastcgi-server4 nginx-light mariadb-server curl)
    if ! dpkg -s "${packages[@]}" >/dev/null 2>&1; then
        apt-get update
        DEBIAN_FRONTEND=noninteractive apt-get install -y "${packages[@]}"
    fi
}

# The C# app's build builds the Visual Basic app and the library in stubs/ with it.
build() {
    dotnet build "$CS_WEBROOT"
}

wait_until() {
    local tries=120
    until "$@" >/dev/null 2>&1; do
        tries=$((tries - 1))
        [ "$tries" -gt 0 ] || { echo "gave up waiting for: $*" >&2; return 1; }
        sleep 1
    done
}

# MySql.Data 6.9.5 reads MariaDB's collations only with this old-mode.
start_database() {
    if ! mysqladmin ping >/dev/null 2>&1; then
        mkdir -p /run/mysqld
        chown mysql:mysql /run/mysqld
        mysqld_safe --old-mode=UTF8_IS_UTF8MB3,NO_NULL_COLLATION_IDS >"$RUN_DIR/mysqld.log" 2>&1 &
        DATABASE_STARTED=1
        wait_until mysqladmin ping
    fi
    mysql -uroot <"$VB_WEBROOT/App_Data/ScheduleTestData.sql"
}

# start_app NAME WEBROOT PORT FASTCGI_PORT: the app under fastcgi-mono-server4, behind nginx.
start_app() {
    local name=$1 webroot=$2 port=$3 fastcgi_port=$4
    fastcgi-mono-server4 /applications=/:"$webroot" /socket=tcp:127.0.0.1:"$fastcgi_port" \
        >"$RUN_DIR/$name-fastcgi.log" 2>&1 &
    STARTED_PIDS+=($!)
    mkdir -p "$RUN_DIR/$name"
    cat >"$RUN_DIR/$name/nginx.conf" <<CONF
daemon off;
pid $RUN_DIR/$name/nginx.pid;
error_log $RUN_DIR/$name/error.log;
events {}
http {
    server {
        listen 127.0.0.1:$port;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME $webroot\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$fastcgi_port;
        }
    }
}
CONF
    nginx -c "$RUN_DIR/$name/nginx.conf" -p "$RUN_DIR/$name" &
    STARTED_PIDS+=($!)
    wait_until curl -sf "http://127.0.0.1:$port/"
}

stop_started() {
    local pid
    for pid in "${STARTED_PIDS[@]}"; do
        kill "$pid" 2>/dev/null || true
    done
    if [ -n "$DATABASE_STARTED" ]; then
        mysqladmin shutdown || true
    fi
    wait 2>/dev/null || true
}
trap stop_started EXIT

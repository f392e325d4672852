#!/bin/bash
# ./site.sh start  installs what is missing, starts MariaDB, builds the site and serves it on 127.0.0.1:$PORT (8080)
# ./site.sh stop   stops what start started
# ./site.sh test   start, all the tests, stop
set -e
cd "$(dirname "$0")"
ROOT=$PWD RUN=/tmp/pos-site
export PORT=${PORT:-8080}

start() {
    dpkg -s mono-fastcgi-server4 nginx-light mariadb-server >/dev/null 2>&1 || { apt-get update &&
        DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends mono-fastcgi-server4 nginx-light mariadb-server; }
    # MySql.Data can't open a connection to MariaDB 10.10+ without this old-mode.
    printf '[mariadb]\nold-mode=UTF8_IS_UTF8MB3,NO_NULL_COLLATION_IDS\n' > /etc/mysql/mariadb.conf.d/90-old-mode.cnf
    service mariadb restart
    if ! mariadb -uroot -e 'USE pos' 2>/dev/null; then
        mariadb -uroot -e "CREATE DATABASE pos CHARACTER SET utf8mb4; CREATE USER IF NOT EXISTS pos@localhost IDENTIFIED BY 'pos'; GRANT ALL ON pos.* TO pos@localhost"
        mariadb -uroot pos < src/schema.sql
    fi
    dotnet build src/App.vbproj -nologo -v q
    mkdir -p $RUN
    cat > $RUN/nginx.conf <<EOF
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:$PORT;
        root $ROOT/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
EOF
    # stubs/ puts the vbnc stand-in on the host's PATH: ASP.NET compiles the .aspx pages with it.
    PATH=$ROOT/stubs:$PATH nohup fastcgi-mono-server4 --applications=/:$ROOT/src --socket=tcp:127.0.0.1:9000 > $RUN/mono.log 2>&1 &
    echo $! > $RUN/mono.pid
    nginx -c $RUN/nginx.conf
    for i in $(seq 90); do
        curl -sfo /dev/null http://127.0.0.1:$PORT/Inventory/Report/crReportPurchase_Sysaria.aspx && echo "Serving on http://127.0.0.1:$PORT/" && return
        sleep 1
    done
    echo "The page did not answer: see $RUN/mono.log" >&2
    return 1
}

stop() {
    [ -f $RUN/nginx.pid ] && nginx -c $RUN/nginx.conf -s stop || true
    [ -f $RUN/mono.pid ] && kill $(cat $RUN/mono.pid) 2>/dev/null || true
    rm -f $RUN/mono.pid
    service mariadb stop
}

case "$1" in
    start) start ;;
    stop) stop ;;
    test) trap stop EXIT; start; mariadb -uroot pos < tests/seed.sql; dotnet test tests ;;
    *) echo "usage: $0 start|stop|test" >&2; exit 2 ;;
esac

#!/usr/bin/env bash
# Builds and serves the page on http://127.0.0.1:8080/ : PostgreSQL on 127.0.0.1:55432, the ASP.NET host
# fastcgi-mono-server4 on 127.0.0.1:9081, nginx in front of it. "./start.sh stop" stops all three;
# "./start.sh test" starts on a new, empty test database instead of the kept one.
set -e
root=$(cd "$(dirname "$0")" && pwd)
run=$root/.run
pgbin=/usr/lib/postgresql/15/bin
sudo=; [ "$(id -u)" = 0 ] || sudo=sudo
as_postgres() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
mkdir -p "$run"
# The data folder must be reachable by the postgres user; a project under a closed home folder is not.
pgroot=$run
if [ "$(id -u)" = 0 ] && ! runuser -u postgres -- test -x "$run"; then pgroot=/var/tmp/cssd-$(echo "$root" | md5sum | cut -c1-8); fi

stop() {
    for pid in "$run"/nginx.pid "$run"/fastcgi.pid; do
        [ -f "$pid" ] && kill "$(cat "$pid")" 2>/dev/null; rm -f "$pid"
    done
    for data in "$pgroot"/pg "$pgroot"/pgtest; do
        [ -f "$data/postmaster.pid" ] && as_postgres "$pgbin/pg_ctl" -D "$data" -m fast -w stop >/dev/null
    done
    return 0
}
case "$1" in
    stop) stop; exit 0 ;;
    test) pgdata=$pgroot/pgtest ;;
    *) pgdata=$pgroot/pg ;;
esac
stop
[ "$1" = test ] && rm -rf "$pgdata"

packages="mono-devel mono-fastcgi-server4 nginx-light postgresql curl libjs-jquery libjs-jquery-ui
    libjs-jquery-ui-theme-cupertino libjs-jquery-timepicker"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
    $sudo apt-get update
    $sudo env DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $missing
fi

dotnet build "$root/src/App.vbproj" -nologo -v quiet
# The browser libraries, from Debian's packages, where the page links them.
js=/usr/share/javascript
site=$root/src
mkdir -p "$site/jqueryui/css/cupertino" "$site/CSS"
cp -L $js/jquery/jquery.min.js "$site/jqueryui/js/jquery.js"
cp -L $js/jquery-ui/jquery-ui.min.js "$site/jqueryui/js/jquery-ui.js"
cp -L $js/jquery-timepicker/jquery-ui-timepicker-addon.min.js "$site/jqueryui/js/jquery.datetimepicker.js"
cp -L $js/jquery-ui-themes/cupertino/jquery-ui.min.css "$site/jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
cp -rL $js/jquery-ui-themes/cupertino/images "$site/jqueryui/css/cupertino/"
cp -L $js/jquery-timepicker/jquery-ui-timepicker-addon.min.css "$site/CSS/jquery.timepicker.css"
cp -L $js/jquery-timepicker/jquery-ui-timepicker-addon.min.css "$site/CSS/jquery.datetimepicker.css"

if [ ! -f "$pgdata/PG_VERSION" ]; then
    mkdir -p "$pgdata"
    [ "$(id -u)" = 0 ] && chown postgres "$pgdata"
    as_postgres "$pgbin/initdb" -D "$pgdata" -U postgres --auth=trust >/dev/null
    fresh=1
fi
as_postgres "$pgbin/pg_ctl" -D "$pgdata" -l "$pgdata/server.log" -w \
    -o "-c listen_addresses=127.0.0.1 -p 55432 -k $pgdata" start >/dev/null
if [ -n "$fresh" ]; then
    psql -h 127.0.0.1 -p 55432 -U postgres -q -c "CREATE DATABASE cssd"
    psql -h 127.0.0.1 -p 55432 -U postgres -q -d cssd -v ON_ERROR_STOP=1 -f "$root/src/App_Data/cssd.sql"
fi

PATH=$root/host:$PATH nohup fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9081 \
    >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"
# Workers run as the starting user, so they can write their temp files in .run/ even when others cannot.
nginx -p "$root/" -e .run/nginx-error.log -c host/nginx.conf -g "user $(id -un);"

# The first request compiles the page; wait for it.
for i in $(seq 120); do
    curl -sf -o /dev/null http://127.0.0.1:8080/CSSDprocessStart.aspx && break
    sleep 1
done
echo "Job 1 (a scheduled slot): http://127.0.0.1:8080/CSSDprocessStart.aspx?appmnt=1&MachineCode=AC01&MachineName=Autoclave%201&dDate=$(date +%d/%m/%Y)&Time=09:30%20AM-45"
echo "Job 2 (search view):      http://127.0.0.1:8080/CSSDprocessStart.aspx"

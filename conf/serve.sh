# Sourced by run.sh and test.sh: serves a site folder with Debian's mono-fastcgi-server4 behind Debian's nginx.
# serve SITE PORT RUNDIR starts both in the background (FastCGI on PORT + 1000), on loopback only, and waits
# for the first page; stop_serving RUNDIR ends them by the process ids that serve wrote there.
serve() {
    local site=$1 port=$2 run=$3
    mkdir -p "$run/tmp"
    sed -e "s|@PORT@|$port|; s|@FCGI@|$((port + 1000))|; s|@SITE@|$site|" conf/nginx.conf > "$run/nginx.conf"
    MONO_IOMAP=all fastcgi-mono-server4 --applications=/:"$site" --socket=tcp:127.0.0.1:$((port + 1000)) \
        > "$run/mono.log" 2>&1 &
    echo $! > "$run/mono.pid"
    nginx -e "$run/error.log" -p "$run" -c "$run/nginx.conf" -g "daemon off;" &
    echo $! > "$run/nginx.pid.own"
    for _ in $(seq 60); do
        curl -s -o /dev/null "http://127.0.0.1:$port/index.aspx" && return 0
        sleep 1
    done
    echo "the site did not answer on port $port" >&2
    return 1
}

stop_serving() {
    kill $(cat "$1/nginx.pid.own" "$1/mono.pid" 2>/dev/null) 2>/dev/null || true
}

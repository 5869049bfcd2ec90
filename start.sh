#!/usr/bin/env bash
# Starts one of the two web apps for a user, with all it needs: ./start.sh vb (the default) or ./start.sh cs.
source "$(dirname "$0")/scripts/common.sh"
case "${1:-vb}" in
    vb) name=vb webroot=$VB_WEBROOT port=$VB_PORT fastcgi_port=$VB_FASTCGI_PORT ;;
    cs) name=cs webroot=$CS_WEBROOT port=$CS_PORT fastcgi_port=$CS_FASTCGI_PORT ;;
    *) echo "usage: $0 [vb|cs]" >&2; exit 2 ;;
esac
install_packages
build
start_database
start_app "$name" "$webroot" "$port" "$fastcgi_port"
echo "The $name app is at http://127.0.0.1:$port/ (Ctrl-C stops it)"
wait

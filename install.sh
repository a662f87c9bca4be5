#!/usr/bin/env bash
# Installs the Debian packages the site and its tests need: Mono (runs the net48 site and tests),
# its FastCGI server, nginx, PostgreSQL 15 and the client libraries the page loads.
set -e
pkgs="mono-complete mono-fastcgi-server4 nginx postgresql-15 libjs-jquery libjs-jquery-ui libjs-jquery-datatables binutils-mingw-w64-x86-64"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends $pkgs
fi

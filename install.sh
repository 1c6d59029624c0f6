#!/usr/bin/env bash
# Installs from Debian's packages what building, running and testing need; the .NET SDK is on
# the machine already. Safe to run again.
set -e
packages="mono-devel libmono-system-windows-forms4.0-cil libgdiplus xvfb xauth mariadb-server zenity"
if ! dpkg -s $packages >/dev/null 2>&1; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q $packages
fi

#!/bin/bash
# As root on Debian: installs what the build, the tests and the runs need, and starts the services.
set -e
cd "$(dirname "$0")"
PACKAGES="mono-complete xvfb xauth mariadb-server"
if ! dpkg -s $PACKAGES >/dev/null 2>&1; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $PACKAGES
fi

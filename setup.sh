#!/bin/bash
# As root on Debian: installs what the build, the tests and the runs need, and starts the services.
set -e
cd "$(dirname "$0")"
PACKAGES="mono-complete xvfb xauth mariadb-server"
if ! dpkg -s $PACKAGES >/dev/null 2>&1; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $PACKAGES
fi

# The SmarTeam stand-in's database: start MariaDB and load every stubs/SmarTeam/*.sql in name order
# (the first file recreates the database, so a reload gives the same data).
if ! mariadb-admin ping >/dev/null 2>&1; then
  service mariadb start || (mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld && (mariadbd-safe >/dev/null 2>&1 &) && sleep 5)
fi
for i in $(seq 30); do mariadb-admin ping >/dev/null 2>&1 && break; sleep 1; done
# The NLS namespace of the Help About texts is the one that 007's Translator names.
NLS_CONTROLS=$(sed -n 's/.*NM_NAMESPACE_CONTROLS As String = "\(.*\)"/\1/p' HelpAbout/Translator.vb)
for f in stubs/SmarTeam/*.sql; do (echo "SET @nls_controls = '$NLS_CONTROLS';"; cat "$f") | mariadb; done

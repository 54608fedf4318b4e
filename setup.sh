# Sourced by test.sh and run.sh: Debian packages, the ODBC drivers (MariaDB under the MySQL driver
# names, the stand-in in stubs/odbc), MariaDB started, the stand-in copier built, and a display with a tray host.
need=""
for p in mono-complete xvfb xdotool x11-utils trayer unixodbc unixodbc-dev odbc-mariadb mariadb-server python3-aiosmtpd \
         gcc libsqlite3-dev libsqliteodbc; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $need
fi
for d in "MySQL ODBC 5.1 Driver" "MySQL ODBC 3.51 Driver"; do
  printf '[%s]\nDriver=/usr/lib/%s/odbc/libmaodbc.so\n' "$d" "$(gcc -print-multiarch)" | odbcinst -i -d -r >/dev/null
done
bash stubs/odbc/install.sh
if ! mysqladmin ping >/dev/null 2>&1; then
  (service mariadb start || service mysql start) >/dev/null
fi
mysql -e "CREATE USER IF NOT EXISTS 'sklep'@'localhost' IDENTIFIED BY 'sklep'; GRANT ALL ON *.* TO 'sklep'@'localhost';"
dotnet build stubs/dbf-sklep-zaldazo -o src/bin/Debug/net48 -v q -nologo
dotnet build stubs/dbf-sklep-zaldazo -o "$(dotnet --list-sdks | sed -n "s/^$(dotnet --version) \[\(.*\)\]$/\1/p")/$(dotnet --version)/TestHostNetFramework" -v q -nologo  # Application.StartupPath in the tests
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :77 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:77
  sleep 1
  xdotool search --classname panel >/dev/null 2>&1 || trayer --edge top --align right --widthtype pixel --width 200 --height 24 >/dev/null 2>&1 &  # the tray host a desktop has
  sleep 1
fi
export MONO_IOMAP=all

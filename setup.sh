#!/usr/bin/env bash
# Sets up this machine for the program (Debian, as root), builds it, and then:
#   bash setup.sh        set up and build only
#   bash setup.sh test   set up, build and run the tests
#   bash setup.sh run    set up, build and start the program
set -e
cd "$(dirname "$0")"
top=$(pwd)

need=""
for pkg in mono-devel libmono-system-windows-forms4.0-cil mariadb-server xvfb xauth cups printer-driver-cups-pdf \
           fonts-arphic-uming fontconfig sqlite3 libsqlite3-0 poppler-utils gcc; do
    dpkg -s "$pkg" >/dev/null 2>&1 || need="$need $pkg"
done
if [ -n "$need" ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends $need
fi

# The code draws with 細明體 / MingLiU: both names go to AR PL UMing.
if [ ! -f /etc/fonts/conf.d/99-mingliu.conf ]; then
    cat > /etc/fonts/conf.d/99-mingliu.conf <<'XML'
<?xml version="1.0"?>
<!DOCTYPE fontconfig SYSTEM "fonts.dtd">
<fontconfig>
  <alias><family>細明體</family><prefer><family>AR PL UMing TW</family></prefer></alias>
  <alias><family>MingLiU</family><prefer><family>AR PL UMing TW</family></prefer></alias>
</fontconfig>
XML
    fc-cache -f >/dev/null
fi

# MariaDB, with the program's user and database (App.config).
if ! mysqladmin ping >/dev/null 2>&1; then
    service mariadb start >/dev/null
fi
mysql -e "CREATE USER IF NOT EXISTS 'pos'@'localhost' IDENTIFIED BY 'pos';
          GRANT ALL PRIVILEGES ON *.* TO 'pos'@'localhost';
          CREATE DATABASE IF NOT EXISTS pos CHARACTER SET utf8mb4;"
# The payment codes (paymeth), which no screen maintains.
mysql pos < data/paymeth.sql

# CUPS with a PDF printer named "Pos Preview" (lpadmin refuses the space) as the default.
if ! grep -q "Pos Preview" /etc/cups/printers.conf 2>/dev/null; then
    service cups stop >/dev/null 2>&1 || true
    pkill cupsd || true
    cp /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd "/etc/cups/ppd/Pos Preview.ppd"
    cat > /etc/cups/printers.conf <<'CONF'
<DefaultPrinter Pos Preview>
Info Pos Preview
DeviceURI cups-pdf:/
State Idle
Accepting Yes
Shared No
</DefaultPrinter>
CONF
    sed -i 's|^#\?Out .*|Out /var/spool/cups-pdf/out|; s|^#\?AnonDirName .*|AnonDirName /var/spool/cups-pdf/out|' /etc/cups/cups-pdf.conf
    mkdir -p /var/spool/cups-pdf/out && chmod 1777 /var/spool/cups-pdf/out
fi
if ! lpstat -r >/dev/null 2>&1 || lpstat -r | grep -q "not running"; then
    service cups start >/dev/null 2>&1 || cupsd
    for i in $(seq 20); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
fi

# A display for the forms where there is none.
if [ -z "$DISPLAY" ]; then
    export DISPLAY=:99
    if ! xdpyinfo -display :99 >/dev/null 2>&1 && ! pgrep -f "Xvfb :99" >/dev/null; then
        Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
        sleep 1
    fi
fi

[ -f data/guser.dat ] || sqlite3 data/guser.dat < data/guser.sql

export LANG=zh_TW.UTF-8 MONO_IOMAP=all DOTNET_CLI_UI_LANGUAGE=en
dotnet build src/PointOfSale.vbproj -nologo -v q

case "$1" in
    test)
        # A run aborted by the session timeout (a test hung) is run once more.
        set -o pipefail
        for try in 1 2; do
            rc=0
            dotnet test tests/PointOfSale.Tests/PointOfSale.Tests.vbproj -nologo -- RunConfiguration.TestSessionTimeout=1200000 \
                2>&1 | tee /tmp/pos-test.log || rc=$?
            grep -q "Test Run Aborted" /tmp/pos-test.log || exit $rc
        done
        exit 1 ;;
    run) exec mono src/bin/Debug/net48/PointOfSale.exe ;;
esac

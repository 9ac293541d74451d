#!/usr/bin/env bash
# Starts, on 127.0.0.1, the servers from Debian's packages that the suite talks to (each only if not running):
#   ftp     - pyftpdlib on port 2121 serving 001_IxteTia/ftp (the launcher's version.txt), user/password as in
#             001_IxteTia/src/My/Resources.resx
#   smtp    - aiosmtpd on port 8025, storing every message as a Maildir under /tmp/drariren-mail
#   mariadb - MariaDB on port 3306 with user drariren / password drariren and database drariren
#   sql     - the SQL Server stand-in (stubs/SqlServer, built with Suite.sln) on port 1433, running batches on MariaDB
#   ami     - the Asterisk stand-in stubs/AmiServer on port 5038 (built by Suite.sln; this builds nothing)
#   callcentre - the call-centre stand-in stubs/CallCentre (built by Suite.sln) on ports 8780-8782
# Usage: scripts/servers.sh ftp smtp mariadb sql ami callcentre
cd "$(dirname "$0")/.."
up() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
wait_up() { for _ in $(seq 1 50); do up "$1" && return 0; sleep 0.2; done; echo "port $1 did not open" >&2; return 1; }
for s in "$@"; do
  case "$s" in
    ftp)
      up 2121 || { setsid nohup /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -d "$PWD/001_IxteTia/ftp" \
        -u launcher -P launcher >/tmp/drariren-ftp.log 2>&1 </dev/null & wait_up 2121; } ;;
    smtp)
      mkdir -p /tmp/drariren-mail/tmp /tmp/drariren-mail/new /tmp/drariren-mail/cur
      up 8025 || { setsid nohup /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:8025 -c aiosmtpd.handlers.Mailbox \
        /tmp/drariren-mail >/tmp/drariren-smtp.log 2>&1 </dev/null & wait_up 8025; } ;;
    mariadb)
      up 3306 || { service mariadb start >/dev/null && wait_up 3306; }
      mysql -uroot -e "CREATE DATABASE IF NOT EXISTS drariren;
        CREATE USER IF NOT EXISTS 'drariren'@'localhost' IDENTIFIED BY 'drariren';
        CREATE USER IF NOT EXISTS 'drariren'@'127.0.0.1' IDENTIFIED BY 'drariren';
        GRANT ALL ON drariren.* TO 'drariren'@'localhost'; GRANT ALL ON drariren.* TO 'drariren'@'127.0.0.1';" ;;
    sql)
      up 1433 || { setsid nohup mono "$PWD/stubs/SqlServer/bin/Debug/SqlServer.exe" >/tmp/drariren-sql.log 2>&1 \
        </dev/null & wait_up 1433; } ;;
    ami)
      up 5038 || { setsid nohup mono "$PWD/stubs/AmiServer/bin/Debug/AmiServer.exe" >/tmp/drariren-ami.log 2>&1 </dev/null & wait_up 5038; } ;;
    callcentre)
      up 8782 || { setsid nohup mono "$PWD/stubs/CallCentre/bin/Debug/CallCentre.exe" >/tmp/drariren-callcentre.log 2>&1 \
        </dev/null & wait_up 8782; } ;;
  esac
done

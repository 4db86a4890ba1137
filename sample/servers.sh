#!/usr/bin/env bash
# Starts what the program and its tests talk to on this machine (run as root, from anywhere):
# MariaDB on 127.0.0.2:3306 with the database "xperia" (schema + sample rows, user xperia/xperia),
# the update-server stand-in on 127.0.0.1:8090, and the mail server on 127.0.0.1:25.
set -e
cd "$(dirname "$0")/.."
printf '[mysqld]\nbind-address = 127.0.0.2\n' > /etc/mysql/mariadb.conf.d/99-xperia.cnf
service mariadb restart >/dev/null
mysql -e "DROP DATABASE IF EXISTS xperia; CREATE DATABASE xperia; CREATE USER IF NOT EXISTS 'xperia'@'%' IDENTIFIED BY 'xperia'; GRANT ALL ON *.* TO 'xperia'@'%';"
cat src/xperia.sql sample/sample.sql | mysql xperia
dotnet build -v q stubs/UpdateServer >/dev/null
pkill -f UpdateServer.exe || true
nohup mono stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe 8090 stubs/UpdateServer >/tmp/xuc-updateserver.log 2>&1 &
pkill -f "aiosmtpd" || true
nohup /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox /tmp/xuc-mail >/tmp/xuc-mail.log 2>&1 &
sleep 2

#!/usr/bin/env bash
# Starts what the program and its tests talk to on this machine (run as root, from anywhere):
# MariaDB on 127.0.0.2:3306 with the database "xperia" (schema + sample rows, user xperia/xperia),
# the update-server stand-in on 127.0.0.1:8090, the mail server on 127.0.0.1:25 and sshd on
# 127.0.0.1:2222 (login xucssh/xucssh) for the tunnel.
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
# sshd for the tunnel mode: 127.0.0.1:2222, login xucssh/xucssh, own config, default host keys.
id xucssh >/dev/null 2>&1 || useradd -m xucssh
echo xucssh:xucssh | chpasswd
ssh-keygen -A >/dev/null
mkdir -p /run/sshd
printf 'Port 2222\nListenAddress 127.0.0.1\nPasswordAuthentication yes\nAllowTcpForwarding yes\nPidFile /run/xuc-sshd.pid\n' > /etc/ssh/xuc_sshd_config
[ -f /run/xuc-sshd.pid ] && kill "$(cat /run/xuc-sshd.pid)" && sleep 1 || true
/usr/sbin/sshd -f /etc/ssh/xuc_sshd_config

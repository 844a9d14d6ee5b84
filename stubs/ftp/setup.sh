#!/usr/bin/env bash
# Stand-in for the POS FTP server that AO9902B downloads from: vsftpd on 127.0.0.1:2121 (active
# mode), local user "pos" (password "pos") kept in its home /srv/pos, which holds the POS data
# files and is "/" for the client. These are the defaults of AO9902B's settings FTPServer, UserID,
# Password and RemoteFolder.
set -e
export DEBIAN_FRONTEND=noninteractive
if ! dpkg -s vsftpd >/dev/null 2>&1; then
  apt-get update -qq
  apt-get install -y -qq vsftpd >/dev/null
fi
id pos >/dev/null 2>&1 || useradd -d /srv/pos -m -s /bin/bash pos
echo pos:pos | chpasswd
chmod 755 /srv/pos
mkdir -p /var/run/vsftpd/empty
cat > /etc/vsftpd-aio.conf <<'CONF'
listen=YES
listen_ipv6=NO
listen_address=127.0.0.1
listen_port=2121
anonymous_enable=NO
local_enable=YES
write_enable=NO
port_enable=YES
pasv_enable=NO
connect_from_port_20=NO
seccomp_sandbox=NO
chroot_local_user=YES
allow_writeable_chroot=YES
pam_service_name=vsftpd
secure_chroot_dir=/var/run/vsftpd/empty
CONF
pkill -f "vsftpd /etc/vsftpd-aio.conf" || true
vsftpd /etc/vsftpd-aio.conf &
sleep 1

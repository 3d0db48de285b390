#!/bin/sh
# Local FTP server for the FTP client tests: Debian's vsftpd on 127.0.0.1:2121, one local user
# (ftptest) whose home holds the folder "inbox". Idempotent; run as root.
set -e
FTPUSER=ftptest
FTPPASS=ftptest
command -v vsftpd >/dev/null 2>&1 || [ -x /usr/sbin/vsftpd ] || {
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq vsftpd
}
id "$FTPUSER" >/dev/null 2>&1 || useradd -m -s /bin/bash "$FTPUSER"
echo "$FTPUSER:$FTPPASS" | chpasswd
mkdir -p "/home/$FTPUSER/inbox" /var/run/vsftpd/empty
chown "$FTPUSER" "/home/$FTPUSER/inbox"
cat > /etc/vsftpd-local.conf <<CONF
listen=YES
listen_ipv6=NO
listen_address=127.0.0.1
listen_port=2121
background=YES
anonymous_enable=NO
local_enable=YES
write_enable=YES
local_umask=022
pasv_enable=YES
pasv_address=127.0.0.1
pasv_min_port=30000
pasv_max_port=30100
seccomp_sandbox=NO
secure_chroot_dir=/var/run/vsftpd/empty
pam_service_name=vsftpd
CONF
pgrep -f "vsftpd /etc/vsftpd-local.conf" >/dev/null 2>&1 || /usr/sbin/vsftpd /etc/vsftpd-local.conf
echo "ftp-setup.sh: vsftpd on ftp://127.0.0.1:2121/ as $FTPUSER"

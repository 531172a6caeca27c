#!/usr/bin/env bash
# Mail servers for running and testing EMA, Debian's real ones on 127.0.0.1 only: dovecot serves
# POP3 on port 110 and aiosmtpd takes SMTP on port 587, delivering into the same Maildir. The
# mailbox user and password are in stubs/mailuser. Running it again does no harm.
set -e
dir=/tmp/ema-mail
IFS=: read -r user pass < <(grep -v "^#" "$(dirname "$0")/mailuser")
mkdir -p "$dir/run" "$dir/$user/Maildir/cur" "$dir/$user/Maildir/new" "$dir/$user/Maildir/tmp"
chown -R mail:mail "$dir/$user"
echo "$user:{PLAIN}$pass" > "$dir/passwd"
cat > "$dir/dovecot.conf" <<CONF
protocols = pop3
listen = 127.0.0.1
ssl = no
disable_plaintext_auth = no
base_dir = $dir/run
log_path = $dir/dovecot.log
default_internal_user = mail
default_login_user = mail
first_valid_uid = 8
passdb {
  driver = passwd-file
  args = $dir/passwd
}
userdb {
  driver = static
  args = uid=mail gid=mail home=$dir/%u
}
mail_location = maildir:~/Maildir
service pop3-login {
  chroot =
}
CONF
if ! (exec 3<>/dev/tcp/127.0.0.1/110) 2>/dev/null; then
  dovecot -c "$dir/dovecot.conf"
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/587) 2>/dev/null; then
  nohup /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:587 -c aiosmtpd.handlers.Mailbox "$dir/$user/Maildir" > "$dir/smtp.log" 2>&1 &
fi
for port in 110 587; do
  for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.2; done
done

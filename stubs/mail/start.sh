#!/bin/bash
# Sample PEC provider for FatEl: Debian's postfix (SMTP 127.0.0.1:2525 and :25, AUTH PLAIN/LOGIN in clear, no
# STARTTLS) and dovecot (IMAP 127.0.0.1:1143, POP3 127.0.0.1:1110, no SSL) on private configs, with the
# mailboxes listed in ./users stored as Maildirs under the state folder.
# Usage: start.sh [start|stop|status] [STATE]   (STATE default: $FATEL_MAIL_STATE or /tmp/fatel-mail)
# Needs root and the Debian packages postfix, dovecot-imapd, dovecot-pop3d.
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
CMD=start
case "$1" in start|stop|status) CMD=$1; shift ;; esac
STATE=${1:-${FATEL_MAIL_STATE:-/tmp/fatel-mail}}
mkdir -p "$STATE"
STATE=$(cd "$STATE" && pwd)

dovecot_up() { [ -f "$STATE/run/dovecot/master.pid" ] && kill -0 "$(cat "$STATE/run/dovecot/master.pid")" 2>/dev/null; }
postfix_up() { [ -f "$STATE/postfix/main.cf" ] && postfix -c "$STATE/postfix" status >/dev/null 2>&1; }

if [ "$CMD" = stop ]; then
    if postfix_up; then postfix -c "$STATE/postfix" stop; fi
    if dovecot_up; then dovecot -c "$STATE/run/dovecot.conf" stop; fi
    exit 0
fi
if [ "$CMD" = status ]; then
    dovecot_up && echo "dovecot running" || echo "dovecot stopped"
    postfix_up && echo "postfix running" || echo "postfix stopped"
    exit 0
fi

# Configs and mailboxes (the Maildirs belong to the system user "mail", uid 8, which both servers use).
mkdir -p "$STATE/run" "$STATE/log" "$STATE/mail" "$STATE/postfix" "$STATE/postfix-queue" "$STATE/postfix-data"
chown postfix "$STATE/postfix-data"
chmod 755 "$STATE" "$STATE/run"
sed "s|@STATE@|$STATE|g" "$HERE/dovecot.conf" > "$STATE/run/dovecot.conf"
sed "s|@STATE@|$STATE|g" "$HERE/main.cf" > "$STATE/postfix/main.cf"
cp "$HERE/master.cf" "$STATE/postfix/master.cf"
: > "$STATE/run/passwd"
: > "$STATE/postfix/vmailbox"
echo '/./ others/Maildir/' > "$STATE/postfix/vcatchall"
grep -v '^#' "$HERE/users" | while read -r ADDR PASS; do
    [ -n "$ADDR" ] || continue
    ADDR=${ADDR,,}
    BOX="${ADDR#*@}/${ADDR%@*}/Maildir"
    echo "$ADDR:{PLAIN}$PASS" >> "$STATE/run/passwd"
    echo "$ADDR $BOX/" >> "$STATE/postfix/vmailbox"
    mkdir -p "$STATE/mail/$BOX/cur" "$STATE/mail/$BOX/new" "$STATE/mail/$BOX/tmp"
done
chmod 644 "$STATE/run/passwd"
chown -R mail:mail "$STATE/mail"

if dovecot_up; then dovecot -c "$STATE/run/dovecot.conf" reload; else dovecot -c "$STATE/run/dovecot.conf"; fi
if postfix_up; then postfix -c "$STATE/postfix" reload; else postfix -c "$STATE/postfix" start; fi

# Wait until the three ports answer.
for PORT in 2525 25 1143 1110; do
    for i in $(seq 50); do
        (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && break
        sleep 0.2
    done
    (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null || { echo "port $PORT not answering, see $STATE/log" >&2; exit 1; }
done

echo "SMTP 127.0.0.1:2525 and :25, IMAP 127.0.0.1:1143, POP3 127.0.0.1:1110; logs in $STATE/log"
grep -v '^#' "$HERE/users" | while read -r ADDR PASS; do
    [ -n "$ADDR" ] || continue
    ADDR=${ADDR,,}
    echo "$ADDR: $STATE/mail/${ADDR#*@}/${ADDR%@*}/Maildir"
done

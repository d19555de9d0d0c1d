#!/usr/bin/env bash
# Prepares this machine to build and run prjEdit: Debian packages, the ja_JP.UTF-8 locale,
# a CUPS PDF printer as the default printer, and a local SMTP server on 127.0.0.1:2525.
set -euo pipefail
PKGS="mono-devel libgdiplus xvfb xauth locales zenity gcab cabextract libx11-dev gcc make openbox xdotool
      python3-aiosmtpd cups printer-driver-cups-pdf fonts-ipafont-gothic"
if ! dpkg -s $PKGS >/dev/null 2>&1; then
    export DEBIAN_FRONTEND=noninteractive
    apt-get update -qq
    apt-get install -y -qq $PKGS >/dev/null
fi
if ! locale -a | grep -qi '^ja_JP.utf8$'; then
    grep -q '^ja_JP.UTF-8 UTF-8' /etc/locale.gen || echo 'ja_JP.UTF-8 UTF-8' >> /etc/locale.gen
    locale-gen >/dev/null
fi
if lpstat -r | grep -q 'not running'; then
    /usr/sbin/cupsd
    for i in $(seq 20); do lpstat -r | grep -q 'not running' || break; sleep 0.5; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
fi
lpoptions -d PDF >/dev/null
# aiosmtpd makes the Maildir subfolders only when it creates the folder itself.
mkdir -p "${SMTP_MAILDIR:-/tmp/prjedit-mail}"/{cur,new,tmp}
if ! (exec 3<>/dev/tcp/127.0.0.1/2525) 2>/dev/null; then
    nohup /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "${SMTP_MAILDIR:-/tmp/prjedit-mail}" >/dev/null 2>&1 &
    sleep 1
fi

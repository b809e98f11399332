#!/bin/bash
# Starts the contact manager from its build folder under Mono: builds it, creates each missing
# database from its script as setup did (the user data with the install day as the first
# evaluation day), and shows it on $DISPLAY, or under Xvfb with a window manager and a system
# tray when there is none.
set -e
cd "$(dirname "$0")/src"
dotnet build -nologo -v q ContactManager.vbproj >/dev/null
cd bin/Debug/net48
mkdir -p Data Pictures
[ -f Data/Resource.mdb ] || sqlite3 Data/Resource.mdb < Database/Resource.sql
[ -f Data/Users.mdb ] || sqlite3 Data/Users.mdb < Database/UserPreferences.sql
if [ ! -f Data/321-ContactMDX.mdb ]; then
    sqlite3 Data/321-ContactMDX.mdb < Database/UserData.sql
    sqlite3 Data/321-ContactMDX.mdb "INSERT INTO EvalDates (EvalDate, Context) VALUES (strftime('%m/%d/%Y', 'now', 'localtime'), 'EVAL_DATE');"
fi
# Windows has the per-user Run key ("start with Windows"); Mono keeps the registry in files.
mkdir -p ~/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run
export MONO_IOMAP=all FONTCONFIG_FILE="$(cd ../../../.. && pwd)/fonts.conf"
# What the program opens with the desktop goes to the xdg-open stand-in.
export PATH="$(cd ../../../../../stubs && pwd):$PATH"
# The printer: CUPS with the PDF printer as its default (a printout lands in ~/PDF).
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r | grep -q "scheduler is running"; do sleep 1; done
lpstat -d | grep -q PDF || { lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null; lpadmin -d PDF; }
# The SMTP server of the e-mail jobs (SMTP address 127.0.0.1), while the program runs; it prints
# each message it receives here.
/usr/bin/python3 -u -m aiosmtpd -n -l 127.0.0.1:25 & trap "kill $! 2>/dev/null" EXIT
if [ -n "$DISPLAY" ]; then mono 321-Contact.Net.exe "$@"; exit; fi
# Under Xvfb: a window manager (the window gets activated) and a system tray for the tray icon.
xvfb-run -a sh -c 'openbox & trayer --edge bottom --align right & sleep 1; exec mono 321-Contact.Net.exe "$@"' sh "$@"

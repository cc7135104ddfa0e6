# Setup shared by scripts/start.sh and scripts/test.sh (sourced, run as root): the Debian packages,
# a display (Xvfb when $DISPLAY is empty), and the stand-in for a real printer: CUPS with a
# CUPS-PDF queue made the default printer, which writes each printed job to $HOME/PDF.
packages="mono-complete xvfb xauth fonts-ipafont cups printer-driver-cups-pdf poppler-utils"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
fi
if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    export DISPLAY=:99
    sleep 2
fi
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 30); do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
lpadmin -d PDF
# The program writes paths with \; Mono maps them to /.
export MONO_IOMAP=all

#!/bin/bash
# Stand-in for a Windows PC whose one drive is "/" (its "C:\"). On this host "/" cannot be
# watched or walked as a Windows drive can, so COMMAND runs chrooted into ROOT: a private mount
# namespace, Mono's files hard-linked in, a copy of /etc, APPDIR copied to /app, and whatever the
# user puts in ROOT. /proc is mounted only until Mono has started and loaded its first assembly
# from /app, then taken away again.
# Usage (as root): stubs/standin-pc.sh ROOT APPDIR COMMAND [ARG...]
# ROOT must be on the same filesystem as /usr.
set -e
if [ -z "$STANDIN_PC_NS" ]; then
    STANDIN_PC_NS=1 exec unshare -m --propagation private "$0" "$@"
fi
R=$(realpath -m "$1") APP=$2
shift 2
mkdir -p "$R"
if [ ! -e "$R/usr/bin/mono-sgen" ]; then
    parts="usr/bin/mono usr/bin/mono-sgen usr/bin/sh usr/bin/dash usr/lib/mono/4.5 usr/lib/mono/gac
        usr/lib/*-linux-gnu usr/lib64 usr/lib/ld-linux* usr/lib/locale usr/share/fonts
        usr/share/fontconfig usr/share/X11 usr/share/zoneinfo"
    (cd / && cp -al --parents $(ls -d usr/lib/lib*.so* $parts 2>/dev/null) "$R")
    cp -a /etc "$R/"
    mkdir -p "$R/dev" "$R/proc" "$R/tmp" "$R/root" "$R/var/cache/fontconfig"
    for d in null zero urandom random tty; do cp -a "/dev/$d" "$R/dev/"; done
    for l in lib lib64 bin sbin; do ln -sfn "usr/$l" "$R/$l"; done
fi
rm -rf "$R/app"
cp -r "$APP" "$R/app"
mount -t proc proc "$R/proc"
chroot "$R" "$@" &
pid=$!
for i in $(seq 600); do
    grep -qsF "$R/app/" "/proc/$pid/maps" || ! kill -0 $pid 2>/dev/null && break
    sleep 0.05
done
umount -l "$R/proc"
wait $pid

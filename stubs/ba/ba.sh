#!/bin/sh
# Stand-in for the receiver's BA package script ba.sh, not the real thing: it does the work on
# the box's files and asks the questions that the PC program answers.

cr=$(printf '\r')
ask() { printf '%s' "$1"; read -r ans; ans=${ans%"$cr"}; }
yes_() { case "$ans" in y|Y|yes) return 0 ;; esac; return 1; }
term() { echo "install terminated"; exit 1; }

here=$(cd "$(dirname "$0")" && pwd)
# The disk: the first /dev/sd* line of /proc/mounts.
dev=$(grep '^/dev/sd' /proc/mounts | head -n 1 | cut -d ' ' -f 1)
disk=$(grep '^/dev/sd' /proc/mounts | head -n 1 | cut -d ' ' -f 2)
inst=$disk/ba
# BA folder: this script's folder when it holds .baboot, else the one installed on the disk.
if [ -f "$here/.baboot" ]; then bafolder=$here; else bafolder=$inst; fi
ufs=$(dirname "$bafolder")/UFS_Images

bad_name() { case "$1" in ''|.|..|*/*) return 0 ;; esac; return 1; }
need_archive() {
    [ -f "$ufs/$1.tar.gz" ] || { echo "ERROR: $1.tar.gz not found"; exit 1; }
    bad_name "$2" && { echo "ERROR: bad image name '$2'"; exit 1; }
}
unpack() {
    mkdir -p "$bafolder/ba/$2" && tar xzf "$ufs/$1.tar.gz" -C "$bafolder/ba/$2" ||
        { echo "ERROR: extracting $1.tar.gz failed"; exit 1; }
    sync
}
# Copies this package's ba.sh and bainit into MOUNT/ba and lays out the BA folders.
do_install() {
    t=$1/ba
    mkdir -p "$t/ba" "$1/UFS_Images" /config || exit 1
    [ "$here" = "$t" ] || cp "$here/ba.sh" "$here/bainit" "$t/" || exit 1
    chmod 755 "$t/ba.sh" "$t/bainit"
    [ -f "$t/.baboot" ] || : > "$t/.baboot"
    cp "$t/bainit" /config/bainit && chmod 755 /config/bainit
    sync
}
no_disk() { [ -n "$disk" ] || { echo "ERROR: no disk mounted"; exit 1; }; }

cmd=$1; shift
case "$cmd" in
e2ba_extract)
    no_disk; need_archive "$1" "$2"
    ask 'IP-address (xxx.xxx.xxx.xxx): '; ip=$ans
    ask 'Gateway (xxx.xxx.xxx.xxx): '; gw=$ans
    unpack "$1" "$2"
    mkdir -p "$bafolder/ba/$2/etc/network"
    printf 'auto lo\niface lo inet loopback\n\nauto eth0\niface eth0 inet static\n\taddress %s\n\tnetmask 255.255.255.0\n\tgateway %s\n' \
        "$ip" "$gw" > "$bafolder/ba/$2/etc/network/interfaces"
    sync
    echo "Extract finished" ;;
extract)
    no_disk; need_archive "$1" "$2"
    ask 'continue? (y/n) '
    yes_ || { echo "Extract aborted"; exit 0; }
    unpack "$1" "$2"
    ask 'reboot box? (y/n) '
    yes_ && reboot ;;
delete)
    if bad_name "$1" || [ ! -d "$bafolder/ba/$1" ]; then echo "ERROR: $1 not found"; exit 1; fi
    rm -rf "$bafolder/ba/$1" && sync ;;
start_multipart)
    case "$bafolder/" in "$disk"/*) ;; *) bafolder=$inst ;; esac
    if [ -z "$disk" ] || [ ! -f "$bafolder/ba.sh" ]; then echo "Sorry, BA is not installed"; exit 1; fi
    echo "Partition table of the disk:"
    head -n 1 /proc/partitions
    grep ' sd[a-z][0-9]*$' /proc/partitions
    ask 'Do they agree? (y/n) '
    if yes_; then echo started > "$bafolder/.multipart" && sync && echo "Multipart started"
    else echo "Sorry, multipart not started"; fi ;;
install)
    [ -n "$disk" ] || term
    if [ ! -e /usr/bin/enigma2 ]; then do_install "$disk"; echo "Installation finished"; exit 0; fi
    if [ "$(cat /proc/stb/info/model)" = tf7700 ]; then
        do_install "$disk"; echo "BA-E2 is installed on $dev"
        ask 'reboot box? (y/n) '; yes_ && reboot; exit 0
    fi
    ask 'continue? (y/n) '; yes_ || term
    ask 'Stick partionieren? (y/n) '; yes_ && term
    n=0
    for p in $(grep ' sd[a-z][0-9][0-9]*$' /proc/partitions | awk '{print $4}'); do
        n=$((n + 1))
        mp=$(grep "^/dev/$p " /proc/mounts | cut -d ' ' -f 2)
        echo "$n: /dev/$p ${mp:-(not mounted)}"
    done
    [ "$n" -gt 0 ] || term
    ask "Select device (1-$n): "
    case "$ans" in ''|*[!0-9]*) term ;; esac
    [ "$ans" -ge 1 ] && [ "$ans" -le "$n" ] || term
    p=$(grep ' sd[a-z][0-9][0-9]*$' /proc/partitions | awk '{print $4}' | sed -n "${ans}p")
    mp=$(grep "^/dev/$p " /proc/mounts | cut -d ' ' -f 2)
    [ -n "$mp" ] || term
    ask 'continue? (y/n) '; yes_ || term
    do_install "$mp"
    echo "BA-E2 is installed on /dev/$p"
    ask 'reboot box? (y/n) '; yes_ && reboot ;;
update)
    if [ -z "$disk" ] || [ ! -f "$inst/ba.sh" ]; then echo "Sorry, BA is not installed"; exit 1; fi
    do_install "$disk"
    if [ -e /usr/bin/enigma2 ]; then echo "BA-E2 updated"; else echo "Update finished"; fi ;;
patch)
    no_disk; do_install "$disk"
    printf '#!/bin/sh\n%s/bainit\n' "$inst" > /config/start.sh && chmod 755 /config/start.sh
    echo "Extract finished" ;;
*)
    echo "usage: ba.sh e2ba_extract|extract ARCHIVE NAME | delete NAME | start_multipart | install | update | patch"
    exit 1 ;;
esac

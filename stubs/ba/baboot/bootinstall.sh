#!/bin/sh
# Stand-in for the receiver's BA boot menu installer, not the real thing: marks the boot menu
# as installed in the U-boot environment (bootmenu=ba), quietly.
d=$(awk '!/^#/ && NF { print $1; exit }' /tmp/fw_env.config 2>/dev/null)
dev=${d:-/dev/mtd7}
[ -f "$dev" ] || { echo "Cannot access $dev" >&2; exit 1; }
awk -F= '/^[A-Za-z0-9_]+=/ { if ($1 == "bootmenu") { print "bootmenu=ba"; d = 1 } else print }
    END { if (!d) print "bootmenu=ba" }' "$dev" > /tmp/.env.$$ || exit 1
cat /tmp/.env.$$ > "$dev" && rm -f /tmp/.env.$$ && sync

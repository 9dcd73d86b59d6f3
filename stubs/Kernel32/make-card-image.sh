#!/usr/bin/env bash
# Makes an SD card image in the logger's card layout (the stand-in for the card itself) from
# datasets saved as .dat files (line 1 a date, then one line of 512 comma-separated byte values
# per sector, as the program's download writes them). Layout: the datasets lie one after another
# from sector 1300; sector 1200 starts AA BB CC DD, holds the last written sector at bytes 4-7 and
# the datasets' start sectors from byte 12 (big-endian 32-bit).
# Usage: make-card-image.sh card.img dataset1.dat [dataset2.dat ...]
# Then point the disk list at it: SD_CARD_IMAGES=/path/to/card.img (or to its folder).
set -euo pipefail
out="$1"; shift
[ -b "$out" ] && { echo "refusing to write to a block device: $out" >&2; exit 1; }
bytes() { printf "$(printf '\\%03o' "$@")"; }
be32() { bytes $(($1 >> 24 & 255)) $(($1 >> 16 & 255)) $(($1 >> 8 & 255)) $(($1 & 255)); }
at() { dd of="$out" bs=512 seek="$1" conv=notrunc status=none; }
: > "$out"
sector=1300; table=""
for dat in "$@"; do
    table="$table $sector"
    tail -n +2 "$dat" | while IFS= read -r line; do
        line="${line%$'\r'}"
        [ -z "$line" ] || bytes ${line//,/ }
    done | at "$sector"
    sector=$(( $(stat -c %s "$out") / 512 ))
done
{ bytes 170 187 204 221; be32 $((sector - 1)); bytes 0 0 0 0; for s in $table; do be32 "$s"; done; } | at 1200
echo "$out: datasets at sectors$table, last written sector $((sector - 1))"

#!/bin/bash
# Writes obj/page.res, the page's Win32 string resource (type 101) that CollectionHome reads by offset:
# an empty first entry, then one entry of 7274 bytes: Head.html padded to 6775 bytes, Content.html padded to 499.
cd "$(dirname "$0")/.." && mkdir -p obj
pad() { local n=$(wc -c < "$1"); [ "$n" -le "$2" ] || { echo "$1 is over $2 bytes" >&2; exit 1; }; cat "$1"; printf "%$(($2 - n))s" ''; }
{ printf '\0\0\0\0 \0\0\0\377\377\0\0\377\377\0\0'; head -c 16 /dev/zero
  printf 'j\034\0\0 \0\0\0\377\377e\0\377\377e\0'; head -c 16 /dev/zero
  pad Markup/Head.html 6775; pad Markup/Content.html 499; } > obj/page.res

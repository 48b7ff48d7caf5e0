#!/bin/sh
# Writes the page markup ($1) into a Win32 .res file ($2) as resource 101 (RCDATA), the string
# resource that the page classes read with CreateResourceBasedLiteralControl(offset, size).
n=$(wc -c < "$1")
le32() { printf "$(printf '\\%03o\\%03o\\%03o\\%03o' $(($1 & 255)) $(($1 >> 8 & 255)) $(($1 >> 16 & 255)) $(($1 >> 24 & 255)))"; }
{
    # Each entry: data size, header size 32, type and name as 0xFFFF and a number, 16 bytes of zeros.
    # A .res file opens with an empty entry.
    le32 0; le32 32; printf '\377\377\0\0\377\377\0\0'; head -c 16 /dev/zero
    le32 "$n"; le32 32; printf '\377\377\012\0\377\377\145\0'; head -c 16 /dev/zero
    cat "$1"
    head -c $(( (4 - n % 4) % 4 )) /dev/zero
} > "$2"

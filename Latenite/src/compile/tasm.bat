#!/bin/sh
# Latenite build script for TASM, listed on the Build menu as "tasm". Latenite runs under Mono on
# Linux here, so this is a shell script. It gets the file title, the name before the dot and the
# compile folder (written with a backslash), assembles the file into a .bin in the current folder
# and turns TASM's report into compile\errors.txt with tasmerr, built beside Latenite.exe.
compile=$(printf '%s' "$3" | tr '\\' '/')
tasm -80 -b "$1" "$2.bin" > "$compile/tasm.txt"
cd "$compile" && mono ../tasmerr.exe -tasm.txt -errors.txt

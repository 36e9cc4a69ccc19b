#!/bin/sh
# Stand-in for sysstat.bat, whose "net statistics workstation" this machine lacks: writes the file
# that Form1 reads as c:\sysstat.txt into the current folder, in that command's form, with this
# machine's last start (now less /proc/uptime) on its fourth line.
up=$(cut -d' ' -f1 /proc/uptime)
since=$(LC_ALL=C date -d "@$(( $(date +%s) - ${up%.*} ))" '+%-m/%-d/%Y %-I:%M:%S %p')
printf 'Workstation Statistics for \\\\%s\r\n\r\n\r\nStatistics since %s\r\n' "$(uname -n)" "$since" > 'c:\sysstat.txt'

net statistics workstation > c:\sysstat.txt

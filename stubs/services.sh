# Sourced by start.sh and .ci/run: the machine settings and stand-in services the program needs here.
# The Chinese ANSI code page (zh_CN.GBK, as on the Windows the program was made for), its 宋体 font (stubs/fonts.conf), the host name of the FTP site,
# the web stand-in (an HTTP proxy on 127.0.0.1:8631 over stubs/site/www) and the FTP server (pyftpdlib on 127.0.0.1:21
# over stubs/ftp). Sets the environment the program runs with; the services started are listed in $service_pids.
top="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
site_port=8631
[ -f "$top/stubs/site/bin/Debug/net48/Site.exe" ] || dotnet build "$top/stubs/site/Site.vbproj" -nologo -v q >/dev/null
if ! locale -a 2>/dev/null | grep -qi '^zh_CN.gbk$'; then
  grep -q '^zh_CN.GBK GBK' /etc/locale.gen 2>/dev/null || echo 'zh_CN.GBK GBK' >> /etc/locale.gen
  locale-gen zh_CN.GBK >/dev/null
fi
grep -q 'www.mysite.example' /etc/hosts || echo '127.0.0.1 www.mysite.example' >> /etc/hosts
service_pids=()
if ! (exec 3<>/dev/tcp/127.0.0.1/$site_port) 2>/dev/null; then
  mono "$top/stubs/site/bin/Debug/net48/Site.exe" $site_port "$top/stubs/site/www" > /tmp/telvivik-site.log 2>&1 & service_pids+=($!)
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/21) 2>/dev/null; then
  /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 21 -d "$top/stubs/ftp" -u ftpuser -P '<FTP_PASSWORD>' -w > /tmp/telvivik-ftp.log 2>&1 & service_pids+=($!)
fi
for i in $(seq 1 50); do (exec 3<>/dev/tcp/127.0.0.1/$site_port) 2>/dev/null && (exec 3<>/dev/tcp/127.0.0.1/21) 2>/dev/null && break; sleep 0.2; done
export FONTCONFIG_FILE="$top/stubs/fonts.conf" LANG=zh_CN.GBK LC_ALL=zh_CN.GBK MONO_IOMAP=all http_proxy=http://127.0.0.1:$site_port no_proxy=www.mysite.example,localhost,127.0.0.1

#!/bin/bash
# 安装缺少的 Debian 包, 构建程序、测试与 stubs/ 中的替身, 设定运行替身所需的环境 (由 start.sh 与 test.sh 引入)
cd "$(dirname "${BASH_SOURCE[0]}")" || exit 1
PKGS="mono-complete xvfb xauth xdotool openbox gcc libx11-dev"
MISSING=$(for p in $PKGS; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$MISSING" ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $MISSING >/dev/null || return 1
fi
gcc -shared -fPIC -O2 -o stubs/libuser32.so stubs/user32.c -lxcb -lpthread || return 1
dotnet build tests -nologo -v q || return 1
export LD_LIBRARY_PATH="$PWD/stubs${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"

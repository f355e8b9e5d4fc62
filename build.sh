#!/bin/bash
# 安装缺少的 Debian 包, 构建程序、测试与 stubs/ 中的替身, 设定运行替身所需的环境 (由 start.sh 与 test.sh 引入)
cd "$(dirname "${BASH_SOURCE[0]}")" || exit 1
PKGS="mono-complete xvfb xauth xdotool openbox gcc libx11-dev apertium apertium-eng-spa faketime"
MISSING=$(for p in $PKGS; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$MISSING" ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $MISSING >/dev/null || return 1
fi
gcc -shared -fPIC -O2 -o stubs/libuser32.so stubs/user32.c -lxcb -lpthread || return 1
for p in tests stubs/mono-webkit stubs/translate; do dotnet build $p -nologo -v q || return 1; done
export LD_LIBRARY_PATH="$PWD/stubs${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export MONO_BROWSER_ENGINE=webkit MONO_PATH="$PWD/stubs/mono-webkit/bin/Debug/net48"
export TRANSLATE_EXE="$PWD/stubs/translate/bin/Debug/net48/translate.exe"
PORT=$((20000 + RANDOM % 20000))
export http_proxy="http://127.0.0.1:$PORT/"

# 启动翻译网站替身 (http_proxy 指向它), 脚本结束时停止
serve() {
    mono "$TRANSLATE_EXE" $PORT & export TRANSLATE_PID=$!
    trap 'kill $TRANSLATE_PID 2>/dev/null' EXIT
    for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && break; sleep 0.2; done
}

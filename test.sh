#!/bin/bash
# 测试命令: 安装、构建, 然后在 Xvfb (带 openbox 窗口管理器, 供最小化) 上运行全部测试
cd "$(dirname "$0")" && . ./build.sh && serve || exit 1
XUNIT="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xvfb-run -a -s "-screen 0 1024x768x24" bash -c "openbox & sleep 1; mono '$XUNIT' tests/bin/Debug/net48/tests.exe -noappdomain -parallel none"

#!/bin/bash
# 启动命令: 构建 (如需要) 并在当前 DISPLAY 上以替身运行程序
cd "$(dirname "$0")" && . ./build.sh && serve || exit 1
mono src/bin/Debug/net48/part.exe

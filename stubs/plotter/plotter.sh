#!/bin/sh
# プロッタの代役：socat で擬似端末を開き、ポート名として入力できる名前（既定 /tmp/plotter）に
# リンクして、届いたものを受信ファイル（既定 ./plotter.hpgl）に追記し続ける。Ctrl-C で終わる。
# Mono の SerialPort が擬似端末を開けるよう、プログラムは bin/ptymodem.so（初回にこのスクリプトが作る）を LD_PRELOAD して起動する。
#   使い方: stubs/plotter/plotter.sh [ポート名] [受信ファイル]
set -eu
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-/tmp/plotter}
out=${2:-plotter.hpgl}
mkdir -p "$here/bin"
[ -f "$here/bin/ptymodem.so" ] || gcc -shared -fPIC -O2 -o "$here/bin/ptymodem.so" "$here/ptymodem.c" -ldl
echo "ポート名: $port  受信ファイル: $out"
echo "プログラムの起動: LD_PRELOAD=$here/bin/ptymodem.so MONO_IOMAP=all mono src/bin/Debug/net48/vbn169.exe"
exec socat -u pty,raw,echo=0,link="$port" OPEN:"$out",creat,append

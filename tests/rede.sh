#!/bin/sh
# Network program stand-in for the GPU tests, copied as LanvoBex.exe into the network folder:
# answers the request in Req with a status and, a second later, the request itself as the reply.
# With a file named "mudo" in the folder it answers nothing.
[ -f mudo ] && exit 0
mkdir -p Resp
mv Req/IntPos.001 pedido.txt
printf 'STATUS REDE' > Resp/IntPos.tmp && mv Resp/IntPos.tmp Resp/IntPos.Sts
sleep 1
cp pedido.txt Resp/IntPos.tmp && mv Resp/IntPos.tmp Resp/IntPos.001

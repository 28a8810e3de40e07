#!/bin/sh
# Network program stand-in for the GPU and simulator tests, copied as LanvoBex.exe into the network
# folder: answers the request in Req with its status (its first two lines) and, a second later, the
# request itself with status 0 (or 5 when the value is 999) and an operator message.
# With a file named "mudo" in the folder it answers nothing. Errors are not shown: the test may
# already have removed the folder when the reply is written.
exec 2>/dev/null
[ -f mudo ] && exit 0
mkdir -p Resp
mv Req/IntPos.001 pedido.txt
{ head -n 2 pedido.txt; printf '999-999 = 0'; } > Resp/IntPos.tmp && mv Resp/IntPos.tmp Resp/IntPos.Sts
sleep 1
status=0
grep -q '^003-000 = 999' pedido.txt && status=5
sed "s/^999-999 = 0/009-000 = $status\r\n030-000 = RESPOSTA DA REDE\r\n999-999 = 0/" pedido.txt > Resp/IntPos.tmp
mv Resp/IntPos.tmp Resp/IntPos.001

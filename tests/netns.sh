#!/bin/bash
# The test network: namespace wolarp (the program, 10.231.0.1) joined by a veth pair to namespace
# wolarp-peer (10.231.0.2, fixed MAC). Safe to run again. Needs root.
set -e
ns=wolarp peer=wolarp-peer
[ -e /run/netns/$ns ] && exit 0
ip netns add $ns
ip netns add $peer
ip link add wa0 netns $ns type veth peer name wa1 netns $peer
ip -n $peer link set wa1 address 02:00:0a:e7:00:02
ip -n $ns addr add 10.231.0.1/24 dev wa0
ip -n $peer addr add 10.231.0.2/24 dev wa1
for n in $ns $peer; do ip -n $n link set lo up; done
ip -n $ns link set wa0 up
ip -n $peer link set wa1 up
ip -n $ns route add default dev wa0
mkdir -p /etc/netns/$ns
printf '127.0.0.1 localhost\n10.231.0.1 %s\n10.231.0.2 wolpeer\n' "$(hostname)" > /etc/netns/$ns/hosts
echo 'nameserver 127.0.0.1' > /etc/netns/$ns/resolv.conf

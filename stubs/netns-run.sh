#!/usr/bin/env bash
# Runs a command inside a network namespace of its own (lo up, multicast on, 224.0.0.0/4 routed to lo,
# plus a veth pair whose both ends stay inside), so mDNS (224.0.0.251) never reaches the machine's real
# interfaces; the namespace is deleted when the command ends. Needs root. The namespace has no route
# to the package registries: restore and build first, then e.g.
#   bash stubs/netns-run.sh dotnet test tests/CommunicationsLib.Tests --no-build --filter Category=Discovery
set -euo pipefail
ns="mdns-$$"
ip netns add "$ns"
trap 'ip netns delete "$ns"' EXIT
ip netns exec "$ns" ip link set lo up
ip netns exec "$ns" ip link set lo multicast on
ip netns exec "$ns" ip route add 224.0.0.0/4 dev lo
# Mono reports lo's state as Unknown (Linux gives lo no operstate) and Makaretu.Dns.Multicast then uses
# no interface at all, so a veth pair whose both ends stay in this namespace gives it links that are up.
ip netns exec "$ns" ip link add mdns0 type veth peer name mdns1
ip netns exec "$ns" ip addr add 10.253.0.1/24 dev mdns0
ip netns exec "$ns" ip addr add 10.253.0.2/24 dev mdns1
ip netns exec "$ns" ip link set mdns0 up
ip netns exec "$ns" ip link set mdns1 up
ip netns exec "$ns" env MDNS_NETNS="$ns" DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1 "$@"

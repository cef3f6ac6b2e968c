#!/usr/bin/env bash
# Stand-in for the Windows host, not part of the program. Usage: windows-host.sh [folder of InfBlocker.exe]
# - Mono's registry starts empty, while every Windows machine has the keys that frmmain reads at
#   start: they are seeded as a new Windows has them (HKLM in MONO_REGISTRY_PATH or Mono's machine
#   store, HKCU under $HOME/.mono), never overwriting a value already there.
# - The administrator account: a Unix group named Administrators holding the user, for
#   My.User.IsInRole("Administrators").
# - Windows names the running program's process InfBlocker; Mono names another process after its
#   executable, so a copy of the mono launcher named InfBlocker is put beside InfBlocker.exe and
#   the program is started through it (the second-copy check compares process names).
set -e
hklm=${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine
hkcu=$HOME/.mono/registry/CurrentUser
explorer=software/microsoft/windows/currentversion/policies/explorer
usbstor=$hklm/system/currentcontrolset/services/usbstor
mkdir -p "$hkcu/$explorer" "$hklm/$explorer" "$hklm/software/microsoft/windows/currentversion/run" \
    "$hklm/system/currentcontrolset/control" "$usbstor"
[ -f "$usbstor/values.xml" ] || printf '<values>\n<value name="Start"\ntype="int">3</value>\n</values>\n' > "$usbstor/values.xml"
getent group Administrators > /dev/null || groupadd Administrators
id -nG "$(id -un)" | grep -qw Administrators || usermod -aG Administrators "$(id -un)"
if [ -n "$1" ]; then
    mono=$(readlink -f "$(command -v mono)")
    ln -f "$mono" "$1/InfBlocker" 2> /dev/null || cp "$mono" "$1/InfBlocker"
fi

#!/usr/bin/env bash
# Stand-in for the Windows host, not part of the program. Mono's registry starts empty, while every
# Windows machine has the keys that frmmain reads at start: this seeds them as a new Windows has
# them (HKLM in MONO_REGISTRY_PATH or Mono's machine store, HKCU under $HOME/.mono), never
# overwriting a value already there. It also stands in for an administrator account: a Unix group
# named Administrators holding the user, for My.User.IsInRole("Administrators").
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

#!/bin/sh
# Stand-in uninstaller for the sample registry: removes its own Uninstall entry ($1), as a real
# uninstaller removes its program and then its entry.
rm -r "$MONO_REGISTRY_PATH/LocalMachine/software/microsoft/windows/currentversion/uninstall/$1"

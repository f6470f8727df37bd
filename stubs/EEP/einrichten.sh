#!/usr/bin/env bash
# Stand-in for an EEP 10 installation (EEP itself is a host program and is not rebuilt):
# copies the sample resources of stubs/EEP/Resourcen and ZALLAVIA's own data into DIR and writes
# the registry values that EEP's installer leaves behind into Mono's file registry DIR/registry.
# Use: bash stubs/EEP/einrichten.sh DIR; then run a program with MONO_REGISTRY_PATH=DIR/registry.
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
root="$(cd "$here/../.." && pwd)"
dir="$(mkdir -p "$1" && cd "$1" && pwd)"
rm -rf "$dir/Resourcen" "$dir/Resourcen.unp" "$dir/registry"
cp -r "$here/Resourcen" "$dir/Resourcen"
cp -r "$here/Resourcen.unp" "$dir/Resourcen.unp"
if [ -d "$root/003_ZALLAVIA/data" ]; then
  mkdir -p "$dir/Resourcen/ZALLAVIA"
  cp -r "$root/003_ZALLAVIA/data/." "$dir/Resourcen/ZALLAVIA/"
  # the folders ZALLAVIA writes into: its temporary files, its plans and the TELLAVEL blocks in EEP's block folder
  mkdir -p "$dir/Resourcen/ZALLAVIA/TempFile" "$dir/Resourcen/ZALLAVIA/Anlagen_ZALLAVIA" "$dir/Resourcen/Blocks/Track_objects_control/TELLAVEL"
fi
key="$dir/registry/LocalMachine/software/trend/eep 10.00/eexp"
mkdir -p "$key"
cat > "$key/values.xml" <<XML
<values>
<value name="ResBase" type="string">$dir/Resourcen</value>
<value name="VERSION" type="int">100</value>
<value name="LastAnl" type="string">$dir/Resourcen/Anlagen/Beispiel.anl3</value>
</values>
XML

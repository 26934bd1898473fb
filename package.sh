#!/usr/bin/env bash
# Package step, run before ./test.sh: builds Gateway Solver 2.96.0.0 and a 2.95.1.1 baseline of the same
# source into obj/package, embeds the seven 2.96 files and their manifest in local-upgrade.exe, writes the
# digests of update.exe, clean.msi and the desktop exe into Setup/Digests.cs and builds Setup.exe.
# Then writes the registry values Setup reads into Mono's registry (Windows holds them on a real PC), and
# installs the Win32 host stand-in (libwin32host.so) into /usr/local/lib for copies that Setup installs.
set -euo pipefail
cd "$(dirname "$0")"
pkg=obj/package old=obj/package/2.95.1.1 new=obj/package/2.96.0.0
names=(QuabeLio.dll GatewaySolverAPI.dll DevComponents.DotNetBar2.dll Newtonsoft.Json.dll
  "Gateway Solver.exe.config" GatewaySolver.private.config "Gateway Solver.exe")
build() { dotnet build "$@" -c Release -nologo -v q; }
sha() { if [ -f "$1" ]; then sha256sum "$1" | cut -c1-64 | tr a-f A-F; fi; }
rm -rf "$pkg"
v=2.95.1.1 && build GatewaySolver/GatewaySolver.vbproj -o "$old" -p:Version=$v -p:AssemblyVersion=$v -p:FileVersion=$v
rm -f "$old/GatewaySolver.private.config" # 2.95.1.1 shipped no private config
build GatewaySolver/GatewaySolver.vbproj -o "$new"
cp GatewaySolver/GatewaySolver.private.config "$new/"
{ echo '<upgrade source="2.95.1.1" target="2.96.0.0" inputs="Release">'
  for n in "${names[@]}"; do echo "  <file name=\"$n\" before=\"$(sha "$old/$n")\" after=\"$(sha "$new/$n")\" />"; done
  echo '</upgrade>'; } > "$pkg/UpgradeManifest.xml"
# clean.msi stands in for the Windows Installer package: a tar that stubs/Shell/msiexec.exe unpacks into Program Files.
tar -cf "$pkg/clean.msi" --sort=name --mtime=@0 --owner=0 --group=0 --numeric-owner \
  --transform 's,^,WelbeMex/Gateway Solver/,' -C "$new" "${names[@]}"
build local-upgrade/local-upgrade.csproj
cp local-upgrade/bin/Release/net48/local-upgrade.exe "$pkg/update.exe"
sed -i -E "s/(Update = \")[0-9A-F]{64}/\1$(sha $pkg/update.exe)/; s/(Clean = \")[0-9A-F]{64}/\1$(sha $pkg/clean.msi)/; \
s/(Desktop = \")[0-9A-F]{64}/\1$(sha "$new/Gateway Solver.exe")/" Setup/Digests.cs
build Setup/Setup.csproj
# On Windows user32/gdi32 come with the host; here their stand-in does, since clean.msi holds only the seven files.
install -m 755 "$new/libwin32host.so" /usr/local/lib/ && ldconfig
mono local-upgrade/bin/Release/net48/local-upgrade.exe verify-package
# The .NET 4.8 Release value and the 2.95 uninstall entry; FindExisting reads only drive-letter paths.
reg=${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/microsoft
value() {
  local dir="$reg/$1"; shift; mkdir -p "$dir"
  { echo '<values>'; while [ $# -gt 0 ]; do printf '<value name="%s"\ntype="%s">%s</value>\n' "$1" "$2" "$3"; shift 3; done
    echo '</values>'; } > "$dir/values.xml"
}
value "net framework setup/ndp/v4/full" Release int 528040
value "windows/currentversion/uninstall/{78e3fde0-236a-11dc-6784-02023ac818be}" \
  DisplayName string "Gateway Solver 2.95.1.1" InstallLocation string "$PWD/$old"

#!/usr/bin/env bash
# Stand-in for the product's installer, which is not in these sources. It does what the programs need
# of an installation and no more: an install folder with the built hoaixla.dll and addinliz.exe and a
# blank placeholder honorarXLA.xlam (the add-in workbook is not in these sources), its path in the
# machine-wide key the programs read, and the current user's profile under HKEY_USERS as the same keys
# as HKEY_CURRENT_USER, as Windows has it. It writes no licence key.
# Usage, as root after the build: bash stubs/install.sh [INSTALL_FOLDER]
set -euo pipefail
cd "$(dirname "$0")/.."
target="$(realpath -m "${1:-/opt/MelraRo/HOAI-HonorarXLA}")/"
mkdir -p "$target"
cp addinliz/bin/Debug/net48/*.dll addinliz/bin/Debug/net48/addinliz.exe* "$target"
[ -e "${target}honorarXLA.xlam" ] || : > "${target}honorarXLA.xlam"
csharp -e "using (var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"SOFTWARE\\MelraRo\\HOAI-HonorarXLA 4.0\")) k.SetValue(\"AddInUserPath\", \"$target\");"
mkdir -p ~/.mono/registry/CurrentUser /etc/mono/registry/Users
ln -sfn ~/.mono/registry/CurrentUser "/etc/mono/registry/Users/$(id -un)"
echo "installed to $target"

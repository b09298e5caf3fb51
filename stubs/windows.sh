# Stand-in for the Windows host, sourced by run.sh and test.sh: builds the native entry points
# (winapi.c), creates the registry keys that the program reads in Mono's registry, and sets the
# environment that the program runs in. VFF_FONTS_FOLDER moves the Fonts folder.
stubs=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
gcc -shared -fPIC -O2 -o "$stubs/libwinstub.so" "$stubs/winapi.c"
export LD_LIBRARY_PATH="$stubs${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
# A single-byte default encoding, as Windows' ANSI code page is.
export LC_ALL=C

fonts=${VFF_FONTS_FOLDER:-$HOME/.local/share/fonts}
mkdir -p "$fonts"
shell="$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/explorer/shell folders"
mkdir -p "$shell"
printf '<values>\n<value name="Fonts"\ntype="string">%s</value>\n</values>\n' "$fonts" > "$shell/values.xml"

[ -w /etc/mono/registry ] || export MONO_REGISTRY_PATH=${MONO_REGISTRY_PATH:-$HOME/.mono/machine}
machine=${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/microsoft
mkdir -p "$machine/windows nt/currentversion/fonts" \
    "$machine/windows nt/currentversion/type 1 installer/type 1 fonts" \
    "$machine/windows/currentversion/run"

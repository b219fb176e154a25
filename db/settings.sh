#!/usr/bin/env bash
# Writes the configuration the programs' start reads, from db/settings.conf (or DB_SETTINGS=<file>;
# environment variables of the same names win):
#   - the registry of the program's version (Mono keeps its own: $MONO_REGISTRY_PATH, else
#     /etc/mono/registry), HKLM\SOFTWARE\Mitadex\<version>\Aplicativo (DirSistema, DirTemp,
#     TipoPessoaDefault, ConfEncerraModulo, MostraTituloToolbar) and \Conexao (DefaultUserID);
#   - the connection record <DirSistema>/Bin/HSeg80.cnx (FonteDados, TipoBD 3 = PostgreSQL, UserID,
#     UserPWD), which the programs open through stubs/ADODB on DB_HOST:DB_PORT.
# Usage: db/settings.sh <program.exe>     (the version is the assembly's Major.Minor)
set -euo pipefail

here=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
settings=${DB_SETTINGS:-$here/settings.conf}
while IFS='=' read -r key value; do
    [[ $key =~ ^(DB|APP)_[A-Z_]+$ ]] || continue
    [[ -n ${!key:-} ]] || export "$key=$value"
done < "$settings"

exe=${1:?usage: db/settings.sh <program.exe>}
version=$(monodis --assembly "$exe" | sed -n 's/^Version: *\([0-9]*\)\.\([0-9]*\).*/\1.\2/p')
[[ -n $version ]] || { echo "db/settings.sh: no version in $exe" >&2; exit 1; }

xml() { sed -e 's/&/\&amp;/g' -e 's/</\&lt;/g' -e 's/>/\&gt;/g' <<<"$1"; }
# Mono's registry: one folder per key (names in lower case), its values in values.xml.
write_key() {
    local dir=$1; shift
    mkdir -p "$dir"
    {
        echo "<values>"
        while (($#)); do
            echo "<value name=\"$1\" type=\"string\">$(xml "$2")</value>"
            shift 2
        done
        echo "</values>"
    } > "$dir/values.xml"
}

sistema=${APP_DIR_SISTEMA%/}
mkdir -p "$sistema/Bin" "$sistema/Temp"
key=${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/mitadex/$version
write_key "$key/aplicativo" DirSistema "$sistema/" DirTemp "$sistema/Temp/" TipoPessoaDefault "" \
    ConfEncerraModulo 0 MostraTituloToolbar 1
write_key "$key/conexao" DefaultUserID "$APP_DEFAULT_USER"
printf 'FonteDados=%s\nTipoBD=3\nUserID=%s\nUserPWD=%s\n' "$APP_FONTE_DADOS" "$DB_USER" "$DB_PASSWORD" \
    > "$sistema/Bin/HSeg80.cnx"

#!/usr/bin/env bash
# The start: builds the add-in, the stand-ins and the host example, writes the registry values that
# the add-in reads, starts the CRM and order-service stand-ins on 127.0.0.1 and then the host on
# working copies of the sample data in run/ (kept between starts; delete run/ to begin anew).
# Settings: CRM_PORT (8088), ORDER_PORT (8089), MONO_REGISTRY_PATH (/etc/mono/registry).
set -euo pipefail
cd "$(dirname "$0")"
need() { command -v "$1" >/dev/null || { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "$2"; }; }
need mono mono-complete
need chmcmd fp-utils
need xdg-open xdg-utils

for project in example/Host/Host.vbproj stubs/CrmServer/CrmServer.vbproj stubs/OrderService/OrderService.vbproj; do
  dotnet build -nologo -v q "$project"
done

mkdir -p run/user
[ -f run/outlook.xml ] || cp stubs/sample/outlook.xml run/
[ -f run/crm.xml ] || cp stubs/sample/crm.xml run/
key="${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/crm plugins/outlook plugin"
mkdir -p "$key"
cat > "$key/values.xml" <<VALUES
<values>
<value name="Install_Dir" type="string">$PWD/src/bin/Debug/net48</value>
<value name="User_Dir" type="string">$PWD/run/user</value>
<value name="Language" type="string">en_us</value>
</values>
VALUES

mono stubs/CrmServer/bin/Debug/net48/CrmServer.exe run/crm.xml "${CRM_PORT:-8088}" &
crm=$!
mono stubs/OrderService/bin/Debug/net48/OrderService.exe "${ORDER_PORT:-8089}" run/orders.log &
order=$!
trap 'kill $crm $order' EXIT
export http_proxy="http://127.0.0.1:${ORDER_PORT:-8089}" no_proxy="127.0.0.1,localhost"
MONO_IOMAP=all mono example/Host/bin/Debug/net48/Host.exe run/outlook.xml

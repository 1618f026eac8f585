#!/usr/bin/env bash
# Builds App.dll into web/bin and puts the page's client libraries from npm into web/Scripts and its
# jQuery UI theme into web/jqueryui.
set -euo pipefail
cd "$(dirname "$0")/.."
[ -d node_modules/jquery ] || npm ci --no-audit --no-fund
mkdir -p web/Scripts
cp node_modules/jquery/jquery.min.js web/Scripts/jquery.min.js
# The npm build of jQuery UI starts with a CommonJS require of jquery; the browser has jQuery global.
sed '1{/require(/d}' node_modules/jquery-ui/jquery-ui.js > web/Scripts/jquery-ui.js
# The page links jQuery UI's cupertino theme under the name of its 1.10.0 custom build.
theme=web/jqueryui/css/cupertino
rm -rf web/jqueryui && mkdir -p $theme
cp node_modules/jquery-ui/themes/cupertino/jquery-ui.css $theme/jquery-ui-1.10.0.custom.css
cp -r node_modules/jquery-ui/themes/cupertino/images $theme/images
dotnet build src/App.vbproj -nologo -v q -clp:ErrorsOnly

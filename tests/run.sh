#!/usr/bin/env bash
# Construit le programme et ses tests, puis lance les tests sous Mono ; xvfb-run fournit l'affichage.
set -eo pipefail
cd "$(dirname "$0")/.."
dotnet build src/SoloPAC.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build tests/SoloPAC.Tests.vbproj -nologo -v q -clp:ErrorsOnly
paquets=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: *//')
cd tests/bin/Debug/net48
set +e
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono "$paquets/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  SoloPAC.Tests.exe -noshadow -parallel none "$@" | tee resultat.txt
statut=${PIPESTATUS[0]}
# Ligne de bilan : "N passed, N failed"
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' resultat.txt | awk '{print $1-$2-$3 " passed, " $2+$3 " failed"}'
exit $statut

# Builds the program, its tests and the native stand-ins of stubs/ beside both; "make test" runs the tests.
OUT = src/bin/Release/net48 tests/bin/Release/net48

build:
	dotnet build tests/TelecargaAVR.Tests.vbproj -c Release
	for dir in $(OUT); do \
		gcc -O2 -shared -fPIC -o $$dir/libinpout32.so stubs/inpout32.c || exit 1; \
		gcc -O2 -shared -fPIC -o $$dir/libkernel32.so stubs/kernel32.c || exit 1; \
	done

test: build
	xvfb-run -a mono "$$(dotnet msbuild tests/TelecargaAVR.Tests.vbproj -getProperty:NuGetPackageRoot)xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Release/net48/TelecargaAVR.Tests.dll -noshadow

.PHONY: build test

# Builds EasyLoan with the .NET SDK and runs it, and its tests, under Mono.
# With no screen (no DISPLAY), the program and the tests run under xvfb-run.
export MONO_IOMAP = all
DOCUMENTS = /my documents
ON_SCREEN = $(if $(DISPLAY),,xvfb-run -a)

build: stubs/coredll/libcoredll.so
	dotnet build tests/EasyLoan.Tests.vbproj

stubs/coredll/libcoredll.so: stubs/coredll/coredll.c
	gcc -shared -fPIC -O2 -o $@ $< -lX11

test: build
	mkdir -p "$(DOCUMENTS)"
	$(ON_SCREEN) dotnet test tests/EasyLoan.Tests.vbproj --no-build

run: build
	mkdir -p "$(DOCUMENTS)"
	cd src/bin/Debug/net48 && $(ON_SCREEN) mono EasyLoan.exe

.PHONY: build test run

# make: builds the program and the stand-ins; make test: runs the tests in the test network;
# make run: starts the program from its output folder.
CONFIG = Release
OUT = $(CURDIR)/src/bin/$(CONFIG)/net48
XUNIT = $(HOME)/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
MONO = env LD_LIBRARY_PATH=$(CURDIR)/stubs LD_PRELOAD=$(CURDIR)/stubs/librcvall.so mono

build: stubs/libiphlpapi.so stubs/librcvall.so
	dotnet build tests -c $(CONFIG)

stubs/lib%.so: stubs/%.c
	gcc -shared -fPIC -O2 -Wall -o $@ $< -ldl

test: build
	bash tests/netns.sh
	ip netns exec wolarp xvfb-run -a $(MONO) $(XUNIT) tests/bin/$(CONFIG)/net48/Tests.dll -noshadow -parallel none

run: build
	cd $(OUT) && $(MONO) WOLARPMon.exe

.PHONY: build test run

# make: builds the profile stand-in in stubs/ and the program.
# make check: also builds and runs the tests; they need DISPLAY, with a system tray (such as trayer)
# and xdotool for the tests that start the program in a process of its own.
RUNNER = $(HOME)/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe

all: stubs/libkernel32.so
	dotnet build src/UsbLocket.vbproj

check: stubs/libkernel32.so
	dotnet build tests/UsbLocket.Tests.vbproj
	LD_PRELOAD=$(CURDIR)/stubs/libkernel32.so timeout 900 mono $(RUNNER) tests/bin/Debug/net48/UsbLocket.Tests.dll -parallel none

stubs/libkernel32.so: stubs/kernel32.c
	gcc -shared -fPIC -O2 -Wall -o $@ $<

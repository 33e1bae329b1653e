# Builds the stubs, the five programs and the tests, then runs the tests under Xvfb.
RUNNER = $(or $(NUGET_PACKAGES),$(HOME)/.nuget/packages)/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
TESTS = tests/CSharp/bin/Debug/net48/CSharpTests.dll tests/VisualBasic/bin/Debug/net48/VisualBasicTests.dll

test: build
	xvfb-run -a mono $(RUNNER) $(TESTS) -noshadow -parallel none

build:
	$(MAKE) -C stubs
	dotnet build tests/CSharp
	dotnet build tests/VisualBasic

.PHONY: test build

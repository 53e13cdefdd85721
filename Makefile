# Builds EyeProtector and the stand-ins in stubs/, runs the tests, or starts the program under Mono.
STUBS := $(CURDIR)/stubs/bin
APP := src/bin/Debug/net48/EyeProtector.exe
TESTS := tests/EyeProtector.Tests/bin/Debug/net48/EyeProtector.Tests.dll
KEY := .mono/registry/CurrentUser/software/lightpen
# Without a display: Xvfb, with fluxbox to minimise windows as a desktop does.
MONO := LD_LIBRARY_PATH=$(STUBS) xvfb-run -a -s "-screen 0 1024x768x24" sh -c 'fluxbox >/dev/null 2>&1 & sleep 1; exec "$$@"' - mono

.PHONY: deps stubs build test run

deps:
	command -v mono && command -v xvfb-run && command -v fluxbox && command -v gcc && [ -e /usr/lib/libgdiplus.so ] && [ -e /usr/include/X11/Xlib.h ] \
	  || { apt-get update && apt-get install -y mono-devel libgdiplus xvfb xauth fluxbox libx11-dev gcc; }

stubs: deps
	mkdir -p $(STUBS)
	gcc -shared -fPIC -o $(STUBS)/libuser32.so stubs/user32.c -L/usr/lib -lgdiplus -lX11
	gcc -shared -fPIC -DDEFAULT_FRAME='"$(CURDIR)/stubs/frame.png"' -o $(STUBS)/libavicap32.so stubs/avicap32.c \
	  -L$(STUBS) -luser32 -L/usr/lib -lgdiplus

build: stubs
	dotnet build src/EyeProtector.vbproj

# The tests keep the registry in a home of their own, with the light pen's key from stubs/.
test: stubs
	dotnet build tests/EyeProtector.Tests
	runner=$${NUGET_PACKAGES:-$$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe; \
	home=$$(mktemp -d) && install -D stubs/lightpen.xml $$home/$(KEY)/values.xml && \
	HOME=$$home $(MONO) $$runner $(TESTS) -noappdomain -parallel none

# The light pen's key from stubs/ goes in place only where there is none.
run: build
	[ -d ~/$(KEY) ] || install -D stubs/lightpen.xml ~/$(KEY)/values.xml
	if [ -n "$$DISPLAY" ]; then LD_LIBRARY_PATH=$(STUBS) mono $(APP); else $(MONO) $(APP); fi

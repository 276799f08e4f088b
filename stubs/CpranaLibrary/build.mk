# CpranaLibrary stand-in: MD_dll asks for "CpranaLibrary.dll", and for "CpranaLibrary.DLL" in
# fillAdbufArray's declaration (the case of the name matters to Mono). The second name is a link to
# the first, so both load one library and the data handed in reaches the analysis.
NATIVE += $(OUT)/CpranaLibrary.dll $(OUT)/CpranaLibrary.DLL
$(OUT)/CpranaLibrary.dll: CpranaLibrary/cprana.c
	$(CC) $(CFLAGS) -o $@ $<
$(OUT)/CpranaLibrary.DLL: $(OUT)/CpranaLibrary.dll
	ln -sf CpranaLibrary.dll $@

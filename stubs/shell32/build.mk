# shell32 stand-in: SHFileOperation moves files into the freedesktop trash (MD_dll.DeleteFileToRecycleBin).
NATIVE += $(OUT)/shell32.dll
$(OUT)/shell32.dll: shell32/shell32.c
	$(CC) $(CFLAGS) -o $@ $<

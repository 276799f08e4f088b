# kernel32 stand-in: kernel32.dll for DllImport("kernel32.dll"), libkernel32.so for DllImport("kernel32").
NATIVE += $(OUT)/kernel32.dll $(OUT)/libkernel32.so
$(OUT)/kernel32.dll: kernel32/kernel32.c
	$(CC) $(CFLAGS) -o $@ $< -lpthread
$(OUT)/libkernel32.so: $(OUT)/kernel32.dll
	ln -sf kernel32.dll $@

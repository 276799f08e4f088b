# sftwave stand-in: the wave renderer, as sftwave.dll.
NATIVE += $(OUT)/sftwave.dll
$(OUT)/sftwave.dll: sftwave/sftwave.c
	$(CC) $(CFLAGS) -o $@ $<

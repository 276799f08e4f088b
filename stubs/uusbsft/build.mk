# uusbsft stand-in: the USB driver and the measuring device behind it, as uusbsft.dll.
NATIVE += $(OUT)/uusbsft.dll
$(OUT)/uusbsft.dll: uusbsft/uusbsft.c
	$(CC) $(CFLAGS) -o $@ $< -lpthread -lm

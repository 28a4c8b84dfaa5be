# Writes a blank placeholder icon (classic BMP-based .ico, 32x32, 32 bpp): python3 make_ico.py OUT.ico
import struct, sys
w = h = 32
pixels = bytes([0xE0, 0xE0, 0xE0, 0xFF]) * (w * h)
mask = bytes(((w + 31) // 32) * 4 * h)
bmp = struct.pack('<IiiHHIIiiII', 40, w, h * 2, 1, 32, 0, len(pixels) + len(mask), 0, 0, 0, 0) + pixels + mask
ico = struct.pack('<HHH', 0, 1, 1) + struct.pack('<BBBBHHII', w, h, 0, 0, 1, 32, len(bmp), 22) + bmp
open(sys.argv[1], 'wb').write(ico)

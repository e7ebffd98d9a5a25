#!/usr/bin/env python3
"""Writes Form.resx beside Form.Designer.vb (or Form.vb) with a blank placeholder for every key the
designer asks `resources` for, so that the form opens: GetObject(... ) As Image -> 1x1 PNG bitmap,
As Icon -> 16x16 blank icon, As ImageListStreamer -> blank 16x16 images, as many as
its Images.SetKeyName lines name, GetString -> "".
Usage: python3 tools/make-resx.py NNN_X/src/Form.Designer.vb [...]   (keys already in an existing .resx are kept)."""
import base64, re, struct, sys, zlib
from pathlib import Path

HEADER = '''<?xml version="1.0" encoding="utf-8"?>
<root>
  <resheader name="resmimetype"><value>text/microsoft-resx</value></resheader>
  <resheader name="version"><value>2.0</value></resheader>
  <resheader name="reader"><value>System.Resources.ResXResourceReader, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089</value></resheader>
  <resheader name="writer"><value>System.Resources.ResXResourceWriter, System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089</value></resheader>
  <assembly alias="System.Drawing" name="System.Drawing, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a" />
  <assembly alias="System.Windows.Forms" name="System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" />
'''
BYTES = 'mimetype="application/x-microsoft.net.object.bytearray.base64"'


def png_1x1():
    def chunk(kind, data):
        return struct.pack('>I', len(data)) + kind + data + struct.pack('>I', zlib.crc32(kind + data))
    ihdr = struct.pack('>IIBBBBB', 1, 1, 8, 6, 0, 0, 0)            # 1x1, RGBA
    idat = zlib.compress(b'\x00\x00\x00\x00\x00')                 # one transparent pixel
    return b'\x89PNG\r\n\x1a\n' + chunk(b'IHDR', ihdr) + chunk(b'IDAT', idat) + chunk(b'IEND', b'')


def ico_16():
    w = h = 16
    xor = b'\x00' * (w * h * 4)                                   # 32-bit BGRA, transparent
    andmask = b'\xff\xff\x00\x00' * h                             # rows padded to 4 bytes
    bih = struct.pack('<IiiHHIIiiII', 40, w, h * 2, 1, 32, 0, len(xor) + len(andmask), 0, 0, 0, 0)
    img = bih + xor + andmask
    return struct.pack('<HHH', 0, 1, 1) + struct.pack('<BBBBHHII', w, h, 0, 0, 1, 32, len(img), 22) + img


def bmp(w, h, white):
    row = (w * 3 + 3) & ~3
    pixels = (b'\xff' if white else b'\x00') * (row * h)
    # bfSize holds only the headers, as Windows image lists write it (Mono adds biSizeImage to it)
    return b'BM' + struct.pack('<IHHI', 54, 0, 0, 54) + \
        struct.pack('<IiiHHIIiiII', 40, w, h, 1, 24, 0, len(pixels), 0, 0, 0, 0) + pixels


def nrbf_imagelist(n):
    """BinaryFormatter stream of an ImageListStreamer with n blank 16x16 images (Data: "MSFt" and the
    run-length coded image-list block: header, image strip, white mask = all transparent)."""
    def lps(s):
        b, n, out = s.encode(), len(s.encode()), b''
        while True:
            out += bytes([(n & 0x7f) | (0x80 if n > 0x7f else 0)])
            n >>= 7
            if not n:
                return out + b
    data = b''
    if n > 0:
        block = struct.pack('<HHHHHHHIHhhhh', 0x4C49, 0x101, n, n, n, 16, 16, 0, 0, -1, -1, -1, -1)
        block += bmp(16 * n, 16, False) + bmp(16 * n, 16, True)
        data = b'MSFt'
        for i in range(0, len(block)):                           # (count, byte) runs
            if i and block[i] == block[i - 1] and data[-2] < 255:
                data = data[:-2] + bytes([data[-2] + 1, block[i]])
            else:
                data += bytes([1, block[i]])
    swf = 'System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089'
    s = b'\x00' + struct.pack('<iiii', 1, -1, 1, 0)               # stream header
    s += b'\x0c' + struct.pack('<i', 2) + lps(swf)                # library 2
    s += b'\x05' + struct.pack('<i', 1) + lps('System.Windows.Forms.ImageListStreamer') + struct.pack('<i', 1)
    s += lps('Data') + b'\x07' + b'\x02' + struct.pack('<i', 2)   # Data: byte[], library 2
    s += b'\x09' + struct.pack('<i', 3)                           # reference to object 3
    s += b'\x0f' + struct.pack('<ii', 3, len(data)) + b'\x02' + data
    return s + b'\x0b'                                            # message end


def entry(key, kind, text=''):
    if kind == 'String':
        return f'  <data name="{key}" xml:space="preserve"><value></value></data>\n'
    if kind == 'ImageListStreamer':
        names = re.findall(r'\b' + re.escape(key.split('.')[0]) + r'\.Images\.SetKeyName\((\d+)', text)
        data = base64.b64encode(nrbf_imagelist(max(map(int, names), default=-1) + 1)).decode()
        return f'  <data name="{key}" mimetype="application/x-microsoft.net.object.binary.base64"><value>{data}</value></data>\n'
    if kind == 'Icon':
        return f'  <data name="{key}" type="System.Drawing.Icon, System.Drawing" {BYTES}><value>{base64.b64encode(ico_16()).decode()}</value></data>\n'
    return f'  <data name="{key}" type="System.Drawing.Bitmap, System.Drawing" {BYTES}><value>{base64.b64encode(png_1x1()).decode()}</value></data>\n'


def keys(text):
    found = {}
    for m in re.finditer(r'resources\.GetObject\("([^"]+)"\)\s*(?:,\s*([\w.]+)\s*\))?', text):
        t = (m.group(2) or 'Image').split('.')[-1]
        found[m.group(1)] = 'Icon' if t == 'Icon' else 'ImageListStreamer' if t == 'ImageListStreamer' else 'Image'
    for m in re.finditer(r'resources\.GetString\("([^"]+)"\)', text):
        found[m.group(1)] = 'String'
    return found


def main(paths):
    for p in map(Path, paths):
        text = p.read_text(encoding='utf-8', errors='replace')
        form = p.name.split('.')[0]
        out = p.with_name(form + '.resx')
        found = keys(text)
        old = out.read_text(encoding='utf-8') if out.exists() else HEADER + '</root>\n'
        new = [k for k in found if f'name="{k}"' not in old]    # a class split in A.Designer.vb, A.2.Designer.vb ... adds
        out.write_text(old.replace('</root>', ''.join(entry(k, found[k], text) for k in new) + '</root>'), encoding='utf-8')
        print(f'{out}: {len(new)} keys added')


if __name__ == '__main__':
    main(sys.argv[1:])

#!/usr/bin/env python3
"""Builds the page's string resource from its markup source.

Usage: resource.py MARKUP OUTPUT.res

MARKUP holds the static parts of the page's markup, one slice after another. Each slice starts
with a header line "#### OFFSET SIZE" and its text runs up to the line break before the next
header (or to the end of the file). The compiled page writes each slice at its place by offset
and size, so every slice is padded with spaces to exactly SIZE bytes (UTF-8): at its end, or,
when the text holds the marker @@PAD@@, at the marker instead (for a slice that ends inside a
script string that the page's next write continues).

OUTPUT is a Win32 .res file: the empty 32-byte header entry, then one resource of type 0xEBB and
name 101 holding the padded slices. It is written only when its content changes, so an
unchanged markup does not make the next build recompile.
"""
import re
import struct
import sys

HEADER = re.compile(r"^#### (\d+) (\d+)$")
PAD_MARKER = "@@PAD@@"
RESOURCE_TYPE = 0xEBB
RESOURCE_NAME = 101


def fail(message):
    sys.stderr.write("resource.py: error: %s\n" % message)
    sys.exit(1)


def read_slices(path):
    """Returns [(offset, size, text, line)] in file order."""
    slices = []
    with open(path, encoding="utf-8", newline="") as f:
        lines = f.read().split("\n")
    current = None
    body = []
    for number, line in enumerate(lines, 1):
        match = HEADER.match(line.rstrip("\r"))
        if match:
            if current is not None:
                slices.append(current + ("\n".join(body),))
            current = (int(match.group(1)), int(match.group(2)), number)
            body = []
        elif current is None:
            if line.strip():
                fail("%s:%d: text before the first '#### OFFSET SIZE' line" % (path, number))
        else:
            body.append(line)
    if current is not None:
        slices.append(current + ("\n".join(body),))
    if not slices:
        fail("%s: no '#### OFFSET SIZE' lines" % path)
    return [(offset, size, text, line) for offset, size, line, text in slices]


def pad(offset, size, text, line, path):
    marks = text.count(PAD_MARKER)
    if marks > 1:
        fail("%s:%d: slice %d has more than one %s" % (path, line, offset, PAD_MARKER))
    data = text.replace(PAD_MARKER, "").encode("utf-8")
    if len(data) > size:
        fail("%s:%d: slice at offset %d is %d bytes, %d too long for its size %d"
             % (path, line, offset, len(data), len(data) - size, size))
    spaces = " " * (size - len(data))
    if marks:
        before, after = text.split(PAD_MARKER)
        padded = (before + spaces + after).encode("utf-8")
    else:
        padded = data + spaces.encode("ascii")
    assert len(padded) == size
    return padded


def build(path):
    slices = read_slices(path)
    expected = 0
    out = bytearray()
    for offset, size, text, line in slices:
        if offset != expected:
            fail("%s:%d: slice at offset %d, expected %d (slices must be contiguous, in order)"
                 % (path, line, offset, expected))
        out += pad(offset, size, text, line, path)
        expected = offset + size
    return bytes(out)


def res_entry(data, type_id, name_id, memory_flags, language):
    header = struct.pack("<II", len(data), 32)
    header += struct.pack("<HH", 0xFFFF, type_id) + struct.pack("<HH", 0xFFFF, name_id)
    header += struct.pack("<IHHII", 0, memory_flags, language, 0, 0)
    assert len(header) == 32
    body = header + data
    return body + b"\0" * (-len(body) % 4)


def res_file(data):
    return (res_entry(b"", 0, 0, 0, 0)
            + res_entry(data, RESOURCE_TYPE, RESOURCE_NAME, 0x0030, 0))


def main(argv):
    if len(argv) != 3:
        fail("usage: resource.py MARKUP OUTPUT.res")
    content = res_file(build(argv[1]))
    try:
        with open(argv[2], "rb") as f:
            if f.read() == content:
                return 0
    except FileNotFoundError:
        pass
    with open(argv[2], "wb") as f:
        f.write(content)
    return 0


if __name__ == "__main__":
    sys.exit(main(sys.argv))

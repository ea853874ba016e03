#!/usr/bin/env python3
"""Stand-in for the serial device at the far end of the cable.

It sits on one end of the virtual serial pair and
- echoes every byte it receives, and answers a backspace with backspace, space, backspace;
- after the download command (the terminal's default "comload" and a carriage return) takes the
  file: if the sender starts within 3 s, the direct download (a 4-byte little-endian length that
  is the file's length + 6, the data, then the 16-bit little-endian sum of the data bytes),
  checked and kept as STORE/direct.bin; if the sender waits for the receiver, XMODEM-CRC, handed to
  lrzsz's rx, which keeps it as STORE/xmodem.bin. Each ends with a line "OK <bytes>" or "ERROR".
It makes the file STORE/ready once it listens.
Usage: device.py PORT STORE
"""
import os
import select
import subprocess
import sys
import tty

COMMAND = b"comload"


class Port:
    def __init__(self, path):
        self.fd = os.open(path, os.O_RDWR | os.O_NOCTTY)
        tty.setraw(self.fd)
        self.pending = b""

    def read(self, count, timeout=None):
        """Up to count bytes; fewer only when timeout seconds pass with nothing new."""
        while len(self.pending) < count:
            ready, _, _ = select.select([self.fd], [], [], timeout)
            if not ready:
                break
            self.pending += os.read(self.fd, 4096)
        data, self.pending = self.pending[:count], self.pending[count:]
        return data

    def write(self, data):
        os.write(self.fd, data)


def direct(port, head, store):
    head += port.read(4 - len(head), 5)
    size = int.from_bytes(head, "little") - 6
    data = port.read(max(size, 0), 10)
    checksum = port.read(2, 5)
    if len(head) == 4 and size >= 0 and len(data) == size and len(checksum) == 2 \
            and int.from_bytes(checksum, "little") == sum(data) & 0xFFFF:
        with open(os.path.join(store, "direct.bin"), "wb") as kept:
            kept.write(data)
        return b"OK %d" % size
    return b"ERROR"


def xmodem(port, store):
    path = os.path.join(store, "xmodem.bin")
    if os.path.exists(path):
        os.remove(path)
    # rx takes no path outside its working directory.
    done = subprocess.run(["rx", "-c", "-b", "xmodem.bin"], cwd=store, stdin=port.fd,
                          stdout=port.fd, stderr=subprocess.DEVNULL)
    # The sender may still write after the end of the transfer; that is not terminal input.
    while port.read(4096, 0.5):
        pass
    return b"OK %d" % os.path.getsize(path) if done.returncode == 0 else b"ERROR"


def main():
    port, store = Port(sys.argv[1]), sys.argv[2]
    open(os.path.join(store, "ready"), "w").close()
    line = b""
    while True:
        byte = port.read(1)
        if byte == b"\b":
            port.write(b"\b \b")
            line = line[:-1]
            continue
        port.write(byte)
        if byte not in b"\r\n":
            line += byte
            continue
        if line.strip() == COMMAND:
            head = port.read(4, 3.0)
            result = direct(port, head, store) if head else xmodem(port, store)
            port.write(b"\r\n" + result + b"\r\n")
        line = b""


if __name__ == "__main__":
    main()

#!/usr/bin/env python3
"""Stand-in for the PL-200 two-line serial VFD display (see README).

Owns a pseudo-terminal linked at the /dev name it is given (e.g. /dev/ttyUSB0) and answers
001's protocol on it; prints each change (its two lines, stored parameters, mode) on stdout.
    1B EC  answers 20 ASCII bytes starting 0x44
    1B EB  clears the display
    1B EE  answers the 65 stored parameter bytes
    1B EF  answers 0x11 and takes the next 65 bytes as the stored parameters
    1B ED  USB firmware mode;  1B E9  UART firmware mode
    other bytes are text on its two lines of 20.
It runs at the line speed stored when it starts (9600 unless given) and takes nothing sent at another.
Usage: vfd.py /dev/ttyUSB0 [19200]
"""
import os, signal, sys, termios, tty

WIDTH = 20
SPEEDS = {9600: (0, termios.B9600), 19200: (1, termios.B19200)}
IDENTITY = b"D" + b"PL-200 VFD".ljust(19)
DEFAULTS = (bytes([0x01, 0, 0]) + b"*VFD Display PL-200*".ljust(20) + b"\0"
            + b"* THANK YOU - WISH YOU HAVE A NICE DAY *".ljust(40) + b"\0")


class Display:
    def __init__(self, reply, baud):
        self.reply = reply
        self.cells = [" "] * (2 * WIDTH)
        self.cursor = 0
        self.stored = bytes([baud << 4 | DEFAULTS[0]]) + DEFAULTS[1:]
        self.pending = b""
        self.download = None

    def show(self, what):
        print(what, flush=True)

    def show_lines(self):
        text = "".join(self.cells)
        self.show("line1: [%s]" % text[:WIDTH])
        self.show("line2: [%s]" % text[WIDTH:])

    def show_stored(self):
        p = self.stored
        self.show("stored: baud %d mode %d font %d line1 [%s] line2 [%s]" % (
            p[0] >> 4, p[0] & 0x0F, p[1], p[3:23].decode("ascii"), p[24:64].decode("ascii")))

    def feed(self, data):
        data = self.pending + data
        self.pending = b""
        text = False
        i = 0
        while i < len(data):
            if self.download is not None:
                take = data[i:i + 65 - len(self.download)]
                self.download += take
                i += len(take)
                if len(self.download) == 65:
                    self.stored, self.download = bytes(self.download), None
                    self.show_stored()
                continue
            b = data[i]
            if b == 0x1B:
                if i + 1 == len(data):
                    self.pending = data[i:]
                    break
                self.command(data[i + 1])
                i += 2
                continue
            self.cells[self.cursor] = chr(b) if 0x20 <= b < 0x7F else " "
            self.cursor = (self.cursor + 1) % (2 * WIDTH)
            text = True
            i += 1
        if text:
            self.show_lines()

    def command(self, c):
        if c == 0xEC:
            self.reply(IDENTITY)
        elif c == 0xEB:
            self.cells = [" "] * (2 * WIDTH)
            self.cursor = 0
            self.show("cleared")
            self.show_lines()
        elif c == 0xEE:
            self.reply(self.stored)
        elif c == 0xEF:
            self.download = b""
            self.reply(bytes([0x11]))
        elif c == 0xED:
            self.show("mode: USB firmware upgrade")
        elif c == 0xE9:
            self.show("mode: UART firmware upgrade")


def main(link, baud=9600):
    index, speed = SPEEDS[baud]
    master, slave = os.openpty()
    tty.setraw(slave)
    attrs = termios.tcgetattr(slave)
    attrs[6][termios.VMIN], attrs[6][termios.VTIME] = 0, 1
    termios.tcsetattr(slave, termios.TCSANOW, attrs)
    if os.path.lexists(link):
        os.remove(link)
    os.symlink(os.ttyname(slave), link)
    signal.signal(signal.SIGTERM, lambda *_: sys.exit(0))
    display = Display(lambda data: os.write(master, data), index)
    display.show("ready on %s" % link)
    display.show_stored()
    try:
        while True:
            data = os.read(master, 256)
            if termios.tcgetattr(slave)[5] == speed:
                display.feed(data)
    finally:
        os.remove(link)


if __name__ == "__main__":
    main(sys.argv[1], *map(int, sys.argv[2:]))

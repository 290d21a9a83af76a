#!/usr/bin/env python3
"""Stand-in for the XY pad device on a serial line; not the device itself.

python3 xypad.py PORT ANSWER...
Opens a pseudo-terminal in raw mode, links it as PORT (such as COM3, in the folder the program
starts from) and answers each line received with the next ANSWER, then keeps answering with
the last. An ANSWER holding / goes as several lines; an ANSWER - sends nothing. Each line
received is printed. The link is removed when this ends."""
import os
import signal
import sys
import tty

port, answers = sys.argv[1], sys.argv[2:]
master, slave = os.openpty()
tty.setraw(slave)
os.symlink(os.ttyname(slave), port)
signal.signal(signal.SIGTERM, lambda *_: sys.exit(0))
try:
    received = b""
    while True:
        received += os.read(master, 256)
        while b"\n" in received:
            line, received = received.split(b"\n", 1)
            print(line.decode(errors="replace").rstrip("\r"), flush=True)
            answer = answers.pop(0) if len(answers) > 1 else answers[0]
            if answer != "-":
                os.write(master, "".join(part + "\n" for part in answer.split("/")).encode())
except KeyboardInterrupt:
    pass
finally:
    os.remove(port)

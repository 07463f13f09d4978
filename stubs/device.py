#!/usr/bin/env python3
"""Stand-in for the serial device (see serial.sh): sends one frame, given in readable form with
numbers in decimal, to the device end of the pair, encoded as Form1's Timer1_Tick reads it.
  device.py tgr COMMAND COLOUR X1 Y1 X2 Y2   command 1-5, colour 0-9
  device.py pen SIZE
  device.py txt TEXT X Y
  device.py erase"""
import os
import struct
import sys
import time

kind, *args = sys.argv[1:]
frame = kind.encode() + b"\n"
if kind == "tgr":
    frame += struct.pack("<BB4H", *map(int, args))
elif kind == "pen":
    frame += bytes([int(args[0])])
elif kind == "txt":
    frame += args[0].encode() + b"\n" + struct.pack("<2H", int(args[1]), int(args[2]))
with open(os.environ.get("SERIAL_DEVICE", "DEVICE"), "wb", buffering=0) as device:
    for byte in frame:  # one at a time, at the pace of a device at 9600 baud (10 bits a byte)
        device.write(bytes([byte]))
        time.sleep(10 / 9600)

#!/usr/bin/env python3
"""Stand-in for a race hand controller (a manual controller): sends its laps and flag to the
Display Manager's manual controller port, UDP 11001, as ASCII "MC,<laps>,<flag>" (flag Green,
Yellow, Red or None), once a second and at once on each change. Each stdin line changes them:
"+" or "-" steps the laps, a number sets them, a flag name sets the flag.

    python3 handcontroller.py 127.0.0.1 --laps 10 --flag Green
"""
import argparse
import select
import socket
import sys

FLAGS = ('Green', 'Yellow', 'Red', 'None')

parser = argparse.ArgumentParser()
parser.add_argument('host', help='the Display Manager machine')
parser.add_argument('--port', type=int, default=11001)
parser.add_argument('--laps', type=int, default=0)
parser.add_argument('--flag', choices=FLAGS, default='None')
parser.add_argument('--every', type=float, default=1.0, help='seconds between sends')
parser.add_argument('--count', type=int, default=0, help='sends before stopping; 0 runs on')
args = parser.parse_args()

sock = socket.socket(socket.AF_INET, socket.SOCK_DGRAM)
laps, flag, sent, inputs = args.laps, args.flag, 0, [sys.stdin]
while not args.count or sent < args.count:
    sock.sendto(f'MC,{laps},{flag}'.encode('ascii'), (args.host, args.port))
    sent += 1
    ready, _, _ = select.select(inputs, [], [], args.every)
    if ready:
        line = sys.stdin.readline()
        if not line:
            inputs = []  # stdin closed: keep sending what we have
            continue
        word = line.strip()
        if word == '+':
            laps += 1
        elif word == '-':
            laps = max(0, laps - 1)
        elif word.isdigit():
            laps = int(word)
        elif word.capitalize() in FLAGS:
            flag = word.capitalize()
        print(f'laps {laps} flag {flag}', flush=True)

#!/usr/bin/env python3
"""Stand-in for the Orbits timing server: serves RMonitor records (CRLF lines starting "$") on TCP
50000 at the address it is given, playing a race written in a small text file to every client.

    python3 rmonitor.py ADDRESS RACEFILE [SECONDS_PER_TICK]

Race file, one item a line ('#' starts a comment):
    track NAME... LENGTH_KM            -> $E TRACKNAME / TRACKLENGTH
    run ID NAME...                     -> $B
    class ID NAME...                   -> $C
    competitor REGNO NUMBER TRANSPONDER CLASSID FIRST LAST  -> $A and $COMP
    heartbeat LAPSTOGO FLAG            -> one tick: $F; FLAG Green, Yellow, Red, Finish or None
                                          (laps to go 9999 = a timed session)
    pass REGNO LAPTIME                 -> $J, then $G race and $H qualifying positions
    split CHARS                        -> the next item's records go out in two writes half a
                                          second apart, the first ending CHARS characters in
A passing car with no competitor line is announced as timing servers do for an unknown
transponder: $A with its transponder as RegNo and no number or class. After the file, the last
heartbeat repeats every tick until the client leaves.
"""
import socket
import sys
import threading
import time


def hms(seconds):
    return "%02d:%02d:%06.3f" % (seconds // 3600, seconds % 3600 // 60, seconds % 60)


def seconds(text):
    h, m, s = text.split(":")
    return int(h) * 3600 + int(m) * 60 + float(s)


def play(conn, items, tick):
    def send(*fields):
        parts = [str(f) if isinstance(f, int) else '"%s"' % f for f in fields[1:]]
        record = (",".join([fields[0]] + parts) + "\r\n").encode("ascii")
        if held is None:
            conn.sendall(record)
        else:
            held.append(record)

    def heartbeat():
        flag = "" if beat[1] == "None" else beat[1]
        send("$F", beat[0], "00:00:00", time.strftime("%H:%M:%S"), hms(time.time() - start)[:8], flag.ljust(6))

    known, laps, total, best, bestlap = set(), {}, {}, {}, {}
    held, cut = None, 0
    start = time.time()
    beat = (9999, "None")
    send("$I", time.strftime("%H:%M:%S.000"), time.strftime("%d %b %y"))
    for kind, args in items:
        if kind == "split":
            held, cut = [], int(args[0])
            continue
        if kind == "track":
            send("$E", "TRACKNAME", " ".join(args[:-1]))
            send("$E", "TRACKLENGTH", args[-1])
        elif kind == "run":
            send("$B", int(args[0]), " ".join(args[1:]))
        elif kind == "class":
            send("$C", int(args[0]), " ".join(args[1:]))
        elif kind == "competitor":
            reg, num, trans, cls, first, last = args[:6]
            known.add(reg)
            send("$A", reg, num, int(trans), first, last, "", int(cls))
            send("$COMP", reg, num, int(cls), first, last, "", "")
        elif kind == "heartbeat":
            beat = (int(args[0]), args[1])
            heartbeat()
            time.sleep(tick)
        elif kind == "pass":
            reg, lap = args[0], seconds(args[1])
            if reg not in known:
                known.add(reg)
                send("$A", reg, "", int(reg), "", "", "", 0)
            laps[reg] = laps.get(reg, 0) + 1
            total[reg] = total.get(reg, 0) + lap
            if lap < best.get(reg, lap + 1):
                best[reg], bestlap[reg] = lap, laps[reg]
            send("$J", reg, hms(lap), hms(total[reg]))
            for pos, car in enumerate(sorted(laps, key=lambda c: (-laps[c], total[c])), 1):
                send("$G", pos, car, laps[car], hms(total[car]))
            for pos, car in enumerate(sorted(best, key=lambda c: best[c]), 1):
                send("$H", pos, car, bestlap[car], hms(best[car]))
        if held is not None:
            records, held = b"".join(held), None
            conn.sendall(records[:cut])
            time.sleep(0.5)
            conn.sendall(records[cut:])
    while True:
        heartbeat()
        time.sleep(tick)


def serve(conn, items, tick):
    try:
        play(conn, items, tick)
    except OSError:
        pass
    finally:
        conn.close()


def main():
    address, racefile = sys.argv[1], sys.argv[2]
    tick = float(sys.argv[3]) if len(sys.argv) > 3 else 1.0
    items = []
    for line in open(racefile):
        words = line.split("#")[0].split()
        if words:
            items.append((words[0], words[1:]))
    server = socket.socket()
    server.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    server.bind((address, 50000))
    server.listen()
    print("listening", flush=True)
    while True:
        conn, _ = server.accept()
        threading.Thread(target=serve, args=(conn, items, tick), daemon=True).start()


if __name__ == "__main__":
    main()

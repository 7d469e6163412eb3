#!/usr/bin/env python3
"""Stand-in for Display Manager's network of devices: a race display, a tower, a light control and a
manual controller, each on an address of its own (PREFIX.2 to PREFIX.5, PREFIX the first argument).
They answer Ping with their details, take the commands and the editors' configuration frames into
their state, and print every message they receive ("<ip> <type> got: <message>").

The wire formats, defined once here and in Form1.SetupAndDisplayNetwork.vb (001_DisplayManager):
- Ping answer, from the device to the pinging host on UDP 11000, fields split by "|":
  $Device|type|version|battery %|capabilities|timeouts|bright|MAC (six hex parts split by ",")|
  battery type (0-3)|swap (Yes/No)|aux1|aux2|aux3|aux4|extras (20 light patterns split by ",")
  where type is TowerDisplay, LightControl or ManualController, and a race display's current display
  type (one of SoftwareList.GetDisplayTypes() in 003_FenteTia, "Laps" at start).
- Race-data frame, from Display Manager to the broadcast address on UDP 11000:
  $RaceData|laps|field1|field2|field3|flag|positions (car numbers in order, split by ",")
  and "$RaceData|Blank" while the displays are blanked.
- Commands, UDP 11000: Ping (towers are pinged on 11011), Bright, Dull, TBright, TBlank, Test, Reset.
- Configuration frames (the library's DisplayEditor, ManualControllerEditor and FlasherEditor), UDP
  11000 to the device: "*@#,ip1,ip2,ip3,ip4,mac1,...,mac6 (decimal),battery type,reset timeouts,"
  then for a display "brightness,display type,swap,aux1,aux2,aux3,aux4,#@*", for a light control
  "-,-,-,aux1,aux2,aux3,aux4,20 extras,#@*", for a controller or tower "#@*" at once.
"""
import selectors
import socket
import sys

PORT, TOWER_PORT = 11000, 11011
DEFAULT_EXTRAS = ",".join(["1"] * 20)
DISPLAY_TYPES = ["Laps", "Time 2 Go", "Time of Day", "Race Time", "First Position Race", "First Position Qual",
                 "First Fast Time", "First Last Time", "Second Position Race", "Second Position Qual",
                 "Second Fast Time", "Second Last Time", "Third Position Race", "Third Position Qual",
                 "Third Fast Time", "Third Last Time", "Forth Position Race", "Forth Position Qual",
                 "Forth Fast Time", "Forth Last Time"]


class Device:
    def __init__(self, ip, kind, version, battery, caps, bright, mac, battery_type, aux, extras):
        self.ip, self.kind, self.version, self.battery, self.caps = ip, kind, version, battery, caps
        self.bright, self.mac, self.battery_type, self.aux, self.extras = bright, mac, battery_type, aux, extras
        self.timeouts, self.swap, self.blank, self.mode = 3, "No", False, 0
        self.sock = socket.socket(socket.AF_INET, socket.SOCK_DGRAM)
        self.sock.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
        self.sock.bind((ip, PORT))

    def answer(self):
        kind = self.kind
        if kind == "RaceDisplay":
            kind = DISPLAY_TYPES[self.mode] if 0 <= self.mode < len(DISPLAY_TYPES) else ""
        return "|".join(["$Device", kind, self.version, str(self.battery), self.caps, str(self.timeouts),
                         self.bright, ",".join("%02X" % b for b in self.mac), str(self.battery_type), self.swap]
                        + [str(a) for a in self.aux] + [self.extras])

    def reset(self):
        self.bright, self.battery_type, self.swap, self.aux = "No", 0, "No", [0, 0, 0, 0]
        self.timeouts, self.blank, self.mode, self.extras = 0, False, 0, DEFAULT_EXTRAS

    def configure(self, frame):
        f = frame.split(",")[1:-1]
        self.mac = [int(x) for x in f[4:10]]
        self.battery_type = int(f[10])
        if f[11] == "1":
            self.timeouts = 0
        if len(f) >= 19 and self.kind != "LightControl":
            self.bright = {1: self.bright, 2: "128"}.get(int(f[12]), "")
            self.mode, self.swap, self.aux = int(f[13]), "Yes" if f[14] == "1" else "No", [int(x) for x in f[15:19]]
        elif len(f) >= 39:
            self.aux, self.extras = [int(x) for x in f[15:19]], ",".join(f[19:39])

    def receive(self, message, sender, port):
        print("%s %s got: %s" % (self.ip, self.kind, message))
        if message == "Ping":
            if (port == TOWER_PORT) == (self.kind == "TowerDisplay"):
                self.sock.sendto(self.answer().encode("ascii"), (sender, PORT))
        elif message in ("Bright", "Dull", "TBright"):
            self.bright = {"Bright": "Yes", "Dull": "No"}.get(message, "No" if self.bright == "Yes" else "Yes")
        elif message == "TBlank":
            self.blank = not self.blank
        elif message == "Reset":
            self.reset()
        elif message.startswith("*@#,") and message.endswith("#@*"):
            self.configure(message)


def main():
    prefix = sys.argv[1] if len(sys.argv) > 1 else "10.11.0"
    devices = [
        Device(prefix + ".2", "RaceDisplay", "1.2.3", 85, "LC-8D-WL", "Yes", [0, 4, 163, 10, 0, 2], 1, [2, 3, 0, 0], ""),
        Device(prefix + ".3", "TowerDisplay", "1.2.0", 45, "LT-PD", "No", [0, 4, 163, 10, 0, 3], 0, [0, 0, 0, 0], ""),
        Device(prefix + ".4", "LightControl", "1.2.1", 15, "FD-WL", "", [0, 4, 163, 10, 0, 4], 2, [2, 3, 4, 5], DEFAULT_EXTRAS),
        Device(prefix + ".5", "ManualController", "1.2.0", 60, "MC-WL", "", [0, 4, 163, 10, 0, 5], 3, [0, 0, 0, 0], ""),
    ]
    selector = selectors.DefaultSelector()
    for device in devices:
        selector.register(device.sock, selectors.EVENT_READ, [device])
    # Broadcasts, and whatever reaches a device on the tower port, come in through one wildcard
    # socket per port; the packet's destination address says which devices it is for.
    for port, listeners in ((PORT, devices), (TOWER_PORT, [d for d in devices if d.kind == "TowerDisplay"])):
        sock = socket.socket(socket.AF_INET, socket.SOCK_DGRAM)
        sock.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
        sock.setsockopt(socket.IPPROTO_IP, getattr(socket, "IP_PKTINFO", 8), 1)
        sock.bind(("", port))
        selector.register(sock, selectors.EVENT_READ, listeners)
    print("ready")
    while True:
        for key, _ in selector.select():
            data, ancillary, _, (sender, _) = key.fileobj.recvmsg(65535, 64)
            port = key.fileobj.getsockname()[1]
            destination = key.data[0].ip
            for level, kind, value in ancillary:
                if level == socket.IPPROTO_IP and kind == getattr(socket, "IP_PKTINFO", 8):
                    destination = socket.inet_ntoa(value[8:12])
            for device in key.data:
                if destination in (device.ip, prefix + ".255", "255.255.255.255"):
                    device.receive(data.decode("ascii", "replace"), sender, port)


if __name__ == "__main__":
    main()

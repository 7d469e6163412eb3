#!/usr/bin/env python3
"""Stand-in for the updater's update server: serves the folder it is given over HTTP on 127.0.0.1,
laid out as the updater asks for it: <Process>/versions.txt ("Version x.y.z.w" lines, a "#" after an
installable one, its notes below) and <Process>/versions/<Process>_<version>.zip.

Usage: update_server.py FOLDER [PORT]   (no PORT or 0: any free port); prints the port it listens on.
Point the updater at it with BaseWebAddress=http://127.0.0.1:PORT/ in the [Updates] section of update.ini
(http://127.0.0.1:PORT/unsized/ for the same files sent without a Content-Length).
"""
import functools
import http.server
import sys


class Handler(http.server.SimpleHTTPRequestHandler):
    def log_message(self, format, *args):
        pass

    # Below /unsized/ the same files come without their length, as from a server that streams them.
    def translate_path(self, path):
        return super().translate_path(path[len("/unsized"):] if path.startswith("/unsized/") else path)

    def send_header(self, keyword, value):
        if keyword != "Content-Length" or not self.path.startswith("/unsized/"):
            super().send_header(keyword, value)


server = http.server.ThreadingHTTPServer(
    ('127.0.0.1', int(sys.argv[2]) if len(sys.argv) > 2 else 0),
    functools.partial(Handler, directory=sys.argv[1]))
print(server.server_address[1], flush=True)
server.serve_forever()

#!/usr/bin/env python3
# Stand-in for the update server that VersionPruefen (frmMain.8.vb) asks for version.txt.
# The start command points http_proxy at this loopback port; a proxy receives the absolute URL,
# so every GET is answered with the text of the version file named on the command line.
# Usage: updateserver.py PORT VERSIONFILE
import http.server, sys

class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        if not self.path.endswith("/version.txt"):
            self.send_error(404)
            return
        body = open(sys.argv[2], "rb").read().strip()
        self.send_response(200)
        self.send_header("Content-Type", "text/plain")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

http.server.HTTPServer(("127.0.0.1", int(sys.argv[1])), Handler).serve_forever()

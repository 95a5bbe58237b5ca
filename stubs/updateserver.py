#!/usr/bin/env python3
# Stand-in for the update server that VersionPruefen (frmMain.Einstellungen.vb) asks for version.txt.
# The start command points http_proxy at this loopback port; a proxy receives the absolute URL,
# so a GET for .../version.txt is answered with the text of the version file named on the
# command line, and every other GET (web pictures) is passed on to the host it names, without
# a proxy, with that host's status and body.
# Usage: updateserver.py PORT VERSIONFILE
import http.server, sys, urllib.request, urllib.error

direct = urllib.request.build_opener(urllib.request.ProxyHandler({}))

class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        if self.path.endswith("/version.txt"):
            status, ctype, body = 200, "text/plain", open(sys.argv[2], "rb").read().strip()
        else:
            try:
                with direct.open(self.path) as answer:
                    status, ctype, body = answer.status, answer.headers.get("Content-Type"), answer.read()
            except urllib.error.HTTPError as e:
                status, ctype, body = e.code, e.headers.get("Content-Type"), e.read()
            except (urllib.error.URLError, ValueError) as e:
                self.send_error(502, str(e))
                return
        self.send_response(status)
        if ctype:
            self.send_header("Content-Type", ctype)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

http.server.HTTPServer(("127.0.0.1", int(sys.argv[1])), Handler).serve_forever()

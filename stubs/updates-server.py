#!/usr/bin/env python3
"""Stand-in for the vendor's updates server that the Junk Files Cleaner asks in Help > Check for updates
(Program.ProductUpdatesUrl, read with System.Net.WebClient). It answers every GET whose path ends in the given
file's name with that file, anything else with 404. The program reaches it as its HTTP proxy, so the address in
the code stays as it is: start the program with http_proxy=http://127.0.0.1:PORT/ (Mono's WebClient takes its
proxy from http_proxy), or set <system.net><defaultProxy><proxy proxyaddress="..."/> in its .config.

    python3 stubs/updates-server.py UPDATES_FILE [PORT]      (PORT defaults to 8080; 0 picks a free one)

It prints the port it listens on, then one line per request."""
import http.server
import os
import sys
import urllib.parse


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        # Through a proxy the request names the whole address; its path is what is compared.
        path = urllib.parse.urlsplit(self.path).path
        if path.endswith("/" + os.path.basename(sys.argv[1])):
            with open(sys.argv[1], "rb") as f:
                body = f.read()
            self.send_response(200)
            self.send_header("Content-Type", "text/xml")
        else:
            body = b""
            self.send_response(404)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def log_message(self, format, *args):
        print(format % args, flush=True)


server = http.server.HTTPServer(("127.0.0.1", int(sys.argv[2]) if len(sys.argv) > 2 else 8080), Handler)
print(server.server_address[1], flush=True)
server.serve_forever()

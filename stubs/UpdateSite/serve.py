#!/usr/bin/env python3
"""Stand-in for the program's update web site, which is not reachable here.

Serves the version page in this folder on loopback. The program asks for the page by its real
address; started with http_proxy pointing here, every request reaches this server, which answers
with the page whatever the path (a request for any other name gets 404).

Usage: python3 serve.py [port]     (default 8765)
"""
import http.server
import os
import sys

PAGE = os.path.join(os.path.dirname(os.path.abspath(__file__)), "PublicDistributionListBuilder.html")


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        if not self.path.split("?")[0].endswith(os.path.basename(PAGE)):
            self.send_error(404)
            return
        with open(PAGE, "rb") as f:
            body = f.read()
        self.send_response(200)
        self.send_header("Content-Type", "text/html")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)


port = int(sys.argv[1]) if len(sys.argv) > 1 else 8765
http.server.ThreadingHTTPServer(("127.0.0.1", port), Handler).serve_forever()

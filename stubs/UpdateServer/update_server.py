#!/usr/bin/env python3
"""Stand-in for the product's update server: serves one update XML file on this machine.

Usage: update_server.py XML_FILE [PORT]  (default port 8765, address 127.0.0.1)
Every GET answers with the file's current content, so a caller may rewrite the file between requests.
Point the program at it with the setting that Urls.Update reads (see README).
"""
import http.server
import sys

xml_file = sys.argv[1]
port = int(sys.argv[2]) if len(sys.argv) > 2 else 8765


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        with open(xml_file, "rb") as f:
            body = f.read()
        self.send_response(200)
        self.send_header("Content-Type", "text/xml")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def log_message(self, *args):
        pass


http.server.HTTPServer(("127.0.0.1", port), Handler).serve_forever()

"""Replacement for the maker's product-version feed, which cannot be reached from here.

Listens on 127.0.0.1 at the port given first on the command line and answers
GET /ProductVersions.aspx?product=NAME with <RenvoRio> holding a <Product name=... version=...>
for each line "NAME VERSION" of the data file (second argument, default product-versions.txt
beside this file) whose name matches NAME, ignoring case. The file is read on every request.
LantaZa reaches it through http_proxy=http://127.0.0.1:PORT, as it asks for the maker's address.
"""
import os
import sys
from http.server import BaseHTTPRequestHandler, HTTPServer
from urllib.parse import parse_qs, urlsplit
from xml.sax.saxutils import quoteattr

DATA = sys.argv[2] if len(sys.argv) > 2 else os.path.join(os.path.dirname(os.path.abspath(__file__)), "product-versions.txt")


class Feed(BaseHTTPRequestHandler):
    def do_GET(self):
        url = urlsplit(self.path)
        if not url.path.lower().endswith("/productversions.aspx"):
            self.send_error(404)
            return
        wanted = parse_qs(url.query).get("product", [""])[0].lower()
        with open(DATA, encoding="utf-8") as data:
            rows = [line.split() for line in data]
        products = "".join("<Product name=%s version=%s />" % (quoteattr(row[0]), quoteattr(row[1]))
                           for row in rows if len(row) == 2 and row[0].lower() == wanted)
        body = ("<RenvoRio>%s</RenvoRio>" % products if products else "<RenvoRio/>").encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)


if __name__ == "__main__":
    HTTPServer(("127.0.0.1", int(sys.argv[1])), Feed).serve_forever()

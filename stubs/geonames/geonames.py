#!/usr/bin/env python3
# Stand-in for the GeoNames postal code search web service (postalCodeSearch, XML answer) that
# 091_TorvozoAddressProviderGeonames queries. It listens on 127.0.0.1 only and answers from the
# data file beside it, postalcodes.txt (tab-separated: country code, postal code, place name,
# admin name 1, admin code 1, admin name 2, admin code 2, admin name 3, admin code 3, latitude,
# longitude). Usage: geonames.py [port] (default 8091).
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from pathlib import Path
from urllib.parse import urlsplit, parse_qs
from xml.sax.saxutils import escape

FIELDS = ["countryCode", "postalcode", "name", "adminName1", "adminCode1", "adminName2",
          "adminCode2", "adminName3", "adminCode3", "lat", "lng"]
ROWS = [dict(zip(FIELDS, line.split("\t")))
        for line in (Path(__file__).parent / "postalcodes.txt").read_text(encoding="utf-8").splitlines()
        if line.strip() and not line.startswith("#")]


def search(country, postalcode, max_rows):
    found = [r for r in ROWS
             if (not country or r["countryCode"].lower() == country.lower())
             and (not postalcode or r["postalcode"].lower() == postalcode.lower())]
    return len(found), found[:max_rows]


class Handler(BaseHTTPRequestHandler):
    def do_GET(self):
        url = urlsplit(self.path)
        if url.path.rstrip("/") != "/postalCodeSearch":
            self.send_error(404)
            return
        query = {k: v[0].strip() for k, v in parse_qs(url.query).items()}
        if not query.get("postalcode"):
            body = '<geonames><status message="invalid parameters" value="14"/></geonames>'
        else:
            total, rows = search(query.get("country", ""), query.get("postalcode", ""),
                                 int(query.get("maxRows", "10") or 10))
            codes = "".join("<code>" + "".join("<%s>%s</%s>" % (f, escape(r[f]), f)
                                               for f in ("postalcode", "name", "countryCode", "lat", "lng",
                                                         "adminCode1", "adminName1", "adminCode2",
                                                         "adminName2", "adminCode3", "adminName3") if r.get(f))
                            + "</code>" for r in rows)
            body = "<geonames><totalResultsCount>%d</totalResultsCount>%s</geonames>" % (total, codes)
        data = ('<?xml version="1.0" encoding="UTF-8" standalone="no"?>\n' + body).encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/xml;charset=UTF-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def log_message(self, *args):
        pass


if __name__ == "__main__":
    ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1]) if len(sys.argv) > 1 else 8091), Handler).serve_forever()

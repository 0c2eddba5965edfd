#!/usr/bin/env python3
"""HTTP stand-in for the web servers the program and its libraries call.

What it is: a small HTTP server (Python 3 standard library only) listening on 127.0.0.1 that
takes the place of the outside servers, which cannot be reached here.  The program reaches it as
its HTTP proxy (run it with http_proxy=http://127.0.0.1:<port>; Mono's WebRequest honours it), so
every http:// request arrives here with its full URL, whatever host it names.  It answers by host
and path (SERVICES below; add an entry to stand in for another page or a SOAP service):

  www.calvirix.example/proyectos/bug.asp       error report of actualizacion.ErrorReportForm:
                                               appends the posted fields, one JSON line per
                                               report, to <dir>/bug_reports.txt; answers 200.
  www.calvirix.example/proyectos/version.asp   update check of actualizacion.ventana_act:
      ?programa=N                              answers "<newest version>\\n<file name>" for
                                               program N from the data file ("0\\n" if unknown).
  www.calvirix.example/proyectos/descarga.asp  serves the file of program N's newest version.
      ?programa=N
  www.calvirix.com/SWZallalia/service1.asmx    ServicioFTP.Service1 (SOAP 1.1), the licence server:
                                               it knows no key, so CompruebaPass answers -1,
                                               UpdatePass 0 and PuedepedirMaps "err", always.
                                               Its data operations work on a store kept in
                                               <dir>/servicioftp.json (first copied from
                                               stubs/data/servicioftp.json): RellenaCombo (the
                                               groups, each ending in a line feed), Inserta (adds a
                                               record, returns its id), SacaArchivos (the records as
                                               "name*kind*description*group*id" lines, each ending
                                               in a line feed), getPassFTP (the FTP account's
                                               password), DameVersion.

The map services of MPNet (SOAP 1.1, namespace http://s.mappoint.net/mappoint-30/), a plain
stand-in of a map server; the Route service is not stood in for (the program never calls it):
  findv3.staging.mappoint.net/Find-30/FindService.asmx  (wrapped calls)
      Find           places of the gazetteer whose name holds InputPlace
      FindAddress    street addresses whose fields hold the given street, city, province,
                     postal code and country
      FindNearby     places of interest of the filter's kind within Distance km of LatLong
                     all answer FindResults (NumberFound and Results, always present), from the
                     gazetteer stubs/data/nomenclator.txt (or $HTTP_STANDIN_GAZETTEER).
  renderv3.staging.mappoint.net/Render-30/RenderService.asmx  (bare calls)
      GetMap         one MapImage per view, whose MimeData holds a blank PNG of the requested
                     Format Width x Height (296 x 240 when not sent)
      ConvertToLatLong  latitude and longitude of each pixel for the view (bounding locations:
                     their box stretched over width x height, north up; by scale: 1:MapScale at
                     96 dpi around the centre point)

The data file (default stubs/data/actualizaciones.txt) has one line per program:
"<program> <newest version> <file>", the file relative to the data file's folder.

Usage: http_standin.py [--port N] [--dir DIR] [--updates FILE]
  --port     port to listen on (default $HTTP_STANDIN_PORT, else 0: a free port is chosen)
  --dir      folder for what it keeps: bug_reports.txt, and http_standin.port (the port
             in use, written once it listens) (default $STANDINS_DIR, else stubs/run)
  --updates  the update data file (default $HTTP_STANDIN_UPDATES, else the one in stubs/data)
The first line it prints is "http_standin listening on 127.0.0.1:<port>".
"""

import argparse
import base64
import json
import os
import re
import shutil
import sys
import threading
import xml.etree.ElementTree as ET
from xml.sax.saxutils import escape
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qsl, urlsplit

HERE = os.path.dirname(os.path.abspath(__file__))
CONFIG = {}
LOCK = threading.Lock()


def read_updates():
    """Program number -> (newest version, path of the file to download)."""
    updates = {}
    path = CONFIG["updates"]
    with open(path, encoding="utf-8") as f:
        for line in f:
            parts = line.split(None, 2)
            if len(parts) == 3 and not line.startswith("#"):
                updates[parts[0]] = (int(parts[1]),
                                     os.path.join(os.path.dirname(path), parts[2].strip()))
    return updates


def bug_report(req, query, body):
    fields = dict(parse_qsl(body.decode("utf-8"), keep_blank_values=True))
    with LOCK, open(os.path.join(CONFIG["dir"], "bug_reports.txt"), "a", encoding="utf-8") as f:
        f.write(json.dumps(fields) + "\n")
    return 200, "text/html", b"ok"


def version(req, query, body):
    found = read_updates().get(query.get("programa", ""))
    if found is None:
        return 200, "text/plain", b"0\n"
    return 200, "text/plain", ("%d\n%s" % (found[0], os.path.basename(found[1]))).encode("utf-8")


def download(req, query, body):
    found = read_updates().get(query.get("programa", ""))
    if found is None:
        return 404, "text/plain", b"no such program"
    with open(found[1], "rb") as f:
        return 200, "application/octet-stream", f.read()


SOAP_ENV = "http://schemas.xmlsoap.org/soap/envelope/"


def xml_text(body):
    """The request as text, without the references to control characters (XML 1.0 forbids them;
    .NET writes them for a key read from a binary file, and its servers read them)."""
    return re.sub(r"&#(x0*[0-8bBcCeEfF]|x0*1[0-9a-fA-F]|0*[0-8]|0*1[1245-9]|0*2[0-9]|0*3[01]);",
                  "", body.decode("utf-8-sig"))


def soap_call(body):
    """The SOAP body's first element: (its local name, {child local name: text})."""
    call = ET.fromstring(xml_text(body)).find("{%s}Body" % SOAP_ENV)[0]
    args = {child.tag.split("}")[-1]: child.text or "" for child in call}
    return call.tag.split("}")[-1], args


def soap_reply(inner):
    data = ('<?xml version="1.0" encoding="utf-8"?><soap:Envelope xmlns:soap="%s"><soap:Body>%s'
            '</soap:Body></soap:Envelope>' % (SOAP_ENV, inner)).encode("utf-8")
    return 200, "text/xml; charset=utf-8", data


FTP_NS = "http://zallalia.com/SWYausetmap/Service1"


def servicio_ftp(req, query, body):
    method, args = soap_call(body)
    path = os.path.join(CONFIG["dir"], "servicioftp.json")
    with LOCK:
        if not os.path.exists(path):
            shutil.copy(os.path.join(HERE, "data", "servicioftp.json"), path)
        with open(path, encoding="utf-8") as f:
            store = json.load(f)
        if method == "CompruebaPass":
            result = "-1"  # no key is known
        elif method == "UpdatePass":
            result = "0"
        elif method == "PuedepedirMaps":
            result = "err"
        elif method == "getPassFTP":
            result = escape(store["ftp_password"])
        elif method == "RellenaCombo":
            result = escape("".join(g + "\n" for g in store["grupos"]))
        elif method == "SacaArchivos":
            result = escape("".join("%s*%s*%s*%s*%d\n" % (r["nombre"], r["tipo"], r["descripcion"],
                                                          r["grupo"], r["id"])
                                    for r in store["archivos"]))
        elif method == "DameVersion":
            result = "<a>%s</a><b>%s</b>" % tuple(store["version"])
        elif method == "Inserta":
            ident = max([r["id"] for r in store["archivos"]] + [0]) + 1
            store["archivos"].append({"nombre": args["nbfix"], "tipo": args["tipo"], "id": ident,
                                      "descripcion": args["descripcion"], "grupo": args["grupo"]})
            with open(path, "w", encoding="utf-8") as f:
                json.dump(store, f, indent=1)
            result = str(ident)
        else:
            return 500, "text/plain", b"unknown method " + method.encode()
    return soap_reply('<%sResponse xmlns="%s"><%sResult>%s</%sResult></%sResponse>'
                      % (method, FTP_NS, method, result, method, method))


# (host, path) -> handler(request, query dict, body bytes) -> (status, content type, bytes)
SERVICES = {
    ("www.calvirix.example", "/proyectos/bug.asp"): bug_report,
    ("www.calvirix.example", "/proyectos/version.asp"): version,
    ("www.calvirix.example", "/proyectos/descarga.asp"): download,
    ("www.calvirix.com", "/SWZallalia/service1.asmx"): servicio_ftp,
}


# --- MPNet map services (Find and Render) ------------------------------------------------------

MP_NS = "http://s.mappoint.net/mappoint-30/"
XSI = "http://www.w3.org/2001/XMLSchema-instance"


def local(elem):
    return elem.tag.split("}")[-1]


def child(elem, name):
    """The child element of that local name, or None."""
    for c in (elem if elem is not None else []):
        if local(c) == name:
            return c
    return None


def text(elem, name, default=""):
    c = child(elem, name)
    return c.text or default if c is not None else default


def fold(value):
    """Lower case without accents, for matching names."""
    import unicodedata
    return "".join(ch for ch in unicodedata.normalize("NFD", value.casefold())
                   if unicodedata.category(ch) != "Mn").strip()


def gazetteer():
    entries = []
    with open(CONFIG["gazetteer"], encoding="utf-8") as f:
        for line in f:
            if line.strip() and not line.startswith("#"):
                kind, name, lat, lon, street, city, prov, postal, country = \
                    line.rstrip("\n").split("\t")
                entries.append(dict(kind=kind, name=name, lat=float(lat), lon=float(lon),
                                    street=street, city=city, prov=prov, postal=postal,
                                    country=country))
    return entries


def distance_km(lat1, lon1, lat2, lon2):
    import math
    p1, p2 = math.radians(lat1), math.radians(lat2)
    h = (math.sin((p2 - p1) / 2) ** 2
         + math.cos(p1) * math.cos(p2) * math.sin(math.radians(lon2 - lon1) / 2) ** 2)
    return 2 * 6371.0 * math.asin(math.sqrt(h))


def latlong_xml(lat, lon):
    return "<LatLong><Latitude>%r</Latitude><Longitude>%r</Longitude></LatLong>" % (lat, lon)


def find_results(found):
    """found: [(score, entry)], best first."""
    items = "".join("<FindResult><Score>%r</Score><FoundLocation><Entity><DisplayName>%s"
                    "</DisplayName></Entity>%s</FoundLocation></FindResult>"
                    % (score, escape(e["name"] if e["kind"] != "Lugar"
                                     else "%s, %s, %s" % (e["name"], e["prov"], e["country"])),
                       latlong_xml(e["lat"], e["lon"]))
                    for score, e in found)
    return "<NumberFound>%d</NumberFound><Results>%s</Results>" % (len(found), items)


def mappoint_find(req, query, body):
    method, _ = soap_call(body)
    spec = child(ET.fromstring(xml_text(body)).find("{%s}Body" % SOAP_ENV)[0], "specification")
    found = []
    if method == "Find":
        wanted = fold(text(spec, "InputPlace"))
        for e in gazetteer():
            if e["kind"] == "Lugar" and wanted and wanted in fold(e["name"]):
                found.append((1.0 if wanted == fold(e["name"]) else 0.8, e))
    elif method == "FindAddress":
        addr = child(spec, "InputAddress")
        fields = [("AddressLine", "street"), ("PrimaryCity", "city"), ("Subdivision", "prov"),
                  ("PostalCode", "postal"), ("CountryRegion", "country")]
        asked = [(fold(text(addr, tag)), key) for tag, key in fields if fold(text(addr, tag))]
        for e in gazetteer():
            if e["kind"] == "Calle" and asked and all(v in fold(e[k]) for v, k in asked):
                found.append((1.0, e))
    elif method == "FindNearby":
        point = child(spec, "LatLong")
        lat, lon = float(text(point, "Latitude", "0")), float(text(point, "Longitude", "0"))
        radius = float(text(spec, "Distance", "0"))
        kind = text(child(spec, "Filter"), "EntityTypeName")
        for e in gazetteer():
            d = distance_km(lat, lon, e["lat"], e["lon"])
            if e["kind"] == kind and d <= radius:
                found.append((1.0 - d / (radius or 1.0), e))
    else:
        return 500, "text/plain", b"unknown method " + method.encode()
    found.sort(key=lambda f: -f[0])
    return soap_reply('<%sResponse xmlns="%s"><%sResult>%s</%sResult></%sResponse>'
                      % (method, MP_NS, method, find_results(found), method, method))


def blank_png(width, height):
    """A white RGB PNG of that size (PNG written with zlib)."""
    import struct
    import zlib

    def chunk(kind, data):
        return (struct.pack(">I", len(data)) + kind + data
                + struct.pack(">I", zlib.crc32(kind + data) & 0xffffffff))
    rows = (b"\0" + b"\xff" * (3 * width)) * height
    return (b"\x89PNG\r\n\x1a\n" + chunk(b"IHDR", struct.pack(">IIBBBBB", width, height, 8, 2, 0, 0, 0))
            + chunk(b"IDAT", zlib.compress(rows, 9)) + chunk(b"IEND", b""))


def view_to_latlong(view, width, height):
    """For a MapView element and image size: a function pixel (x, y) -> (lat, lon)."""
    import math
    kind = (view.get("{%s}type" % XSI) or "").split(":")[-1]
    if kind == "ViewByBoundingLocations":
        points = [child(loc, "LatLong") for loc in child(view, "Locations")]
        lats = [float(text(p, "Latitude", "0")) for p in points]
        lons = [float(text(p, "Longitude", "0")) for p in points]
        north, south, west, east = max(lats), min(lats), min(lons), max(lons)
    elif kind == "ViewByScale":
        centre = child(view, "CenterPoint")
        lat, lon = float(text(centre, "Latitude", "0")), float(text(centre, "Longitude", "0"))
        metres = float(text(view, "MapScale", "0")) * 0.0254 / 96  # ground metres per pixel
        dlat = metres / 111320.0
        dlon = metres / (111320.0 * max(math.cos(math.radians(lat)), 1e-6))
        north, south = lat + dlat * height / 2, lat - dlat * height / 2
        west, east = lon - dlon * width / 2, lon + dlon * width / 2
    else:
        raise ValueError("view not stood in for: " + kind)
    return lambda x, y: (north - (north - south) * y / height, west + (east - west) * x / width)


def mappoint_render(req, query, body):
    method = (req.headers.get("SOAPAction") or "").strip('"').rsplit("/", 1)[-1]
    parts = {local(e): e for e in ET.fromstring(xml_text(body)).find("{%s}Body" % SOAP_ENV)}
    if method == "GetMap":
        spec = parts["specification"]
        form = child(child(spec, "Options"), "Format")
        width, height = int(text(form, "Width", "296")), int(text(form, "Height", "240"))
        image = ("<MapImage><MimeData><Bits>%s</Bits><MimeType>image/png</MimeType></MimeData>"
                 "</MapImage>" % base64.b64encode(blank_png(width, height)).decode("ascii"))
        result = image * max(1, len(child(spec, "Views")))
    elif method == "ConvertToLatLong":
        width, height = int(parts["width"].text), int(parts["height"].text)
        to_latlong = view_to_latlong(parts["view"], width, height)
        result = "".join(latlong_xml(*to_latlong(int(text(p, "X", "0")), int(text(p, "Y", "0"))))
                         for p in parts["pixels"])
    else:
        return 500, "text/plain", b"unknown method " + method.encode()
    return soap_reply('<%sResult xmlns="%s">%s</%sResult>' % (method, MP_NS, result, method))


SERVICES.update({
    ("findv3.staging.mappoint.net", "/Find-30/FindService.asmx"): mappoint_find,
    ("renderv3.staging.mappoint.net", "/Render-30/RenderService.asmx"): mappoint_render,
})


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"  # answers Expect: 100-continue, keeps connections alive

    def answer(self):
        url = urlsplit(self.path)
        host = (url.hostname or self.headers.get("Host", "").split(":")[0]).lower()
        body = self.rfile.read(int(self.headers.get("Content-Length") or 0))
        service = SERVICES.get((host, url.path))
        if service is None:
            status, kind, data = 404, "text/plain", b"not stood in: " + self.path.encode()
        else:
            status, kind, data = service(self, dict(parse_qsl(url.query)), body)
        self.send_response(status)
        self.send_header("Content-Type", kind)
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    do_GET = do_POST = answer

    def log_message(self, fmt, *args):
        sys.stderr.write("http_standin: " + (fmt % args) + "\n")


def main():
    p = argparse.ArgumentParser(description="HTTP stand-in for the program's web servers")
    p.add_argument("--port", type=int, default=int(os.environ.get("HTTP_STANDIN_PORT") or 0))
    p.add_argument("--dir", default=os.environ.get("STANDINS_DIR") or os.path.join(HERE, "run"))
    p.add_argument("--updates", default=os.environ.get("HTTP_STANDIN_UPDATES")
                   or os.path.join(HERE, "data", "actualizaciones.txt"))
    a = p.parse_args()
    CONFIG.update(dir=os.path.abspath(a.dir), updates=os.path.abspath(a.updates))
    CONFIG["gazetteer"] = os.path.abspath(os.environ.get("HTTP_STANDIN_GAZETTEER")
                                          or os.path.join(HERE, "data", "nomenclator.txt"))
    os.makedirs(CONFIG["dir"], exist_ok=True)
    server = ThreadingHTTPServer(("127.0.0.1", a.port), Handler)
    port = server.server_address[1]
    with open(os.path.join(CONFIG["dir"], "http_standin.port"), "w") as f:
        f.write("%d\n" % port)
    print("http_standin listening on 127.0.0.1:%d" % port, flush=True)
    server.serve_forever()


if __name__ == "__main__":
    main()

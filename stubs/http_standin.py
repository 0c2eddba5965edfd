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
import json
import os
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


def soap_call(body):
    """The SOAP body's first element: (its local name, {child local name: text})."""
    call = ET.fromstring(body).find("{%s}Body" % SOAP_ENV)[0]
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
    os.makedirs(CONFIG["dir"], exist_ok=True)
    server = ThreadingHTTPServer(("127.0.0.1", a.port), Handler)
    port = server.server_address[1]
    with open(os.path.join(CONFIG["dir"], "http_standin.port"), "w") as f:
        f.write("%d\n" % port)
    print("http_standin listening on 127.0.0.1:%d" % port, flush=True)
    server.serve_forever()


if __name__ == "__main__":
    main()

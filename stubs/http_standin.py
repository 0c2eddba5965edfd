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
import sys
import threading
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


# (host, path) -> handler(request, query dict, body bytes) -> (status, content type, bytes)
SERVICES = {
    ("www.calvirix.example", "/proyectos/bug.asp"): bug_report,
    ("www.calvirix.example", "/proyectos/version.asp"): version,
    ("www.calvirix.example", "/proyectos/descarga.asp"): download,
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

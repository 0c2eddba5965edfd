#!/usr/bin/env python3
"""GPS receiver stand-in: takes the place of the receiver on the serial port (there is none here).

It opens a pseudo-terminal in raw mode, makes its path known through a symlink (the path that
AXMSCOMM_PORT<n> points COM n at) and speaks, as --mode says, the protocol the program's transfer
code uses. Only the Garmin binary protocol is written; the dispatch in MODOS takes a Magellan or
NMEA class later. It sends the waypoints, routes and tracks of a data file
(stubs/data/gps_datos.json) and appends what the program uploads to a file (one JSON line each).

    python3 stubs/gps_standin.py --link /tmp/gps --mode garmin [--datos F] [--recibido F] [--log F]
"""
import argparse, json, os, pty, select, signal, struct, sys, termios, tty

AQUI = os.path.dirname(os.path.abspath(__file__))
DLE, ETX = 0x10, 0x03


def log(*a):
    print(*a, file=sys.stderr, flush=True)


class Garmin:
    """Garmin binary protocol, as the program's Desc*Garmin / Envia*Garmin classes use it."""
    # a message starting DLE and one of these ids is a whole packet; anything else is a tail
    # (the end of a packet: its checksum byte, DLE ETX) whose last byte names what it is
    PAQUETES = {0x23, 0x1D, 0x1E, 0x62, 0x63, 0x22, 0xFE}
    CMD_WPT, CMD_RTE, CMD_TRK = 7, 4, 6

    def __init__(self, datos, escribe, recibido):
        self.datos, self.escribe, self.recibido = datos, escribe, recibido
        self.buf = bytearray()
        self.cola = []  # packets still to send, one per ACK

    # --- packets ---
    @staticmethod
    def paquete(pid, data=b""):
        cuerpo = bytes([pid, len(data)]) + bytes(data)
        cs = (-sum(cuerpo)) & 0xFF
        out = bytearray([DLE])
        for b in cuerpo + bytes([cs]):
            out.append(b)
            if b == DLE:
                out.append(DLE)
        return bytes(out + bytes([DLE, ETX]))

    def ack(self, pid):
        return self.paquete(0x06, bytes([pid, 0]))

    @staticmethod
    def semi(grados):
        return int(round(grados * 2 ** 31 / 180.0))

    def d108(self, w):
        # class, colour, display, attr, symbol(2), subclass(18), lat, lon, alt, depth, dist,
        # state(2), country(2), ident; depth and distance are 0 (1e25 holds a 0x10 byte)
        return (bytes([0, 0xFF, 0, 0x60, 0x12, 0]) + bytes(18) +
                struct.pack("<iif", self.semi(w["lat"]), self.semi(w["lon"]), float(w["alt"])) +
                bytes(8) + b"  " + b"  " + w["nombre"].encode("cp1252") + b"\0" + b"\0\0")

    def d301(self, p, nuevo):
        return struct.pack("<iiIffB", self.semi(p["lat"]), self.semi(p["lon"]), 0,
                           float(p["alt"]), 0.0, 1 if nuevo else 0)

    # --- reading the program's messages ---
    def mensajes(self):
        while self.buf:
            b = self.buf
            if b[0] == DLE and len(b) > 1 and b[1] in self.PAQUETES:
                # DLE id size data(stuffed) cs DLE ETX; the size byte is sent as it is
                if len(b) < 3:
                    return
                data, i = bytearray(), 3
                while True:
                    if i >= len(b):
                        return
                    if b[i] == DLE:
                        if i + 1 >= len(b):
                            return
                        if b[i + 1] == ETX:
                            break
                        i += 1  # doubled DLE
                    data.append(b[i])
                    i += 1
                pid = b[1]
                del self.buf[:i + 2]
                yield ("paquete", pid, bytes(data[:-1]))
            else:
                j = b.find(bytes([DLE, ETX]))
                if j < 0:
                    return
                cola = bytes(b[:j])
                del self.buf[:j + 2]
                yield ("cola", cola[-1] if cola else None, cola)

    def recibe(self, datos):
        self.buf += datos
        for tipo, cod, crudo in self.mensajes():
            if tipo == "paquete":
                self.paquete_recibido(cod, crudo)
            else:
                self.cola_recibida(cod)

    def manda(self, *paquetes):
        self.escribe(b"".join(paquetes))

    def paquete_recibido(self, pid, data):
        if pid == 0xFE:  # Product request: ACK and Product_Data (no 0x10 byte in either)
            desc = b"eTrex Zallalia Software Version 2.10\0"
            pd = struct.pack("<hh", 130, 210) + desc
            while 0x10 in self.paquete(0xFF, pd)[1:-2]:
                desc = b" " + desc
                pd = struct.pack("<hh", 130, 210) + desc
            self.manda(self.ack(0xFE), self.paquete(0xFF, pd))
            return
        item = None
        if pid in (0x23, 0x1E):  # D108 waypoint (alone, or a route's point)
            lat, lon, alt = struct.unpack_from("<iif", data, 24)
            nombre = data[48:].split(b"\0")[0].decode("cp1252")
            item = {"tipo": "waypoint" if pid == 0x23 else "punto_ruta", "nombre": nombre,
                    "lat": round(lat * 180.0 / 2 ** 31, 6), "lon": round(lon * 180.0 / 2 ** 31, 6),
                    "alt": round(alt, 1)}
        elif pid == 0x1D:  # D202 route header
            item = {"tipo": "ruta", "nombre": data.split(b"\0")[0].decode("cp1252")}
        elif pid == 0x63:  # D310 track header
            item = {"tipo": "track", "nombre": data[2:].split(b"\0")[0].decode("cp1252")}
        elif pid == 0x22:  # D301 track point
            lat, lon, _t, alt = struct.unpack_from("<iiIf", data, 0)
            item = {"tipo": "punto_track", "lat": round(lat * 180.0 / 2 ** 31, 6),
                    "lon": round(lon * 180.0 / 2 ** 31, 6), "alt": round(alt, 1)}
        if item is not None:
            with open(self.recibido, "a", encoding="utf-8") as f:
                f.write(json.dumps(item, ensure_ascii=False) + "\n")
            log("recibido", item)
        self.manda(self.ack(pid))

    def cola_recibida(self, cod):
        d = self.datos
        if cod == 0xF9:  # ACK of Product_Data: the Protocol_Array alone
            protos = [(b"P", 0), (b"L", 1), (b"A", 10), (b"A", 100), (b"D", 108), (b"A", 200),
                      (b"D", 202), (b"D", 108), (b"D", 210), (b"A", 301), (b"D", 310), (b"D", 301)]
            self.manda(self.paquete(0xFD, b"".join(t + struct.pack("<H", n) for t, n in protos)))
        elif cod == 0xFB:  # ACK of Protocol_Array: nothing
            pass
        elif cod in (0xED, 0xF0, 0xEE):  # download commands: ACK, Records, then one packet per ACK
            if cod == 0xED:
                self.cola = [self.paquete(0x23, self.d108(w)) for w in d["waypoints"]]
                fin = self.CMD_WPT
            elif cod == 0xF0:
                self.cola = []
                for r in d["rutas"]:
                    self.cola.append(self.paquete(0x1D, r["nombre"].encode("cp1252") + b"\0"))  # D202
                    for k, p in enumerate(r["puntos"]):
                        if k:
                            self.cola.append(self.paquete(0x62, bytes(21)))
                        self.cola.append(self.paquete(0x1E, self.d108(p)))
                fin = self.CMD_RTE
            else:
                self.cola = []
                for t in d["tracks"]:
                    self.cola.append(self.paquete(0x63, bytes([1, 0xFF]) + t["nombre"].encode("cp1252") + b"\0"))
                    self.cola += [self.paquete(0x22, self.d301(p, k == 0)) for k, p in enumerate(t["puntos"])]
                fin = self.CMD_TRK
            self.cola.append(self.paquete(0x0C, struct.pack("<H", fin)))
            self.manda(self.ack(0x0A), self.paquete(0x1B, struct.pack("<H", len(self.cola) - 1)))
        elif cod in (0xDD, 0xD5, 0xDB, 0x96, 0xDA, 0x95):  # ACK of Records / of a record: next
            if self.cola:
                self.manda(self.cola.pop(0))
        elif cod == 0xEC:  # ACK of Xfer_Cmplt: the download is over
            self.cola = []
        elif cod in (0xE1, 0xC6, 0xEB):  # upload command, upload end: ACK
            self.manda(self.ack(0x0A if cod != 0xEB else 0x0C))
        else:
            log("desconocido", cod)


class Magellan:
    """Magellan $PMGN sentences (Desc*/Envia*Magellan): not written yet."""


class Nmea:
    """Stream of NMEA sentences (the navigation panel, Form1.NMEA2): not written yet."""


MODOS = {"garmin": Garmin, "magellan": Magellan, "nmea": Nmea}


def main():
    ap = argparse.ArgumentParser(description="GPS receiver stand-in on a pseudo-terminal")
    ap.add_argument("--mode", choices=sorted(MODOS), default="garmin")
    ap.add_argument("--link", required=True, help="symlink made to the pty (AXMSCOMM_PORT<n>)")
    ap.add_argument("--datos", default=os.path.join(AQUI, "data", "gps_datos.json"))
    ap.add_argument("--recibido", default=os.path.join(AQUI, "run", "gps_recibido.jsonl"))
    ap.add_argument("--log", help="log of the bytes both ways (default: stderr)")
    a = ap.parse_args()
    if a.log:
        sys.stderr = open(a.log, "a", buffering=1)
    if not hasattr(MODOS[a.mode], "recibe"):
        sys.exit("modo %s: aún no escrito" % a.mode)
    with open(a.datos, encoding="utf-8") as f:
        datos = json.load(f)
    os.makedirs(os.path.dirname(os.path.abspath(a.recibido)), exist_ok=True)
    maestro, esclavo = pty.openpty()
    tty.setraw(esclavo)
    at = termios.tcgetattr(esclavo)
    at[3] &= ~termios.ECHO
    termios.tcsetattr(esclavo, termios.TCSANOW, at)
    nombre = os.ttyname(esclavo)
    if os.path.lexists(a.link):
        os.remove(a.link)
    os.symlink(nombre, a.link)
    log("gps_standin", a.mode, a.link, "->", nombre)

    def escribe(b):
        log("->", b.hex(" "))
        os.write(maestro, b)

    modo = MODOS[a.mode](datos, escribe, a.recibido)
    signal.signal(signal.SIGTERM, lambda *_: sys.exit(0))
    try:
        while True:  # the slave end stays open here, so the program can close and reopen it
            r, _, _ = select.select([maestro], [], [], 1.0)
            if r:
                b = os.read(maestro, 4096)
                log("<-", b.hex(" "))
                modo.recibe(b)
    except KeyboardInterrupt:
        pass
    finally:
        if os.path.islink(a.link) and os.readlink(a.link) == nombre:
            os.remove(a.link)


if __name__ == "__main__":
    main()

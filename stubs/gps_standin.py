#!/usr/bin/env python3
"""GPS receiver stand-in: takes the place of the receiver on the serial port (there is none here).

It opens a pseudo-terminal in raw mode, makes its path known through a symlink (the path that
AXMSCOMM_PORT<n> points COM n at) and speaks, as --mode says, the protocol the program's transfer
code uses: garmin (binary packets), magellan ($PMGN sentences) or nmea (a stream of $GPRMC, $GPGGA
and $GPGSV, moving along the first track). It sends the waypoints, routes and tracks of a data file
(stubs/data/gps_datos.json) and appends what the program uploads to a file (one JSON line each).

    python3 stubs/gps_standin.py --link /tmp/gps --mode garmin|magellan|nmea [--datos F] [--recibido F] [--log F]
"""
import argparse, json, math, os, pty, select, signal, struct, sys, termios, time, tty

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
        # time: seconds since 1989-12-31 00:00 UTC
        return struct.pack("<iiIffB", self.semi(p["lat"]), self.semi(p["lon"]), p.get("hora", 0),
                           float(p["alt"]), 0.0, 1 if nuevo else 0)

    # --- reading the program's messages ---
    def mensajes(self):
        while self.buf:
            b = self.buf
            if b[0] == DLE and len(b) > 1 and b[1] in self.PAQUETES:
                # DLE id size data cs DLE ETX; a 0x10 in size, data or cs is sent doubled
                if len(b) < 3:
                    return
                data, i = bytearray(), 2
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
                yield ("paquete", pid, bytes(data[1:-1]))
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
        if pid == 0xFE:  # Product request: ACK and Product_Data (version 272 is 10 01, sent doubled)
            pd = struct.pack("<hh", 130, 272) + b"eTrex Zallalia Software Version 2.72\0"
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
                      (b"D", 202), (b"D", 108), (b"D", 210), (b"A", 301), (b"D", 310), (b"D", 301),
                      (b"A", 400), (b"D", 400)]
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


def frase(cuerpo):
    """'$' cuerpo '*' CS CR LF, CS the XOR of the characters of cuerpo (two upper-case hex digits)."""
    cs = 0
    for c in cuerpo.encode("cp1252"):
        cs ^= c
    return "$%s*%02X\r\n" % (cuerpo, cs)


def ddmm(grados, cifras_grado, decimales):
    """Degrees to the NMEA ddmm.mmm (dddmm.mmm) text and its hemisphere letter index (0 +, 1 -)."""
    a = abs(grados)
    g = int(a)
    m = round((a - g) * 60, decimales)
    if m >= 60:
        g, m = g + 1, 0.0
    return "%0*d%0*.*f" % (cifras_grado, g, decimales + 3, decimales, m), (0 if grados >= 0 else 1)


def grados(texto, hemisferio):
    v = float(texto)
    g = int(v / 100)
    d = g + (v - g * 100) / 60.0
    return round(-d if hemisferio in ("S", "W") else d, 4)  # ddmm.mmm holds about 1e-5 degrees


class Magellan:
    """Magellan $PMGN sentences, as the program's Desc*Magellan / Envia*Magellan classes use them.

    Every line the device sends waits for the host's $PMGNCSM (the checksum of that line); every
    WPL, RTE, TRK or END the host sends gets one from the device."""

    def __init__(self, datos, escribe, recibido):
        self.datos, self.escribe, self.recibido = datos, escribe, recibido
        self.buf = b""
        self.cola = []  # lines still to send, one per ACK

    def wpl(self, w):
        lat, hl = ddmm(w["lat"], 2, 3)
        lon, ho = ddmm(w["lon"], 3, 3)
        return frase("PMGNWPL,%s,%s,%s,%s,%07d,M,%s,%s,a" % (lat, "NS"[hl], lon, "EW"[ho], round(w["alt"]),
                                                             w["nombre"], w.get("comentario", "")))

    def manda_siguiente(self):
        if self.cola:
            self.escribe(self.cola.pop(0).encode("cp1252"))

    def guarda(self, item):
        with open(self.recibido, "a", encoding="utf-8") as f:
            f.write(json.dumps(item, ensure_ascii=False) + "\n")
        log("recibido", item)

    def recibe(self, datos):
        self.buf += datos
        while b"\n" in self.buf:
            linea, self.buf = self.buf.split(b"\n", 1)
            self.linea(linea.decode("cp1252").strip())

    def linea(self, l):
        if not l.startswith("$") or "*" not in l:
            return
        cuerpo, cs = l[1:].rsplit("*", 1)
        if frase(cuerpo)[-4:-2] != cs:
            log("checksum erróneo", l)
            return
        d, f = self.datos, cuerpo.split(",")
        if cuerpo == "PMGNCMD,HANDON":
            self.cola = []
        elif cuerpo == "PMGNCMD,WAYPOINT":  # the waypoints, and the routes' points, then END
            vistos, self.cola = set(), []
            for w in d["waypoints"] + [p for r in d["rutas"] for p in r["puntos"]]:
                if w["nombre"] not in vistos:
                    vistos.add(w["nombre"])
                    self.cola.append(self.wpl(w))
            self.cola.append(frase("PMGNCMD,END"))
            self.manda_siguiente()
        elif cuerpo == "PMGNCMD,ROUTE":  # two points a line: total,num,c,route,name1,icon1,name2,icon2
            self.cola = []
            for n, r in enumerate(d["rutas"], 1):
                pares = [r["puntos"][i:i + 2] for i in range(0, len(r["puntos"]), 2)]
                for k, par in enumerate(pares, 1):
                    nombres = [p["nombre"] + ",a" for p in par] + ([","] if len(par) == 1 else [])
                    self.cola.append(frase("PMGNRTE,%d,%d,c,%d,%s" % (len(pares), k, n, ",".join(nombres))))
            self.cola.append(frase("PMGNCMD,END"))
            self.manda_siguiente()
        elif cuerpo == "PMGNCMD,TRACK":
            self.cola = []
            for t in d["tracks"]:
                for k, p in enumerate(t["puntos"]):
                    lat, hl = ddmm(p["lat"], 2, 3)
                    lon, ho = ddmm(p["lon"], 3, 3)
                    self.cola.append(frase("PMGNTRK,%s,%s,%s,%s,%05d,M,%02d%02d%02d.00,A" % (
                        lat, "NS"[hl], lon, "EW"[ho], round(p["alt"]), 12, k // 60, k % 60)))
            self.cola.append(frase("PMGNCMD,END"))
            self.manda_siguiente()
        elif f[0] == "PMGNCSM":  # the host's ACK: the next line
            self.manda_siguiente()
        elif f[0] in ("PMGNWPL", "PMGNTRK", "PMGNRTE", "PMGNCMD"):  # uploads, upload end
            if f[0] == "PMGNWPL":
                if len(f) != 10 or f[6] != "M":
                    log("WPL malformado", l)
                    return
                self.guarda({"tipo": "waypoint", "nombre": f[7], "lat": grados(f[1], f[2]),
                             "lon": grados(f[3], f[4]), "alt": float(f[5])})
            elif f[0] == "PMGNTRK":
                if len(f) != 9 or f[6] != "M":
                    log("TRK malformado", l)
                    return
                self.guarda({"tipo": "punto_track", "lat": grados(f[1], f[2]), "lon": grados(f[3], f[4]),
                             "alt": float(f[5])})
            elif f[0] == "PMGNRTE":
                self.guarda({"tipo": "ruta", "numero": f[4], "linea": "%s/%s" % (f[2], f[1]),
                             "puntos": [x for x in f[5:] if x]})
            self.escribe(frase("PMGNCSM," + cs).encode("cp1252"))
        else:
            log("desconocido", l)


class Nmea:
    """Stream of NMEA sentences for the navigation panel (Form1.NMEA2): $GPRMC, $GPGGA and two
    $GPGSV once a second, moving along the first track of the data file and back to its start."""
    PASO = 0.1  # part of a leg of the track gone each second
    SATELITES = [(1, 40, 83, 46), (2, 17, 308, 41), (12, 7, 344, 39), (14, 22, 228, 45),
                 (17, 65, 110, 44), (22, 33, 160, 38), (25, 12, 45, ""), (31, 54, 270, 42)]

    def __init__(self, datos, escribe, recibido):
        self.escribe = escribe
        self.puntos = datos["tracks"][0]["puntos"]
        self.t = 0.0
        self.ultimo = 0.0

    def recibe(self, datos):
        pass  # the panel only listens

    def posicion(self, t):
        n = len(self.puntos)
        i = int(t) % n
        a, b, x = self.puntos[i], self.puntos[(i + 1) % n], t - int(t)
        return tuple(a[k] + (b[k] - a[k]) * x for k in ("lat", "lon", "alt"))

    def tic(self):
        ahora = time.time()
        if ahora - self.ultimo < 1.0:
            return
        self.ultimo = ahora
        lat0, lon0, _ = self.posicion(self.t)
        self.t += self.PASO
        lat, lon, alt = self.posicion(self.t)
        dn = (lat - lat0) * 60.0  # nautical miles in the last second
        de = (lon - lon0) * 60.0 * math.cos(math.radians(lat))
        nudos = math.hypot(dn, de) * 3600
        rumbo = math.degrees(math.atan2(de, dn)) % 360
        hora = time.strftime("%H%M%S", time.gmtime(ahora))
        la, hl = ddmm(lat, 2, 4)
        lo, ho = ddmm(lon, 3, 4)
        sats = self.SATELITES
        salida = frase("GPRMC,%s,A,%s,%s,%s,%s,%.1f,%.1f,%s,,," % (
            hora, la, "NS"[hl], lo, "EW"[ho], nudos, rumbo, time.strftime("%d%m%y", time.gmtime(ahora))))
        salida += frase("GPGGA,%s,%s,%s,%s,%s,1,%02d,0.9,%.1f,M,51.0,M,," % (
            hora, la, "NS"[hl], lo, "EW"[ho], sum(1 for s in sats if s[3] != ""), alt))
        for k in range(0, len(sats), 4):
            grupo = ",".join("%02d,%02d,%03d,%s" % s for s in sats[k:k + 4])
            salida += frase("GPGSV,%d,%d,%02d,%s" % ((len(sats) + 3) // 4, k // 4 + 1, len(sats), grupo))
        self.escribe(salida.encode("cp1252"))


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
        try:
            os.write(maestro, b)
        except BlockingIOError:
            pass  # nmea: nobody reads the port and its buffer is full; the sentence is lost

    modo = MODOS[a.mode](datos, escribe, a.recibido)
    tic = getattr(modo, "tic", None)
    if tic:
        os.set_blocking(maestro, False)
    signal.signal(signal.SIGTERM, lambda *_: sys.exit(0))
    try:
        while True:  # the slave end stays open here, so the program can close and reopen it
            r, _, _ = select.select([maestro], [], [], 0.1 if tic else 1.0)
            if r:
                b = os.read(maestro, 4096)
                log("<-", b.hex(" "))
                modo.recibe(b)
            if tic:
                tic()
    except KeyboardInterrupt:
        pass
    finally:
        if os.path.islink(a.link) and os.readlink(a.link) == nombre:
            os.remove(a.link)


if __name__ == "__main__":
    main()

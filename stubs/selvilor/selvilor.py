#!/usr/bin/env python3
"""Stand-in for the SelviLor vibration analyser (Python 3, standard library only).

It answers the frame protocol that Module.RwmReadFrame/RwmWriteFrame speak (written down in
src/SelviLor/BluVib398.Enlace.cs) on a loopback TCP port, and shows itself to the Bluetooth
stand-in (stubs/win32/bthprops.c) by writing, in the radio directory ($SELVILOR_RADIO or --radio),
a file named by its address (12 upper-case hex digits) holding "<tcp-port> <name>"; the file goes
away when it stops.

It holds name, address, identity, serial number, memory, channels, battery and polarisation, takes
the measuring configuration, and on a capture computes the samples from its signal (tones plus
noise, in g) at 24 kHz: acceleration through the sensor and the ADC, velocity through the
configured integrator, high-pass and shift, envelope through the configured band and decay; each
region keeps every Fd-th value (no anti-alias filter: keep the tones below each region's Nyquist).
Values past the 24-bit range are clipped and flag the region's overload. A capture takes the real
time the samples span.

Settings: defaults below, then --<key> <value> options, then the --config file ("key = value"
lines, # comments), which is read again whenever it changes, so that e.g. "mudo = 1" (stop
answering) or "polarizacion = 20" (sensor fault) can be set while connected.
    python3 stubs/selvilor/selvilor.py --nombre "SelviLor 1" --direccion 0012A1B2C3D4 \
        --tonos 100:0.5,1000:1 --ruido 0.01 --config selvilor.cfg
"""
import math
import os
import random
import signal
import socket
import struct
import sys
import threading
import time

DEFAULTS = {
    "nombre": "SelviLor",
    "direccion": "0012A1B2C3D4",
    "radio": os.environ.get("SELVILOR_RADIO", ""),
    "serie": "1234",             # 0 = not calibrated
    "hard": "3",
    "soft": "98",
    "modelo": "398",
    "memoria": "524288",         # sample slots
    "canales": "3",
    "bateria": "7900",           # mV; the charge % follows from it (6800 mV = 0 %, 8400 mV = 100 %)
    "polarizacion": "12.0",      # V, one value for all channels or three separated by commas
    "tonos": "100:1",            # frequency Hz : amplitude g peak, separated by commas
    "ruido": "0.01",             # g rms
    "mudo": "0",                 # 1 = read the requests but answer nothing
}

ENSAYOS = 1000           # slots taken by the stored tests
CALIBRACION = 1048.576   # ADC counts per mV (2^23 counts = 8 V)
SENSOR = 100.0           # sensitivity of the sensor fitted, mV/g
BASE_REG = 0x01000000
IDENT, ESTADO, MANDO, MEDCFG, FDOCFG, FDOEST = 0x000, 0x100, 0x200, 0x300, 0x400, 0x500
FS = 24000.0
MAX24 = (1 << 23) - 1
# BvService.Mag bit of each region of GFDOConfig (Acl1, Vel1, Env1, Acl2, ...).
MAG_BIT = [32768, 128, 2048, 16384, 64, 1024, 8192, 32, 512]


def log(*a):
    print(*a, flush=True)


class Ajustes:
    def __init__(self, argv):
        self.base = dict(DEFAULTS)
        self.archivo = None
        i = 0
        while i < len(argv):
            k = argv[i]
            if not k.startswith("--") or i + 1 >= len(argv):
                sys.exit("uso: selvilor.py [--<clave> <valor>]... [--config archivo]\nclaves: "
                         + ", ".join(DEFAULTS))
            k = k[2:]
            if k == "config":
                self.archivo = argv[i + 1]
            elif k in DEFAULTS:
                self.base[k] = argv[i + 1]
            else:
                sys.exit("clave desconocida: " + k)
            i += 2
        self.mtime = None
        self.v = dict(self.base)
        self.releer()

    def releer(self):
        if not self.archivo:
            return
        try:
            mt = os.stat(self.archivo).st_mtime_ns
        except OSError:
            return
        if mt == self.mtime:
            return
        self.mtime = mt
        v = dict(self.base)
        with open(self.archivo, encoding="utf-8") as f:
            for linea in f:
                linea = linea.split("#", 1)[0].strip()
                if "=" in linea:
                    k, val = (s.strip() for s in linea.split("=", 1))
                    if k in DEFAULTS:
                        v[k] = val
        self.v = v

    def __getitem__(self, k):
        return self.v[k]

    def f(self, k):
        return float(self.v[k])

    def i(self, k):
        return int(float(self.v[k]))


def biquad(coef):
    """Q22 b0 b1 b2 and the two feedback terms, as FiltroCfg writes them."""
    return [c / 4194304.0 for c in coef]


class Equipo:
    def __init__(self, aj):
        self.aj = aj
        self.memoria = bytearray(3 * aj.i("memoria"))
        # Power-up configuration: no shift or leak, filters passing everything, all magnitudes.
        pasa = [4194304, 0, 0, 0, 0]
        self.medcfg = struct.pack("<2i15i1i3f1i", 0, 0, *pasa, *pasa, *pasa, 0,
                                  100.0, 100.0, 100.0, 65535)
        self.fdocfg = bytes(108)
        self.estado, self.ovf, self.t0, self.dur = 0, 0, 0.0, 1.0
        self.captura = None
        self.detener = threading.Event()

    # ---- registers (read and written whole) ------------------------------------------------
    def leer_reg(self, off, n):
        bloques = {IDENT: self.ident, ESTADO: self.bateria_pol, FDOEST: self.fdoest}
        if off not in bloques:
            return None
        datos = bloques[off]()
        return datos if n == len(datos) else None

    def ident(self):
        aj = self.aj
        return struct.pack("<32s7i3f", aj["nombre"].encode("ascii", "replace")[:31], aj.i("hard"),
                           aj.i("soft"), aj.i("modelo"), aj.i("serie"), aj.i("memoria"),
                           ENSAYOS, aj.i("canales"), CALIBRACION, CALIBRACION, CALIBRACION)

    def bateria_pol(self):
        mv = self.aj.i("bateria")
        carga = max(0, min(100, round((mv - 6800) / 16.0)))
        pol = [float(p) for p in self.aj["polarizacion"].split(",")]
        pol = (pol * 3)[:3] if len(pol) == 1 else (pol + [0.0, 0.0])[:3]
        return struct.pack("<2i3f", carga, mv, *pol)

    def fdoest(self):
        pct = 0
        if self.estado == 1:
            pct = min(100, int(100 * (time.monotonic() - self.t0) / self.dur))
            if pct >= 100 and not self.captura.is_alive():
                self.estado = 2
        elif self.estado == 2:
            pct = 100
        return struct.pack("<3i", self.estado, pct, self.ovf)

    def escribir_reg(self, off, datos):
        largo = {MANDO: 4, MEDCFG: len(self.medcfg), FDOCFG: len(self.fdocfg)}
        if off not in largo:
            return 2
        if len(datos) != largo[off]:
            return 1
        if off == MANDO:
            return self.mando(struct.unpack("<i", datos)[0])
        if off == FDOCFG:
            self.fdocfg = datos
            return 0
        self.medcfg = datos
        c = struct.unpack("<2i15i1i3f1i", datos)
        log("configuracion: desplazamiento %d, integrador %d, filtro vel %s, env alto %s, "
            "env bajo %s, decaimiento %d, sensibilidad %.2f %.2f %.2f mV/g, magnitudes %d"
            % (c[0], c[1], c[2:7], c[7:12], c[12:17], c[17], c[18], c[19], c[20], c[21]))
        return 0

    def mando(self, m):
        if m == 1:
            log("sesion iniciada")
            return 0
        if m == 3:
            if self.estado == 1:
                self.detener.set()
                self.estado = 3
                log("captura detenida")
            return 0
        if m != 2:
            return 1
        if self.estado == 1:
            return 3
        reg = [struct.unpack_from("<3i", self.fdocfg, 12 * k) for k in range(9)]
        mag = struct.unpack("<2i15i1i3f1i", self.medcfg)[21]
        canales, slots = self.aj.i("canales"), self.aj.i("memoria")
        for k, (n, fd, ptr) in enumerate(reg):
            if n > 0 and (k // 3 >= canales or not mag & MAG_BIT[k] or fd not in (1, 2, 4, 8, 16, 32, 64, 128, 256)
                          or ptr < 0 or ptr + n > slots):
                return 3
        if not any(n > 0 for n, _, _ in reg):
            return 3
        self.dur = max(n * fd for n, fd, _ in reg if n > 0) / FS
        self.t0, self.ovf, self.estado = time.monotonic(), 0, 1
        self.detener = threading.Event()
        log("captura: %s" % [(n, fd, ptr) for n, fd, ptr in reg if n > 0])
        self.captura = threading.Thread(target=self.capturar, args=(reg, self.detener), daemon=True)
        self.captura.start()
        return 0

    # ---- capture -------------------------------------------------------------------------
    def capturar(self, reg, detener):
        aj = self.aj
        c = struct.unpack("<2i15i1i3f1i", self.medcfg)
        tonos = []
        for t in aj["tonos"].split(","):
            if ":" in t:
                f, a = t.split(":")
                tonos.append((float(f), float(a)))
        escala = SENSOR * CALIBRACION        # ADC counts per g
        ruido = aj.f("ruido") * escala
        for ch in range(3):
            r = reg[3 * ch:3 * ch + 3]
            if any(n > 0 for n, _, _ in r):
                self.canal(ch, r, c, tonos, escala, ruido, detener)
            if detener.is_set():
                return
        log("captura lista, desborde %d" % self.ovf)

    def guardar(self, k, ptr, valores):
        mem, ovf = self.memoria, False
        for j, v in enumerate(valores):
            v = int(round(v))
            if v > MAX24 or v < -MAX24 - 1:
                v, ovf = max(-MAX24 - 1, min(MAX24, v)), True
            mem[3 * (ptr + j):3 * (ptr + j) + 3] = (v & 0xFFFFFF).to_bytes(3, "big")
        if ovf:
            self.ovf |= 1 << k

    def canal(self, ch, r, c, tonos, escala, ruido, detener):
        rnd = random.Random()
        (na, fda, _), (nv, fdv, _), (ne, fde, _) = r
        fases = [rnd.uniform(0, 2 * math.pi) for _ in tonos]
        shift, polo = c[0], c[1] / 8388608.0
        hv, hp, lp = biquad(c[2:7]), biquad(c[7:12]), biquad(c[12:17])
        decae = c[17] / 8388608.0
        # The filters run before the capture as in the analyser; the settling time is simulated.
        previo = min(int(5 / max(1e-6, 1 - polo)), 5 * 24000) + 2400
        largo = max(na * fda, nv * fdv, ne * fde)
        rot = [complex(math.cos(2 * math.pi * f / FS), math.sin(2 * math.pi * f / FS)) for f, _ in tonos]
        z = [amp * escala * complex(math.cos(ph), math.sin(ph)) for (_, amp), ph in zip(tonos, fases)]
        acc, vel, env = [], [], []
        sat = False
        yi = 0.0
        v1 = v2 = u1 = u2 = 0.0          # velocity high-pass: inputs, outputs
        h1 = h2 = g1 = g2 = 0.0          # envelope high-pass
        l1 = l2 = m1 = m2 = 0.0          # envelope low-pass
        e = 0.0
        gauss = rnd.gauss
        for n in range(-previo, largo):
            if n & 0xFFFF == 0 and detener.is_set():
                return
            a = gauss(0.0, ruido)
            for i in range(len(z)):
                z[i] *= rot[i]
                a += z[i].imag
            if a > MAX24 or a < -MAX24 - 1:
                a = max(-MAX24 - 1.0, min(float(MAX24), a))
                if n >= 0:
                    sat = True
            if nv > 0:
                yi = polo * yi + a
                v = hv[0] * yi + hv[1] * v1 + hv[2] * v2 + hv[3] * u1 + hv[4] * u2
                v2, v1, u2, u1 = v1, yi, u1, v
            if ne > 0:
                b = hp[0] * a + hp[1] * h1 + hp[2] * h2 + hp[3] * g1 + hp[4] * g2
                h2, h1, g2, g1 = h1, a, g1, b
                d = lp[0] * b + lp[1] * l1 + lp[2] * l2 + lp[3] * m1 + lp[4] * m2
                l2, l1, m2, m1 = l1, b, m1, d
                e = max(abs(d), e * decae)
            if n < 0:
                continue
            if n < na * fda and n % fda == 0:
                acc.append(a)
            if n < nv * fdv and n % fdv == 0:
                vel.append(v / (1 << shift))
            if n < ne * fde and n % fde == 0:
                env.append(e)
        for k, (n, _, p), vals in ((0, r[0], acc), (1, r[1], vel), (2, r[2], env)):
            if n > 0:
                self.guardar(3 * ch + k, p, vals)
                if sat:
                    self.ovf |= 1 << (3 * ch + k)


def atender(equipo, aj, con):
    def recibir(n):
        b = b""
        while len(b) < n:
            parte = con.recv(n - len(b))
            if not parte:
                raise ConnectionError
            b += parte
        return b

    while True:
        cab = recibir(7)
        cmd, addr, n = cab[0], struct.unpack_from("<I", cab, 1)[0], struct.unpack_from("<H", cab, 5)[0]
        datos = recibir(n) if cmd == ord("W") else b""
        aj.releer()
        if aj.i("mudo"):
            continue
        if cmd == ord("R"):
            if addr >= BASE_REG:
                r = equipo.leer_reg(addr - BASE_REG, n)
            else:
                r = bytes(equipo.memoria[3 * addr:3 * addr + n])
                r = r if len(r) == n else None
            con.sendall(b"\x01" if r is None else b"\x00" + r)
        elif cmd == ord("W"):
            st = equipo.escribir_reg(addr - BASE_REG, datos) if addr >= BASE_REG else 2
            con.sendall(bytes([st]))
        else:
            raise ConnectionError


def main():
    aj = Ajustes(sys.argv[1:])
    equipo = Equipo(aj)
    srv = socket.socket(socket.AF_INET, socket.SOCK_STREAM)
    srv.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    srv.bind(("127.0.0.1", 0))
    srv.listen(1)
    puerto = srv.getsockname()[1]
    direccion = "%012X" % (int(aj["direccion"].replace(":", ""), 16) & 0xFFFFFFFFFFFF)
    registro = os.path.join(aj["radio"], direccion) if aj["radio"] else None
    if registro:
        os.makedirs(aj["radio"], exist_ok=True)
        with open(registro, "w", encoding="utf-8") as f:
            f.write("%d %s\n" % (puerto, aj["nombre"]))

    def terminar(*_):
        if registro and os.path.exists(registro):
            os.remove(registro)
        os._exit(0)

    signal.signal(signal.SIGTERM, terminar)
    signal.signal(signal.SIGINT, terminar)
    log("SelviLor %s (%s) escuchando en 127.0.0.1:%d%s" % (aj["nombre"], direccion, puerto,
        ", radio " + aj["radio"] if registro else ", sin radio"))
    try:
        while True:
            con, _ = srv.accept()
            log("conectado")
            try:
                atender(equipo, aj, con)
            except (ConnectionError, OSError):
                pass
            con.close()
            equipo.detener.set()
            if equipo.estado == 1:
                equipo.estado = 3
            log("desconectado")
    finally:
        terminar()


if __name__ == "__main__":
    main()

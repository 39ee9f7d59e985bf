#!/usr/bin/env python3
"""Stand-in for SQL Server (database LIGHTERP) for LogViewer's fmMain.

A small TDS server that Mono's System.Data.SqlClient talks to: PRELOGIN (no encryption), LOGIN7, SQL
batches and the RPC sp_executesql that a parameterised SqlCommand sends. Each statement really runs
on a SQLite database made from src/LogViewer/LIGHTERP.sql (plus --seed files of sample rows), and
its result set goes back with the query's column names; DATETIME columns go back as datetime, and a
failing statement gives an error message.

    python3 tds_server.py [--port 49512 ...] [--seed rows.sql ...]
"""
import argparse, datetime, os, socketserver, sqlite3, struct, threading

HERE = os.path.dirname(os.path.abspath(__file__))
SCHEMA = os.path.join(HERE, '..', '..', 'src', 'LogViewer', 'LIGHTERP.sql')
COLLATION = b'\x09\x04\xd0\x00\x34'
EPOCH = datetime.datetime(1900, 1, 1)
sqlite3.register_converter('DATETIME', lambda b: datetime.datetime.fromisoformat(b.decode()))


def b_varchar(s):
    return bytes([len(s)]) + s.encode('utf-16-le')


def us_varchar(s):
    return struct.pack('<H', len(s)) + s.encode('utf-16-le')


class Reader:
    def __init__(self, data, pos=0):
        self.data, self.pos = data, pos

    def take(self, n):
        self.pos += n
        return self.data[self.pos - n:self.pos]

    def unpack(self, fmt):
        return struct.unpack('<' + fmt, self.take(struct.calcsize('<' + fmt)))[0]

    def text(self, chars):
        return self.take(chars * 2).decode('utf-16-le')

    def skip_all_headers(self):
        self.take(self.unpack('I') - 4)

    def value(self):
        """Reads one RPC parameter's TYPE_INFO and value."""
        t = self.unpack('B')
        if t in (0xE7, 0xEF, 0xA7, 0xAF):  # n/varchar, n/char
            maxlen = self.unpack('H')
            self.take(5)
            enc = 'utf-16-le' if t in (0xE7, 0xEF) else 'latin-1'
            if maxlen == 0xFFFF:  # (max): chunked
                if self.unpack('Q') == 0xFFFFFFFFFFFFFFFF:
                    return None
                parts = []
                while True:
                    n = self.unpack('I')
                    if n == 0:
                        return b''.join(parts).decode(enc)
                    parts.append(self.take(n))
            n = self.unpack('H')
            return None if n == 0xFFFF else self.take(n).decode(enc)
        if t in (0x26, 0x6F, 0x6D, 0x68):  # intn, datetimen, fltn, bitn
            self.take(1)
            n = self.unpack('B')
            raw = self.take(n)
            if n == 0:
                return None
            if t == 0x6F:
                days, ticks = struct.unpack('<iI', raw) if n == 8 else struct.unpack('<HH', raw)
                ticks = ticks * 300 if n == 4 else ticks
                when = EPOCH + datetime.timedelta(days=days, milliseconds=round(ticks * 10 / 3))
                return when.isoformat(' ')
            if t == 0x6D:
                return struct.unpack('<d' if n == 8 else '<f', raw)[0]
            return int.from_bytes(raw, 'little', signed=True)
        raise ValueError('parameter type 0x%02X is not supported' % t)


def column(values):
    """TYPE_INFO for a result column and the function that encodes its values."""
    kind = next((type(v) for v in values if v is not None), str)
    if kind is datetime.datetime:
        def enc(v):
            d = v - EPOCH
            return b'\x00' if v is None else b'\x08' + struct.pack('<iI', d.days, round((d.seconds + d.microseconds / 1e6) * 300))
        return b'\x6f\x08', enc
    if kind is int:
        return b'\x26\x08', lambda v: b'\x00' if v is None else b'\x08' + struct.pack('<q', v)
    if kind is float:
        return b'\x6d\x08', lambda v: b'\x00' if v is None else b'\x08' + struct.pack('<d', v)
    def text(v):
        if v is None:
            return b'\xff\xff'
        raw = str(v).encode('utf-16-le')
        return struct.pack('<H', len(raw)) + raw
    return b'\xe7\x40\x1f' + COLLATION, text


def done(status=0, count=0, cmd=0xC1):
    return b'\xfd' + struct.pack('<HHQ', status, cmd, count)


class Handler(socketserver.BaseRequestHandler):
    def recv_message(self):
        kind, body = None, b''
        while True:
            head = self.recv_exact(8)
            if head is None:
                return None, None
            kind, status, length = head[0], head[1], struct.unpack('>H', head[2:4])[0]
            body += self.recv_exact(length - 8)
            if status & 1:
                return kind, body

    def recv_exact(self, n):
        data = b''
        while len(data) < n:
            part = self.request.recv(n - len(data))
            if not part:
                return None
            data += part
        return data

    def send(self, body, kind=0x04):
        size = 4096 - 8
        chunks = [body[i:i + size] for i in range(0, len(body), size)] or [b'']
        for i, chunk in enumerate(chunks):
            last = 1 if i == len(chunks) - 1 else 0
            self.request.sendall(struct.pack('>BBHHBB', kind, last, len(chunk) + 8, 0, i + 1 & 0xFF, 0) + chunk)

    def handle(self):
        while True:
            kind, body = self.recv_message()
            if kind is None:
                return
            if kind == 0x12:
                self.send(self.prelogin())
            elif kind == 0x10:
                self.send(self.login(body))
            elif kind == 0x01:
                r = Reader(body)
                r.skip_all_headers()
                self.send(self.run(r.text((len(body) - r.pos) // 2), {}))
            elif kind == 0x03:
                self.send(self.rpc(body))
            elif kind == 0x06:
                self.send(done(0x0020))

    def prelogin(self):
        options = [(0, b'\x0f\x00\x07\xd0\x00\x00'), (1, b'\x02'), (2, b'\x00'), (3, b''), (4, b'\x00')]
        offset, head, data = 5 * len(options) + 1, b'', b''
        for token, value in options:
            head += struct.pack('>BHH', token, offset + len(data), len(value))
            data += value
        return head + b'\xff' + data

    def login(self, body):
        version = body[4:8][::-1]
        ack = b'\x01' + version + b_varchar('tds_server') + b'\x0f\x00\x07\xd0'
        env_db = b'\x01' + b_varchar('LIGHTERP') + b_varchar('master')
        env_coll = b'\x07' + b'\x05' + COLLATION + b'\x00'
        env_size = b'\x04' + b_varchar('4096') + b_varchar('4096')
        out = b''
        for token, payload in ((0xE3, env_db), (0xE3, env_coll), (0xAD, ack), (0xE3, env_size)):
            out += bytes([token]) + struct.pack('<H', len(payload)) + payload
        return out + done(0, 0, 0)

    def rpc(self, body):
        r = Reader(body)
        r.skip_all_headers()
        name_len = r.unpack('H')
        proc = r.unpack('H') if name_len == 0xFFFF else r.text(name_len)
        r.unpack('H')
        params = []
        while r.pos < len(body):
            name = r.text(r.unpack('B'))
            r.unpack('B')
            params.append((name, r.value()))
        if proc not in (10, 'sp_executesql'):
            return self.error('Only sp_executesql is supported, not %s' % proc)
        return self.run(params[0][1], {n.lstrip('@'): v for n, v in params[2:]})

    def error(self, message):
        payload = struct.pack('<iBB', 50000, 1, 16) + us_varchar(message) + b_varchar('tds_server') + b_varchar('') + struct.pack('<i', 1)
        return b'\xaa' + struct.pack('<H', len(payload)) + payload + done(0x0002)

    def run(self, sql, params):
        with self.server.lock:
            try:
                cur = self.server.db.execute(sql, params)
                rows = cur.fetchall()
            except sqlite3.Error as e:
                return self.error(str(e))
        if cur.description is None:
            return done(0x0010, max(cur.rowcount, 0), 0xC3)
        names = [d[0] for d in cur.description]
        cols = [column([row[i] for row in rows]) for i in range(len(names))]
        out = b'\x81' + struct.pack('<H', len(names))
        for name, (info, _) in zip(names, cols):
            out += struct.pack('<IH', 0, 0x0001) + info + b_varchar(name)
        for row in rows:
            out += b'\xd1' + b''.join(enc(v) for v, (_, enc) in zip(row, cols))
        return out + done(0x0010, len(rows))


class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True


def main():
    ap = argparse.ArgumentParser(description=__doc__.splitlines()[0])
    ap.add_argument('--port', type=int, action='append', help='port on 127.0.0.1 (default 49512); repeat for more')
    ap.add_argument('--seed', action='append', default=[], help='SQL file of sample rows')
    args = ap.parse_args()
    db = sqlite3.connect(':memory:', check_same_thread=False, detect_types=sqlite3.PARSE_DECLTYPES)
    for path in [SCHEMA] + args.seed:
        with open(path, encoding='utf-8') as f:
            db.executescript(f.read())
    lock = threading.Lock()
    servers = []
    for port in args.port or [49512]:
        server = Server(('127.0.0.1', port), Handler)
        server.db, server.lock = db, lock
        servers.append(server)
        threading.Thread(target=server.serve_forever, daemon=True).start()
        print('LIGHTERP stand-in listening on 127.0.0.1:%d' % port, flush=True)
    threading.Event().wait()


if __name__ == '__main__':
    main()

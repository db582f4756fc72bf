#!/usr/bin/env python3
"""Stand-in server for the hosts that the viewer talks to (Python 3 standard library only).

On 127.0.0.1:PORT it serves
  /config.txt                  the key=value configuration that frmMdi fetches (ConfigByHttp)
  /mnt/executeQuery.php        競馬予想Ｄ: runs the posted sql on its own SQLite database
  /mnt/updateYosoForC.php      競馬予想Ｄ: stores a user's prediction for a race
  any other path               a plain page (the links of the configuration point here)
and, used as an HTTP proxy (http_proxy=http://127.0.0.1:PORT), the pages of jra.jp and prc.jp
that JraHp and KGeneral.GetJraRvTsusanSyu read, from files under pages/, in Shift_JIS.

Usage: server.py [--port PORT] [--db FILE] [--today YYYYMMDD]   (the database is made from
sample/yosod_seed.sql when the file does not exist; a race before --today, default the real
today, is a passed race)
"""
import argparse, datetime, os, sqlite3, threading, urllib.parse
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

HERE = os.path.dirname(os.path.abspath(__file__))
PAGES = os.path.join(HERE, "pages")
LOCK = threading.Lock()


def config(host):
    base = "http://%s/" % host
    return "\n".join([
        "KeibaYosoDServer=" + host,
        "KeibaYosoDAllYosoUrl=" + base + "yosod/all/",
        "KeibaYosoDMyYosoUrl=" + base + "yosod/my/",
        "KeibaYosoDRegisterUrl=" + base + "yosod/register",
        "KeibaYosoDReminderUrl=" + base + "yosod/reminder",
        "KeibaYosoDAboutUrl=" + base + "yosod/about",
        "YahooRaceKekkaURL=" + base + "yahoo/race/result/",
        "NiftyRaceKekkaURL=" + base + "nifty/race/",
        "netKeibaRaceKekkaURL=" + base + "netkeiba/race/",
    ]) + "\n"


def execute_query(db, sql):
    """Answers as KGeneral.KeibaYosoDExecuteQuery parses: [OK], the column names, each row."""
    try:
        with LOCK, sqlite3.connect(db) as conn:
            cur = conn.execute(sql)
            names = [d[0] for d in cur.description or []]
            rows = cur.fetchall()
    except sqlite3.Error as e:
        return "[ERROR] %s\x01" % e
    parts = ["[OK]", "\x02".join(names)]
    parts += ["\x02".join("" if v is None else str(v) for v in row) for row in rows]
    return "\x01".join(parts)


def update_yoso(db, form, today):
    """[1] for a wrong id or pass, [2] for a race whose date has passed, else stores it: [0]."""
    get = lambda key: form.get(key, [""])[0]
    with LOCK, sqlite3.connect(db) as conn:
        user = conn.execute("SELECT open_id FROM bm_yoso_user WHERE login_id = ? AND pass = ?",
                            (get("id"), get("pass"))).fetchone()
        if user is None:
            return "[1]"
        if get("date") < today:
            return "[2]"
        race = (user[0], get("date"), get("place"), get("race_no"))
        conn.execute("INSERT OR REPLACE INTO bm_yoso1 VALUES (?, ?, ?, ?, ?, ?, ?)",
                     race + (get("race_comment"), get("jishindo"), datetime.datetime.now().isoformat()))
        n = 1
        while "uma_name%d" % n in form:
            conn.execute("INSERT OR REPLACE INTO bm_yoso2 VALUES (?, ?, ?, ?, ?, ?, ?)",
                         race + (get("uma_name%d" % n), get("mark%d" % n), get("comment%d" % n)))
            n += 1
    return "[0]"


class Handler(BaseHTTPRequestHandler):
    def target(self):
        url = urllib.parse.urlsplit(self.path)
        return (url.netloc or self.headers.get("Host", "")), url.path

    def answer(self, status, body, charset="utf-8"):
        data = body.encode(charset)
        self.send_response(status)
        self.send_header("Content-Type", "text/html; charset=" + charset)
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def page(self, *path):
        file = os.path.join(PAGES, *path)
        if not os.path.isfile(file):
            return self.answer(404, "not found")
        with open(file, encoding="utf-8") as f:
            self.answer(200, f.read(), "shift_jis")

    def do_GET(self):
        host, path = self.target()
        if host == "jra.jp":
            return self.page("jra.jp", "index.html")
        if host == "prc.jp" and path.startswith("/jraracingviewer/contents/"):
            return self.page("prc.jp", "contents.html")
        if path == "/config.txt":
            return self.answer(200, config(self.server.host))
        self.answer(200, "<html><body>%s</body></html>" % path)

    def do_POST(self):
        host, path = self.target()
        body = self.rfile.read(int(self.headers.get("Content-Length", 0))).decode("ascii")
        form = urllib.parse.parse_qs(body, encoding="utf-8")
        if host == "jra.jp":
            cname = form.get("cname", [""])[0].replace("/", "_")
            return self.page("jra.jp", path.rsplit("/", 1)[-1].split(".")[0], cname + ".html")
        if path == "/mnt/executeQuery.php":
            return self.answer(200, execute_query(self.server.db, form.get("sql", [""])[0]))
        if path == "/mnt/updateYosoForC.php":
            return self.answer(200, update_yoso(self.server.db, form, self.server.today))
        self.answer(404, "not found")


def main():
    parser = argparse.ArgumentParser()
    parser.add_argument("--port", type=int, default=8765)
    parser.add_argument("--db", default=os.path.join(HERE, "yosod.db"))
    parser.add_argument("--today", default=datetime.date.today().strftime("%Y%m%d"))
    args = parser.parse_args()
    if not os.path.exists(args.db):
        with sqlite3.connect(args.db) as conn:
            conn.executescript(open(os.path.join(HERE, "sample", "yosod_seed.sql"), encoding="utf-8").read())
    server = ThreadingHTTPServer(("127.0.0.1", args.port), Handler)
    server.host, server.db, server.today = "127.0.0.1:%d" % args.port, args.db, args.today
    server.serve_forever()


if __name__ == "__main__":
    main()

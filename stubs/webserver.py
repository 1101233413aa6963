#!/usr/bin/env python3
"""Stand-in for the reporting web server and the download server of the Update button.

    python3 webserver.py PORT DATABASE FOLDER

Listens on 127.0.0.1:PORT. POST read.php, insert.php and update.php run the SQL in the form
field sSelect on its own SQLite database DATABASE (tables tblSites and tblEntries), reading a
backslash in a quoted string as an escape as the server's database does, and answer as
the program reads it: read.php with the column names and then one record per row, fields joined
by ^%^% and records by ^^%^; insert.php with the new row's ID; update.php with the number of rows
changed. A GET answers with the file of FOLDER named by the address's last part, also when the
server is used as an HTTP proxy (http_proxy=http://127.0.0.1:PORT), so that a fixed download
address reaches it.
"""
import os
import re
import sqlite3
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlparse

SCHEMA = """
CREATE TABLE IF NOT EXISTS tblSites (ID INTEGER PRIMARY KEY AUTOINCREMENT, SiteName TEXT,
    PcName TEXT, LoaderVersion TEXT);
CREATE TABLE IF NOT EXISTS tblEntries (ID INTEGER PRIMARY KEY AUTOINCREMENT, tblSites_id INTEGER,
    BackupLog TEXT, LastUpdated TEXT, BackupResult TEXT, MirrorResult TEXT, BackupType TEXT,
    BackupSet TEXT, ExpiresOn TEXT, DateModified TEXT);
"""
ESCAPES = {"0": "\0", "b": "\b", "n": "\n", "r": "\r", "t": "\t", "Z": "\x1a"}


def sqlite_sql(sql):
    """Reads each quoted string of the statement with its backslash escapes and quotes it again
    for SQLite, which has none."""
    def literal(m):
        text = re.sub(r"\\(.)|''", lambda e: "'" if e.group(1) is None else ESCAPES.get(e.group(1), e.group(1)),
                      m.group(1), flags=re.S)
        return "'" + text.replace("'", "''") + "'"
    return re.sub(r"'((?:[^'\\]|\\.|'')*)'", literal, sql, flags=re.S)


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def answer(self, code, body):
        self.send_response(code)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def do_POST(self):
        page = os.path.basename(urlparse(self.path).path)
        form = parse_qs(self.rfile.read(int(self.headers.get("Content-Length", 0))).decode("utf-8"))
        sql = form.get("sSelect", [""])[0]
        with sqlite3.connect(DATABASE) as db:
            cursor = db.execute(sqlite_sql(sql))
            if page == "read.php":
                records = ["^%^%".join(c[0] for c in cursor.description)]
                records += ["^%^%".join("" if v is None else str(v) for v in row) for row in cursor]
                text = "^^%^".join(records)
            elif page == "insert.php":
                text = str(cursor.lastrowid)
            elif page == "update.php":
                text = str(cursor.rowcount)
            else:
                return self.answer(404, b"")
        self.answer(200, text.encode("utf-8"))

    def do_GET(self):
        path = os.path.join(FOLDER, os.path.basename(urlparse(self.path).path))
        if not os.path.isfile(path):
            return self.answer(404, b"")
        with open(path, "rb") as f:
            self.answer(200, f.read())


if __name__ == "__main__":
    PORT, DATABASE, FOLDER = int(sys.argv[1]), sys.argv[2], sys.argv[3]
    with sqlite3.connect(DATABASE) as db:
        db.executescript(SCHEMA)
    ThreadingHTTPServer(("127.0.0.1", PORT), Handler).serve_forever()

#!/usr/bin/env python3
"""Test stand-in for the licence server (not the real service). It ALWAYS refuses.

Written from src/Licensing.vb (Check) and src/JsonHelper.vb. The program posts a
LicenseRequest as JSON to http://www.licensing.example/License/Check/1; it gets here
through the run's http_proxy, so requests arrive in proxy form
("POST http://www.licensing.example/License/Check/1 HTTP/1.1"); the plain path
"/License/Check/1" is accepted too.

Hash rule: request Hash = md5 hex (lowercase) of UTF-8 of the members Action ..
Remarks (Order 1..17) concatenated, null as ""; response Hash likewise over
Result, License, LicenseType, ExpirationDate, SubscriptionDate, Description,
DescriptionLink, UpdateLink, SessionId, Password (Order 1..10).

Answer: bad hash / bad JSON -> Result "ERROR". Otherwise Result "OK", License "0"
(never "1": there is no option or input for it), SessionId echoed, a refusal
Description, other members "", and NO Password member (the program overwrites its
stored password whenever Password is not null, so it is left out: null).
With --update-file PATH, UpdateLink = http://www.licensing.example/updates/<name>
and GET of that URL (proxy form or plain path) serves the file's bytes. The program
(PobierzUpdate) replaces ".msi" by ".exe" in the link before downloading, so a
request for the name with the other of those two extensions is served the same file.

CONNECT (https through the proxy) is answered 502: the program must use http
(setting [Zabezpieczenia] "System operacyjny" = "Stary Windows").
POSTs for other proxied hosts (the http entries of the ProfitCard address list) are
handed to the URL given with --forward (the ProfitCard stand-in); without it, 502.
"""

import argparse
import hashlib
import json
import os
import sys
import threading
import time
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, unquote, quote
from urllib.error import HTTPError
from urllib.request import ProxyHandler, Request, build_opener

FAKE_HOST = "www.licensing.example"
CHECK_PATH = "/License/Check/1"
REQUEST_MEMBERS = ["Action", "Timestamp", "SessionId", "Application", "AppVersion", "OSVersion",
                   "CustomerName", "CustomerAddress", "CustomerEmail", "CustomerPhone", "CustomerNip",
                   "CustomerDbData", "CustomerId", "StationId", "ComputerName", "ComputerLogin", "Remarks"]
RESPONSE_MEMBERS = ["Result", "License", "LicenseType", "ExpirationDate", "SubscriptionDate",
                    "Description", "DescriptionLink", "UpdateLink", "SessionId", "Password"]
REFUSAL = "Brak licencji na użytkowanie programu (serwer testowy nie udziela licencji)."


def md5_hex(text):
    return hashlib.md5(text.encode("utf-8")).hexdigest()


def concat(obj, members):
    out = []
    for m in members:
        v = obj.get(m)
        out.append("" if v is None else str(v))
    return "".join(out)


def build_answer(req, update_link):
    if not isinstance(req, dict):
        resp = {"Result": "ERROR", "Description": "Nieprawidłowe zapytanie"}
    elif (req.get("Hash") or "").lower() != md5_hex(concat(req, REQUEST_MEMBERS)):
        resp = {"Result": "ERROR", "Description": "Nieprawidłowy podpis zapytania",
                "SessionId": req.get("SessionId") or ""}
    else:
        resp = {"Result": "OK", "License": "0", "SessionId": req.get("SessionId") or "",
                "Description": REFUSAL, "UpdateLink": update_link or ""}
    for m in RESPONSE_MEMBERS:
        if m != "Password":
            resp.setdefault(m, "")
    resp.pop("Password", None)      # never sent
    assert resp.get("License") != "1"
    resp["Hash"] = md5_hex(concat(resp, RESPONSE_MEMBERS))
    return resp


class Handler(BaseHTTPRequestHandler):
    server_version = "LicStandIn/1.0"
    protocol_version = "HTTP/1.1"

    def log_message(self, fmt, *args):
        pass

    def log(self, text):
        line = "%s %s %s %s\n" % (time.strftime("%Y-%m-%d %H:%M:%S"), self.command, self.path, text)
        with self.server.log_lock:
            self.server.log_out.write(line)
            self.server.log_out.flush()

    def send_body(self, code, body, ctype):
        self.send_response(code)
        self.send_header("Content-Type", ctype)
        self.send_header("Content-Length", str(len(body)))
        self.send_header("Connection", "close")
        self.close_connection = True
        self.end_headers()
        if self.command != "HEAD":
            self.wfile.write(body)

    def target(self):
        """(host or None, path) for a proxy-form or origin-form request target."""
        if self.path.startswith("http://") or self.path.startswith("https://"):
            p = urlsplit(self.path)
            return (p.hostname or "").lower(), p.path or "/"
        return None, urlsplit(self.path).path

    def foreign(self, host):
        return host is not None and host != FAKE_HOST

    def do_CONNECT(self):
        self.log("-> 502 (https through the proxy is not served; use http)")
        self.send_body(502, b"https not served by the licence stand-in; use http\n", "text/plain")
        self.close_connection = True

    def relay(self, raw):
        """Hands a request for another host (the ProfitCard list's http entries) to --forward."""
        req = Request(self.server.forward, data=raw, method=self.command,
                      headers={"Content-Type": self.headers.get("Content-Type", "")})
        try:
            with build_opener(ProxyHandler({})).open(req, timeout=15) as r:
                code, body, ctype = r.status, r.read(), r.headers.get("Content-Type", "")
        except HTTPError as e:
            code, body, ctype = e.code, e.read(), e.headers.get("Content-Type", "")
        self.log("-> relayed to %s: %d" % (self.server.forward, code))
        self.send_body(code, body, ctype)

    def do_POST(self):
        n = int(self.headers.get("Content-Length") or 0)
        raw = self.rfile.read(n) if n > 0 else b""
        host, path = self.target()
        if self.foreign(host) and self.server.forward:
            return self.relay(raw)
        if self.foreign(host) or path.rstrip("/").lower() != CHECK_PATH.lower():
            self.log("-> 502/404 not the licence check")
            return self.send_body(502 if self.foreign(host) else 404, b"not served\n", "text/plain")
        try:
            req = json.loads(raw.decode("utf-8-sig"))
        except (ValueError, UnicodeDecodeError):
            req = None
        answer = build_answer(req, self.server.update_link)
        body = json.dumps(answer, ensure_ascii=False).encode("utf-8")
        who = (req or {}).get("Application") if isinstance(req, dict) else None
        self.log("app=%r customer=%r -> Result=%s License=%s UpdateLink=%s"
                 % (who, (req or {}).get("CustomerId") if isinstance(req, dict) else None,
                    answer["Result"], answer.get("License"), answer.get("UpdateLink")))
        self.send_body(200, body, "application/json; charset=utf-8")

    def do_GET(self):
        host, path = self.target()
        f = self.server.update_file
        if not self.foreign(host) and f and path.startswith("/updates/"):
            name = unquote(path[len("/updates/"):])
            base, ext = os.path.splitext(os.path.basename(f))
            wanted = {os.path.basename(f).lower()}
            if ext.lower() in (".msi", ".exe"):
                wanted |= {(base + ".msi").lower(), (base + ".exe").lower()}
            if name.lower() in wanted:
                with open(f, "rb") as fh:
                    data = fh.read()
                self.log("-> 200 %d bytes of %s" % (len(data), f))
                return self.send_body(200, data, "application/octet-stream")
        self.log("-> 404")
        self.send_body(502 if self.foreign(host) else 404, b"not found\n", "text/plain")

    do_HEAD = do_GET


def main():
    ap = argparse.ArgumentParser(description="Licence server stand-in (always refuses)")
    ap.add_argument("--host", default="127.0.0.1")
    ap.add_argument("--port", type=int, default=8282)
    ap.add_argument("--log", help="append one line per request to this file (default: stdout)")
    ap.add_argument("--update-file", help="file offered as the update in the refusal")
    ap.add_argument("--forward", help="URL that gets the POSTs for other hosts (the ProfitCard stand-in)")
    a = ap.parse_args()
    update_link = None
    if a.update_file:
        if not os.path.isfile(a.update_file):
            ap.error("no such file: %s" % a.update_file)
        update_link = "http://%s/updates/%s" % (FAKE_HOST, quote(os.path.basename(a.update_file)))
    srv = ThreadingHTTPServer((a.host, a.port), Handler)
    srv.daemon_threads = True
    srv.update_file = a.update_file
    srv.update_link = update_link
    srv.forward = a.forward
    srv.log_lock = threading.Lock()
    srv.log_out = open(a.log, "a", encoding="utf-8") if a.log else sys.stdout
    srv.log_out.write("licence stand-in on http://%s:%d (update link: %s)\n" % (a.host, a.port, update_link))
    srv.log_out.flush()
    try:
        srv.serve_forever()
    except KeyboardInterrupt:
        pass


if __name__ == "__main__":
    main()

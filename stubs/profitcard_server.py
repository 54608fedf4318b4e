#!/usr/bin/env python3
"""Test stand-in for the ProfitCard loyalty server (not the real service).

Written from the program's own calls (FormMain.Wysylanie.vb Wysylaj, FormMain.TimeryIPrzyciski.vb
CzyDobryStatus/UzupelnijStatusyOk, FormProfitCard.vb ButTest_Click). It accepts
the form POSTs (application/x-www-form-urlencoded) with action=AddPoints and
action=GetCardDetails, on any path, and answers JSON the way the program reads it:

* success carries "response_code":0 (no space, not at position 0) and the text
  "Żądanie wykonane poprawnie" (JSON \\u escapes; the program runs
  Regex.Unescape on the answer and searches it for its StatusyOk texts);
* a refusal carries "response_code":<n>, "error":"<text>" with a text that is NOT
  one of the program's StatusyOk texts, so Wysylaj stops on it;
* a repeated (pos_id, utn) answers "Transakcja już istnieje" (a StatusyOk text:
  the program moves on past that receipt) and is not stored again.

The key must be md5("AddPoints"+timestamp) / md5("GetCardDetails"+timestamp),
lowercase hex. The "hash" field is the maker's secret: it is only checked to be
present and non-empty, never recomputed.

Inspection / control (for tests):
  GET  /transactions          accepted AddPoints transactions (JSON list)
  GET  /requests              every POST seen with the answer given (JSON list)
  GET  /cards                 known cards with their point totals
  GET  /health                "ok"
  POST /control/refuse        body or query "on=1" / "on=0" (or "mode=<text>") switch refusing
  POST /control/reset         forget transactions and requests
Options: see --help.
"""

import argparse
import hashlib
import json
import re
import sys
import threading
import time
from datetime import datetime
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlsplit

# Texts the program treats as "handled, go on" (FormMain.TimeryIPrzyciski.vb UzupelnijStatusyOk).
OK_STATUSES = [
    "Żądanie wykonane poprawnie",
    "Błędny numer karty",
    "Błąd w pozycjach paragonu",
    "Błędna data",
    "Błędna kwota paragonu",
    "Błędna kwota w programie",
    "Brak danych",
    "Nieaktywna karta",
    "Niepoprawny przelicznik punktów",
    "Transakcja już istnieje",
    "Transakcja powyżej dopuszczalnej kwoty",
    "Uczestnik nieaktywny",
    "Duplikat numeru karty",
    "Uczestnik niezarejestrowany",
    "Transakcja niedozwolona",
    "Dla tego samego UTN przesłano różne parametry",
    "Niedozwolona data transakcji",
    "Zduplikowana autoryzacja dla podanego nr karty, utn i pos_id",
    "Brak pozycji paragonu",
]
MSG_OK = OK_STATUSES[0]
MSG_BAD_CARD = OK_STATUSES[1]
MSG_BAD_ITEMS = OK_STATUSES[2]
MSG_BAD_DATE = OK_STATUSES[3]
MSG_BAD_VALUE = OK_STATUSES[4]
MSG_NO_DATA = OK_STATUSES[6]
MSG_EXISTS = OK_STATUSES[9]
MSG_NO_ITEMS = OK_STATUSES[18]

# Refusals: must not contain any OK text, so the program takes its error path.
REFUSE_KEY = "Nieprawidłowy klucz autoryzacji"
REFUSE_HASH = "Nieprawidłowy podpis zapytania"
REFUSE_ACTION = "Nieznana akcja"
REFUSE_DEFAULT = "Odmowa przyjęcia: serwer odrzuca zapytania (tryb testowy)"

for _t in (REFUSE_KEY, REFUSE_HASH, REFUSE_ACTION, REFUSE_DEFAULT):
    assert not any(s in _t for s in OK_STATUSES), _t

ITEM_RE = re.compile(r"^transaction_items\[(\d+)\]\[([A-Za-z_]+)\]$")
DECIMAL_RE = re.compile(r"^-?\d+(\.\d+)?$")


def md5_hex(text):
    return hashlib.md5(text.encode("utf-8")).hexdigest()


def as_json(obj):
    # ASCII-only JSON with \uXXXX escapes, no spaces: FormProfitCard reads the
    # answer as ASCII and looks for "response_code":0 literally.
    return json.dumps(obj, ensure_ascii=True, separators=(",", ":"))


class Store:
    def __init__(self, path, cards, known_only, refuse_text):
        self.lock = threading.Lock()
        self.path = path
        self.cards = {c: {"card_nr": c, "active": True} for c in cards}
        self.known_only = known_only
        self.refuse_text = refuse_text
        self.transactions = []
        self.requests = []
        self.next_id = 1
        if path:
            try:
                with open(path, encoding="utf-8") as f:
                    self.transactions = json.load(f).get("transactions", [])
                self.next_id = 1 + max((t["transaction_id"] for t in self.transactions), default=0)
            except FileNotFoundError:
                pass
            self.save()

    def save(self):
        if not self.path:
            return
        tmp = self.path + ".tmp"
        with open(tmp, "w", encoding="utf-8") as f:
            json.dump({"transactions": self.transactions}, f, ensure_ascii=False, indent=1)
        import os
        os.replace(tmp, self.path)

    def points(self, card):
        return round(sum(float(t["value"]) for t in self.transactions if t["card_nr"] == card), 2)


def first(form, name):
    v = form.get(name)
    return v[0] if v else None


def check_key(form, action):
    ts = first(form, "timestamp")
    key = first(form, "key")
    if not ts or not ts.lstrip("-").isdigit() or not key:
        return False
    return key.lower() == md5_hex(action + ts) and key == key.lower()


def refuse(code, text):
    return {"response_code": code, "error": text}


def do_addpoints(store, form):
    if not check_key(form, "AddPoints"):
        return refuse(2, REFUSE_KEY)
    if not (first(form, "hash") or "").strip():
        return refuse(3, REFUSE_HASH)
    if store.refuse_text:
        return refuse(99, store.refuse_text)

    pos_id = (first(form, "pos_id") or "").strip()
    utn = (first(form, "utn") or "").strip()
    card = (first(form, "card_nr") or "").strip()
    date = (first(form, "date") or "").strip()
    value = (first(form, "value") or "").strip()
    value_full = (first(form, "value_full") or "").strip()
    if not pos_id or not utn or not card or not date or not value:
        return refuse(6, MSG_NO_DATA)
    if store.known_only and card not in store.cards:
        return refuse(1, MSG_BAD_CARD)
    try:
        datetime.strptime(date, "%Y-%m-%d %H:%M:%S")
    except ValueError:
        return refuse(4, MSG_BAD_DATE)
    if not DECIMAL_RE.match(value) or (value_full and not DECIMAL_RE.match(value_full)):
        return refuse(5, MSG_BAD_VALUE)

    items = {}
    for k, vals in form.items():
        m = ITEM_RE.match(k)
        if m:
            items.setdefault(int(m.group(1)), {})[m.group(2)] = vals[0]
    if not items:
        return refuse(18, MSG_NO_ITEMS)
    item_list = [items[i] for i in sorted(items)]
    for it in item_list:
        if "amount" not in it or "value" not in it or not DECIMAL_RE.match(it["amount"]) \
                or not DECIMAL_RE.match(it["value"]):
            return refuse(7, MSG_BAD_ITEMS)

    with store.lock:
        for t in store.transactions:
            if t["pos_id"] == pos_id and t["utn"] == utn:
                return {"response_code": 9, "error": MSG_EXISTS,
                        "transaction_id": t["transaction_id"]}
        rec = {
            "transaction_id": store.next_id,
            "received_at": datetime.now().isoformat(timespec="seconds"),
            "pos_id": pos_id, "utn": utn, "card_nr": card, "date": date,
            "value": value, "value_full": value_full,
            "receipt": first(form, "receipt"),
            "cash_register_number": first(form, "cash_register_number"),
            "cashiers_number": first(form, "cashiers_number"),
            "timestamp": first(form, "timestamp"),
            "hash_present": True,
            "items": item_list,
        }
        store.next_id += 1
        store.transactions.append(rec)
        store.save()
        total = store.points(card)
    return {"response_code": 0, "response_message": MSG_OK,
            "transaction_id": rec["transaction_id"], "card_nr": card,
            "points_added": round(float(value), 2), "points_total": total}


def do_getcard(store, form):
    if not check_key(form, "GetCardDetails"):
        return refuse(2, REFUSE_KEY)
    if not (first(form, "hash") or "").strip():
        return refuse(3, REFUSE_HASH)
    card = (first(form, "card_nr") or "").strip()
    if not card:
        return refuse(6, MSG_NO_DATA)
    with store.lock:
        info = store.cards.get(card)
        if info is None:
            return refuse(1, MSG_BAD_CARD)
        return {"response_code": 0, "response_message": MSG_OK,
                "card": {"card_nr": card, "status": "active" if info["active"] else "inactive",
                         "points": store.points(card),
                         "transactions": sum(1 for t in store.transactions if t["card_nr"] == card)}}


class Handler(BaseHTTPRequestHandler):
    server_version = "PCStandIn/1.0"
    protocol_version = "HTTP/1.1"

    def log_message(self, fmt, *args):
        if self.server.verbose:
            sys.stderr.write("%s %s\n" % (time.strftime("%H:%M:%S"), fmt % args))

    def send_body(self, code, text, ctype="application/json; charset=utf-8"):
        body = text.encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", ctype)
        self.send_header("Content-Length", str(len(body)))
        self.send_header("Connection", "close")
        self.close_connection = True
        self.end_headers()
        self.wfile.write(body)

    def read_body(self):
        n = int(self.headers.get("Content-Length") or 0)
        return self.rfile.read(n) if n > 0 else b""

    def do_GET(self):
        store = self.server.store
        path = urlsplit(self.path).path.rstrip("/")
        with store.lock:
            if path == "/transactions":
                return self.send_body(200, json.dumps(store.transactions, ensure_ascii=False, indent=1))
            if path == "/requests":
                return self.send_body(200, json.dumps(store.requests, ensure_ascii=False, indent=1))
            if path == "/cards":
                return self.send_body(200, json.dumps(
                    [{"card_nr": c, "points": store.points(c)} for c in store.cards], indent=1))
            if path == "/health":
                return self.send_body(200, "ok", "text/plain")
        self.send_body(404, as_json(refuse(404, "Not found")))

    def do_POST(self):
        store = self.server.store
        parts = urlsplit(self.path)
        raw = self.read_body()
        text = raw.decode("utf-8", errors="replace")
        if parts.path.startswith("/control/"):
            q = parse_qs(parts.query + "&" + text, keep_blank_values=True)
            with store.lock:
                if parts.path.rstrip("/") == "/control/refuse":
                    on = first(q, "on")
                    mode = first(q, "mode")
                    if mode:
                        if any(s in mode for s in OK_STATUSES):
                            return self.send_body(400, as_json(refuse(400, "mode text is an OK status")))
                        store.refuse_text = mode
                    else:
                        store.refuse_text = REFUSE_DEFAULT if on in (None, "1", "true", "on") else None
                    return self.send_body(200, as_json({"refuse": store.refuse_text}))
                if parts.path.rstrip("/") == "/control/reset":
                    store.transactions.clear()
                    store.requests.clear()
                    store.save()
                    return self.send_body(200, as_json({"reset": True}))
            return self.send_body(404, as_json(refuse(404, "Not found")))

        form = parse_qs(text, keep_blank_values=True, encoding="utf-8")
        action = first(form, "action")
        if action == "AddPoints":
            answer = do_addpoints(store, form)
        elif action == "GetCardDetails":
            answer = do_getcard(store, form)
        else:
            answer = refuse(10, REFUSE_ACTION)
        out = as_json(answer)
        with store.lock:
            store.requests.append({"at": datetime.now().isoformat(timespec="seconds"),
                                   "path": self.path, "action": action,
                                   "form": {k: v if len(v) > 1 else v[0] for k, v in form.items()},
                                   "answer": answer})
        if self.server.verbose:
            sys.stderr.write("%s %s utn=%s card=%s -> %s\n" % (
                time.strftime("%H:%M:%S"), action, first(form, "utn"), first(form, "card_nr"),
                json.dumps(answer, ensure_ascii=False)))
        self.send_body(200, out)


def main():
    ap = argparse.ArgumentParser(description="ProfitCard server stand-in for tests")
    ap.add_argument("--host", default="127.0.0.1")
    ap.add_argument("--port", type=int, default=8181)
    ap.add_argument("--card", action="append", default=[], help="known card number (repeatable)")
    ap.add_argument("--cards-file", help="file with known card numbers, one a line")
    ap.add_argument("--known-cards-only", action="store_true",
                    help="AddPoints for an unknown card answers 'Błędny numer karty' and is not stored")
    ap.add_argument("--store", help="JSON file holding accepted transactions (loaded at start, rewritten on each)")
    ap.add_argument("--refuse", nargs="?", const=REFUSE_DEFAULT, default=None, metavar="TEXT",
                    help="refuse every AddPoints (optional refusal text)")
    ap.add_argument("--quiet", action="store_true")
    a = ap.parse_args()
    cards = list(a.card)
    if a.cards_file:
        with open(a.cards_file, encoding="utf-8") as f:
            cards += [ln.strip() for ln in f if ln.strip() and not ln.startswith("#")]
    if a.refuse and any(s in a.refuse for s in OK_STATUSES):
        ap.error("--refuse text must not contain one of the program's OK status texts")
    srv = ThreadingHTTPServer((a.host, a.port), Handler)
    srv.daemon_threads = True
    srv.store = Store(a.store, cards, a.known_cards_only, a.refuse)
    srv.verbose = not a.quiet
    sys.stderr.write("ProfitCard stand-in on http://%s:%d (cards: %d, refuse: %s)\n"
                     % (a.host, a.port, len(cards), bool(a.refuse)))
    sys.stderr.flush()
    try:
        srv.serve_forever()
    except KeyboardInterrupt:
        pass


if __name__ == "__main__":
    main()

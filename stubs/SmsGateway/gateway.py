# Stand-in for the SMS gateway that the program's Sms job (GSPrestaShop Scheduler/Sms.vb) sends to: an HTTP
# server on 127.0.0.1 that takes a POST of the form fields destinatario and testo, with the SMSOAUTH
# code as bearer token, and appends each message as one JSON line to a file. A message without a
# code is refused (401), one without number or text too (400).
import json
import sys
from datetime import datetime
from http.server import BaseHTTPRequestHandler, HTTPServer
from urllib.parse import parse_qs

porta, file_messaggi = int(sys.argv[1]), sys.argv[2]


class Gateway(BaseHTTPRequestHandler):
    def do_POST(self):
        campi = parse_qs(self.rfile.read(int(self.headers.get("Content-Length", 0))).decode())
        codice = self.headers.get("Authorization", "").strip().removeprefix("Bearer").strip()
        if not codice or not campi.get("destinatario") or not campi.get("testo"):
            self.send_response(401 if not codice else 400)
            self.end_headers()
            return
        with open(file_messaggi, "a", encoding="utf-8") as f:
            f.write(json.dumps({"ricevuto": datetime.now().isoformat(timespec="seconds"), "destinatario": campi["destinatario"][0],
                                "testo": campi["testo"][0], "codice": codice}, ensure_ascii=False) + "\n")
        self.send_response(200)
        self.end_headers()
        self.wfile.write(b"OK")


HTTPServer(("127.0.0.1", porta), Gateway).serve_forever()

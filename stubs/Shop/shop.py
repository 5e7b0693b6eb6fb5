# Stand-in for the online shop that the import plug-in (PlugingImportPrestaShop) talks to: the shop's wbgsprestashop
# module, an HTTP server on 127.0.0.1 answering <url>/modules/wbgsprestashop/getlista.php (form
# POST, the list asked for in gspidlista), updateorder.php and checkflgimport.php (JSON POST), each
# call carrying the shop's key in hjdbc. It answers from a small shop of its own, a JSON file
# (customers, addresses, orders and their lines, products, combinations, stock, categories,
# languages, states, carriers), read at each call, and writes back the updates it receives: stock
# movements, orders and messages marked imported, an order's new state and lines.
# Usage: shop.py <port> <data file>
import json
import re
import sys
from datetime import datetime
from http.server import BaseHTTPRequestHandler, HTTPServer
from urllib.parse import parse_qs

porta, file_dati = int(sys.argv[1]), sys.argv[2]


def pagina(righe, campi):
    """The rows from start, nrec at most (start below 0: from the first)."""
    inizio = max(int(campi.get("start") or 0), 0)
    quante = int(campi.get("nrec") or len(righe))
    return righe[inizio:inizio + quante]


def filtra(righe, chiave, campi):
    """The rows whose key equals the id asked for, all when none is asked for."""
    return [r for r in righe if not campi.get("id") or str(r[chiave]) == campi["id"]]


def tabelle(d):
    """Each list the module gives, by its number, in the fields the plug-in reads."""
    lingue = [l["id_lang"] for l in d["lingue"]]
    negozi = d["negozi"]
    gruppi = d["gruppi_attributi"]
    return {
        1: [{"id_category": c["id_category"], "id_parent": c["id_parent"], "id_shop_default": c["id_shop_default"]} for c in d["categorie"]],
        2: [{"WPS_id_product": p["id_product"], "idProduttore": p["id_manufacturer"], "idCategoria": p["id_category_default"],
             "attivo": bool(p["active"]), "ean": p["ean13"], "prezzo": float(p["price"]), "peso": float(p["weight"]),
             "h": float(p["height"]), "w": float(p["width"]), "ScortaMinima": p["low_stock_threshold"], "tipologia": 0,
             "CostoAcquisto": float(p["wholesale_price"]), "riferimento": p["reference"]} for p in d["prodotti"]],
        3: [{"WPS_id_attribute_group": g["id_attribute_group"], "group_type": g["group_type"]} for g in gruppi],
        4: [{"WPS_id_attribute_group": g["id_attribute_group"], "WPS_id_lang": l, "id_lang": l, "name": g["name"], "public_name": g["name"]}
            for g in gruppi for l in lingue],
        5: [{"WPS_id_attribute_group": g["id_attribute_group"], "WPS_id_shop": s["id_shop"]} for g in gruppi for s in negozi],
        6: [{"WPS_id_attribute": a["id_attribute"], "id_attribute_group": a["id_attribute_group"], "color": a["color"]} for a in d["attributi"]],
        7: [{"WPS_id_attribute": a["id_attribute"], "WPS_id_lang": l, "id_lang": l, "name": a["name"]} for a in d["attributi"] for l in lingue],
        8: [{"WPS_id_attribute": a["id_attribute"], "WPS_id_shop": s["id_shop"]} for a in d["attributi"] for s in negozi],
        9: [{"WPS_id_product": p["id_product"], "WPS_id_lang": l, "WPS_id_shop": s["id_shop"], "id_product": 0, "id_lang": l, "id_shop": 0,
             "name": p["name"], "description": "", "description_short": p["description_short"], "link_rewrite": p["reference"].lower(),
             "meta_description": "", "meta_keywords": "", "meta_title": p["name"], "available_now": p["available_now"], "available_later": ""}
            for p in d["prodotti"] for l in lingue for s in negozi],
        10: [{"WPS_id_product_attribute": c["id_product_attribute"], "WPS_id_product": c["id_product"], "reference": c["reference"],
              "supplier_reference": "", "location": "", "isbn": "", "ean13": c["ean13"], "upc": "", "wholesale_price": float(c["wholesale_price"]),
              "price": float(c["price"]), "ecotax": 0, "quantity": 0, "weight": float(c["weight"]), "unit_price_impact": 0,
              "low_stock_threshold": None, "low_stock_alert": 0, "default_on": c["default_on"], "minimal_quantity": 1,
              "available_date": "0000-00-00"} for c in d["combinazioni"]],
        11: [{"WPS_id_product_attribute": c["id_product_attribute"], "WPS_id_attribute": a} for c in d["combinazioni"] for a in c["attributi"]],
        13: [{"id_category": c["id_category"], "id_group": g} for c in d["categorie"] for g in c["gruppi"]],
        14: [{"WPS_id_shop": s["id_shop"], "name": s["name"]} for s in negozi],
        15: [{"id_category": c["id_category"], "id_shop": s["id_shop"], "id_lang": l, "name": c["name"], "description": "",
              "link_rewrite": c["name"].lower(), "meta_title": "", "meta_keywords": "", "meta_description": ""}
             for c in d["categorie"] for s in negozi for l in lingue],
        16: [{"id_category": p["id_category_default"], "id_product": p["id_product"], "position": i} for i, p in enumerate(d["prodotti"])],
        17: [{"id_category": c["id_category"], "id_shop": s["id_shop"], "position": i} for i, c in enumerate(d["categorie"]) for s in negozi],
        18: [{"Id_lang": l["id_lang"], "iso_code": l["iso_code"], "Des_Lang": l["name"]} for l in d["lingue"]],
        21: [{"WPS_id_manufacturer": m["id_manufacturer"], "name": m["name"]} for m in d["produttori"]],
        23: [dict(s) for s in d["magazzino"]],
        24: [{"IdStOrdineImport": s["id_order_state"], "Flg_Pagato": bool(s["paid"]), "Flg_Spedito": bool(s["shipped"])} for s in d["stati"]],
        25: [{"IdStOrdineImport": s["id_order_state"], "Id_Lang": l, "DesStOrdineImport": s["name"]} for s in d["stati"] for l in lingue],
    }


# The key each list filters on when an id is asked for.
FILTRI = {1: "id_category", 2: "WPS_id_product", 9: "WPS_id_product", 10: "WPS_id_product_attribute", 14: "WPS_id_shop", 21: "WPS_id_manufacturer"}


def ordine_web(d, o):
    """One order as the plug-in reads it: customer, carrier, invoice (AI) and delivery (AD) address,
    the payment surcharge (cod_extra) where the order has one."""
    cliente = next(c for c in d["clienti"] if c["id_customer"] == o["id_customer"])
    corriere = next((c["name"] for c in d["corrieri"] if c["id_carrier"] == o["id_carrier"]), "")
    w = {"cod_extra": o.get("cod_extra", "0"), "id_order": str(o["id_order"]), "OrderStatus": str(o["current_state"]), "OrderModule": o["module"],
         "OrderIdCart": str(o["id_order"]), "id_lang": str(o["id_lang"]), "date_add": o["date_add"], "total_paid": o["total_paid"],
         "payment": o["payment"], "Clastname": cliente["lastname"], "Cfirstname": cliente["firstname"], "Cemail": cliente["email"],
         "Cnote": cliente["note"], "Cbirthday": cliente["birthday"], "CARname": corriere, "carrier_tax_rate": o["carrier_tax_rate"],
         "total_shipping": o["total_shipping"], "id_address_invoice": str(o["id_address_invoice"]),
         "id_address_delivery": str(o["id_address_delivery"]), "id_shop": str(o["id_shop"]), "RiferimentoWeb": o["reference"]}
    for prefisso, id_indirizzo in (("AI", o["id_address_invoice"]), ("AD", o["id_address_delivery"])):
        a = next(x for x in d["indirizzi"] if x["id_address"] == id_indirizzo)
        nazione = next(n for n in d["nazioni"] if n["id_country"] == a["id_country"])
        campi = ["address1", "company", "dni", "vat_number", "lastname", "firstname", "phone", "phone_mobile", "city", "postcode"]
        if prefisso == "AI":
            campi.append("address2")
        w.update({prefisso + c: a[c] for c in campi})
        w.update({prefisso + "COUNTRYname": nazione["name"], prefisso + "COUNTRYisocode": nazione["iso_code"], prefisso + "STATEisocode": a["state"]})
    return w


def righe_ordine(d, o):
    righe = []
    for r in o["dettagli"]:
        p = next((x for x in d["prodotti"] if x["id_product"] == r["product_id"]), {})
        righe.append({"OrderDiscount": "0", "Product_name": r["product_name"], "ProuctNameDetaial": r["product_name"],
                      "product_attribute_id": str(r["product_attribute_id"]), "idProduttore": p.get("id_manufacturer"),
                      "product_reference": p.get("reference", ""), "product_price": r["product_price"], "tax_rate": r["tax_rate"],
                      "NameTax": r["tax_name"], "RifFornitoreDetail": p.get("supplier_reference", ""), "product_id": str(r["product_id"]),
                      "product_quantity": str(r["product_quantity"]), "reduction_amount_tax_excl": r["reduction_amount_tax_excl"],
                      "reduction_percent": r["reduction_percent"], "unit_price_tax_excl": r["unit_price_tax_excl"],
                      "available_now": p.get("available_now", ""), "IdCategoria": str(p.get("id_category_default", ""))})
    return righe


def getlista(d, c):
    """The answer to getlista.php, and whether the data changed."""
    n = int(c.get("gspidlista") or 0)
    ordini = {str(o["id_order"]): o for o in d["ordini"]}
    if n == 30:
        return d["versione"], False
    if n == 29:
        return len(tabelle(d).get(int(c["gspidlistacount"]), [])), False
    if n == 19:
        stati = {int(s) for s in re.findall(r"@(\d+)@", c.get("idEsiti", ""))}
        dal = datetime.fromtimestamp(float(c.get("data") or 0))
        return [{"key": str(o["id_order"]), "value": o["reference"]} for o in d["ordini"]
                if o["current_state"] in stati and not o["importato"] and datetime.fromisoformat(o["date_add"]) >= dal
                and (not c.get("id") or str(o["id_order"]) == c["id"])], False
    if n == 12:
        return ordine_web(d, ordini[c["id"]]), False
    if n == 20:
        return righe_ordine(d, ordini[c["id"]]), False
    if n == 22:
        return ordini[c["id"]]["regole"], False
    if n == 31:
        # An order paid by a custom payment: its fee, key the gross amount, value the row's name.
        return ordini[c["id"]]["supplemento"], False
    if n == 28:
        comb = next(x for x in d["combinazioni"] if str(x["id_product_attribute"]) == c["id"])
        return [{"key": a["name"], "value": g["name"]} for a in d["attributi"] if a["id_attribute"] in comb["attributi"]
                for g in d["gruppi_attributi"] if g["id_attribute_group"] == a["id_attribute_group"]], False
    if n == 26:
        ordini[c["id"]]["importato"] = 1
        return "OK", True
    if n == 35:
        return [{"WebIdOrder": m["id_order"], "Data": m["date_add"], "Message": m["message"]} for m in d["messaggi"] if not m["importato"]], False
    if n == 36:
        for m in d["messaggi"]:
            if str(m["id_order"]) == c["id"]:
                m["importato"] = 1
        return "OK", True
    if n == 27:
        riga = next((s for s in d["magazzino"] if str(s["id_product"]) == c.get("idproduct")
                     and str(s["id_product_attribute"]) == c.get("idproductattribute") and str(s["id_shop"]) == c.get("idshop")), None)
        if riga is None:
            return "Prodotto non presente nel negozio", False
        q = int(c.get("quantity") or 0)
        riga["quantity"] += q if c.get("segno") == "1" else -q
        return "OK", True
    righe = tabelle(d).get(n)
    if righe is None:
        return "Lista sconosciuta", False
    if n in FILTRI:
        righe = filtra(righe, FILTRI[n], c)
    return pagina(righe, c), False


def aggiorna_ordine(d, u):
    """updateorder.php: the order's new state and totals; the lines the program no longer has (not in
    DeleteString) are dropped, the others take the program's quantities and prices."""
    o = next(x for x in d["ordini"] if x["id_order"] == u["IdOrder"])
    if o["current_state"] != u["IdStatus"]:
        o["current_state"] = u["IdStatus"]
        o["storia"].append({"id_order_state": u["IdStatus"], "date_add": datetime.now().isoformat(" ", "seconds")})
    o["total_paid"] = "%.6f" % u["TotalPaid"]
    o["total_shipping"] = "%.6f" % u["TotalShippingTaxInc"]
    tenute = {(int(p), int(a)) for p, a in re.findall(r"product_id='(\d+)' AND product_attribute_id='(\d+)'", u.get("DeleteString") or "")}
    o["dettagli"] = [r for r in o["dettagli"] if (r["product_id"], r["product_attribute_id"]) in tenute]
    for det in u.get("WebUpdateOrderDetails") or []:
        r = next((x for x in o["dettagli"] if (x["product_id"], x["product_attribute_id"]) == (det["ProductId"], det["ProductattributeId"])), None)
        if r is None:
            r = {"product_id": det["ProductId"], "product_attribute_id": det["ProductattributeId"], "reduction_percent": "0.00",
                 "reduction_amount_tax_excl": "0.000000", "tax_rate": "22.000", "tax_name": "IVA IT 22%"}
            o["dettagli"].append(r)
        r.update({"product_name": det["Name"], "product_quantity": det["Quantity"], "product_price": "%.6f" % det["UnitPriceTaxExl"],
                  "unit_price_tax_excl": "%.6f" % det["UnitPriceTaxExl"]})


class Modulo(BaseHTTPRequestHandler):
    def do_POST(self):
        corpo = self.rfile.read(int(self.headers.get("Content-Length", 0))).decode()
        pagina_php = self.path.rsplit("/", 1)[-1]
        if pagina_php == "getlista.php":
            campi = {k: v[0] for k, v in parse_qs(corpo, keep_blank_values=True).items()}
        else:
            campi = json.loads(corpo or "{}")
        with open(file_dati, encoding="utf-8") as f:
            d = json.load(f)
        if "/modules/wbgsprestashop/" not in self.path or campi.get("hjdbc") != d["chiave"]:
            return self.rispondi(403, "Chiave non valida")
        try:
            if pagina_php == "getlista.php":
                risposta, cambiato = getlista(d, campi)
            elif pagina_php == "updateorder.php":
                aggiorna_ordine(d, campi)
                risposta, cambiato = "OK", True
            elif pagina_php == "checkflgimport.php":
                for o in d["ordini"]:
                    o.setdefault("importato", 0)
                risposta, cambiato = "OK", True
            else:
                return self.rispondi(404, "Pagina sconosciuta")
        except (KeyError, StopIteration, ValueError) as e:
            return self.rispondi(400, "Richiesta non valida: %s" % e)
        if cambiato:
            with open(file_dati, "w", encoding="utf-8") as f:
                json.dump(d, f, ensure_ascii=False, indent=1)
        self.rispondi(200, risposta)

    def rispondi(self, stato, risposta):
        testo_json = json.dumps(risposta, ensure_ascii=False).encode()
        self.send_response(stato)
        self.send_header("Content-Type", "application/json")
        self.send_header("Content-Length", str(len(testo_json)))
        self.end_headers()
        self.wfile.write(testo_json)

    def log_message(self, *args):
        pass


HTTPServer(("127.0.0.1", porta), Modulo).serve_forever()

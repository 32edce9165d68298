#!/usr/bin/env python3
"""Stands in for the Tnes attestation SOAP service (proxy Tnes.WebService.Attestation.attestation).

Answers getAttestationKey(memberId, password) with a new key when the accounts file holds that member with
that password, else with ErrorCode E001; checkAttestationKey(attestationKey) answers "true" only for keys
it issued. Usage: server.py [port] [accounts file]; the accounts file has "memberId password" per line.
"""
import os, sys, uuid
import xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from xml.sax.saxutils import escape

NS = "http://tempuri.org/login/attestation"
SOAP = "http://schemas.xmlsoap.org/soap/envelope/"
ACCOUNTS = sys.argv[2] if len(sys.argv) > 2 else os.path.join(os.path.dirname(os.path.abspath(__file__)), "accounts.txt")
issued = set()


def accounts():
    with open(ACCOUNTS, encoding="utf-8") as f:
        return dict(p for p in (l.strip().split(None, 1) for l in f if not l.startswith("#")) if len(p) == 2)


def get_attestation_key(args):
    password = accounts().get(args.get("memberId") or "")
    if password is not None and password == (args.get("password") or ""):
        key = uuid.uuid4().hex
        issued.add(key)
        return "<AttestationKey>%s</AttestationKey>" % key
    return "<ErrorCode>E001</ErrorCode>"


def check_attestation_key(args):
    return "true" if args.get("attestationKey") in issued else "false"


OPERATIONS = {"getAttestationKey": get_attestation_key, "checkAttestationKey": check_attestation_key}


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def do_POST(self):
        body = self.rfile.read(int(self.headers.get("Content-Length", 0)))
        try:
            call = ET.fromstring(body).find("{%s}Body" % SOAP)[0]
            name = call.tag.split("}")[-1]
            args = {c.tag.split("}")[-1]: c.text for c in call}
            inner = "<%sResult>%s</%sResult>" % (name, OPERATIONS[name](args), name)
            xml, status = "<%sResponse xmlns=\"%s\">%s</%sResponse>" % (name, NS, inner, name), 200
        except Exception as e:
            xml, status = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>%s</faultstring></soap:Fault>" \
                % escape(repr(e)), 500
        out = ('<?xml version="1.0" encoding="utf-8"?><soap:Envelope xmlns:soap="%s"><soap:Body>%s</soap:Body>'
               '</soap:Envelope>' % (SOAP, xml)).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(out)))
        self.end_headers()
        self.wfile.write(out)


if __name__ == "__main__":
    ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1]) if len(sys.argv) > 1 else 18080), Handler).serve_forever()

#!/usr/bin/env python3
# Stand-in for the HS2 access-control server that TestHandshake (011) reaches through GHandShake (117):
# it takes a request's XML document HSHRequest (Type IsAlive, Test or Inquiry) either alone over TCP
# (the answer follows the end of sending) or posted over HTTPS, and answers an XML document HSHAnswer.
# Inquiries: GetPermissions and GetTransactions answer the ticket's lines of tickets.txt beside it
# (tab-separated; P: UTID, UPID, ticket code, ticket id, blocked 0/1, valid from, valid to; T: UTID,
# time, lift, result 0 for a passage, else the refusal's code); GetCounter counts the requests and
# inquiries this server was sent. Test succeeds for the receiver id HS2_RECEIVER (default 1).
# Usage: hs2.py [port [certificate key]] (default 5200; without a certificate and its key, TCP only).
import socket
import ssl
import sys
import threading
from collections import Counter
from pathlib import Path
from xml.sax.saxutils import quoteattr

RECEIVER = __import__("os").environ.get("HS2_RECEIVER", "1")
LINES = [line.split("\t") for line in (Path(__file__).parent / "tickets.txt").read_text(encoding="utf-8").splitlines()
         if line.strip() and not line.startswith("#")]
counts = Counter()
lock = threading.Lock()


def attrs(**values):
    return "".join(" %s=%s" % (k, quoteattr(str(v))) for k, v in values.items())


def inquiry(element):
    kind, utid, options = element.get("Type"), element.get("UTID", ""), int(element.get("Options", "0"))
    with lock:
        counts["Inquiry" + kind] += 1
    if kind == "GetCounter":
        with lock:
            body = "".join("<Counter%s/>" % attrs(Name=name, Value=value) for name, value in sorted(counts.items()))
        if options & 32:
            body += "<Counter%s/>" % attrs(Name="User", Value=counts["Request"])
        return "Success", "<Inquiry Type=\"GetCounter\">%s</Inquiry>" % body
    mine = [line for line in LINES if line[1] == utid]
    if not mine:
        return "Warning", "<Inquiry%s/>" % attrs(Type=kind)
    if kind == "GetPermissions":
        wanted = element.get("PermissionStatus", "All")
        rows = ""
        for p in (line for line in mine if line[0] == "P"):
            if wanted == "Blocked" and p[5] != "1" or wanted == "Valid" and p[5] == "1":
                continue
            detail = {} if options & 2 else {"ValidFrom": p[6], "ValidTo": p[7]}
            rows += "<Permission%s/>" % attrs(UPID=p[2], TicketCode=p[3], TicketId=p[4], Blocked=p[5], **detail)
    elif kind == "GetTransactions":
        rows = "".join("<Transaction%s/>" % attrs(Time=t[2], DeviceId=t[3], Result=t[4])
                       for t in (line for line in mine if line[0] == "T")
                       if t[4] == "0" or options & 16)
    else:
        return "Error", "<Inquiry%s/>" % attrs(Type=kind)
    return "Success", "<Inquiry%s><Ticket%s>%s</Ticket></Inquiry>" % (attrs(Type=kind), attrs(Coding=element.get("Coding", ""), UTID=utid), rows)


def answer(text):
    import xml.etree.ElementTree as ET
    try:
        root = ET.fromstring(text)
    except ET.ParseError as e:
        return "<HSHAnswer%s/>" % attrs(Status="Error", Message="Invalid request: %s" % e)
    with lock:
        counts["Request"] += 1
    kind = root.get("Type")
    if kind == "IsAlive":
        return "<HSHAnswer Status=\"Success\"/>"
    if kind == "Test":
        if root.get("ReceiverID") == RECEIVER:
            return "<HSHAnswer%s/>" % attrs(Status="Success", IssuerID=root.get("IssuerID"), ReceiverID=RECEIVER)
        return "<HSHAnswer%s/>" % attrs(Status="Error", Message="Unknown receiver %s" % root.get("ReceiverID"))
    results = [inquiry(e) for e in root.findall("Inquiry")]
    status = "Error" if any(s == "Error" for s, _ in results) else "Warning" if any(s == "Warning" for s, _ in results) else "Success"
    message = "" if status == "Success" else "Unknown ticket or inquiry"
    return "<HSHAnswer%s>%s</HSHAnswer>" % (attrs(Status=status, Message=message), "".join(body for _, body in results))


def serve(conn, tls):
    with conn:
        conn.settimeout(20)
        if tls and conn.recv(1, socket.MSG_PEEK) == b"\x16":
            conn = tls.wrap_socket(conn, server_side=True)
            data = b""
            while b"\r\n\r\n" not in data:
                data += conn.recv(4096) or b"\r\n\r\n"
            head, _, body = data.partition(b"\r\n\r\n")
            length = next((int(l.split(b":")[1]) for l in head.split(b"\r\n") if l.lower().startswith(b"content-length:")), 0)
            while len(body) < length:
                body += conn.recv(4096)
            out = answer(body.decode("utf-8")).encode("utf-8")
            conn.sendall(b"HTTP/1.1 200 OK\r\nContent-Type: text/xml; charset=utf-8\r\nContent-Length: %d\r\nConnection: close\r\n\r\n" % len(out) + out)
            return
        data = b""
        while True:
            chunk = conn.recv(4096)
            if not chunk:
                break
            data += chunk
        conn.sendall(answer(data.decode("utf-8")).encode("utf-8"))


def main():
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 5200
    tls = None
    if len(sys.argv) > 3:
        tls = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
        tls.load_cert_chain(sys.argv[2], sys.argv[3])
    server = socket.create_server(("127.0.0.1", port))
    while True:
        conn, _ = server.accept()
        threading.Thread(target=serve, args=(conn, tls), daemon=True).start()


if __name__ == "__main__":
    main()

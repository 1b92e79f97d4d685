#!/usr/bin/env python3
# Stand-in for the HTTP SMS gateway that 020_JalroToQuickSMS (JalroTo.QuickSMS.SMSClient) talks to;
# the real gateway is an outside service not part of this project. It serves the client's calls on
# 127.0.0.1: GET .../SMS/rest/sms, POST .../fileupload (CSV "number,"message"" lines),
# .../grouplist and .../groupmessage. Accounts and groups come from gateway.conf; every message
# accepted is appended to the record file (number, sender id, message, request id, tab-separated),
# which is emptied when the stand-in starts.
import configparser, os, sys, threading, urllib.parse
from http.server import HTTPServer, BaseHTTPRequestHandler
import csv, io

HERE = os.path.dirname(os.path.abspath(__file__))
conf = configparser.ConfigParser()
conf.optionxform = str
conf.read(os.path.join(HERE, "gateway.conf"))
USERS = dict(conf.items("users"))
GROUPS = {g: [n.strip() for n in v.split(",") if n.strip()] for g, v in conf.items("groups")}
RECORD = os.environ.get("SMS_GATEWAY_RECORD", "/tmp/sms-gateway/sent.txt")
lock = threading.Lock()
next_id = [1000]


def record(messages, sender):
    """messages: (number, text) pairs accepted under one request id."""
    with lock:
        next_id[0] += 1
        reqid = str(next_id[0])
        os.makedirs(os.path.dirname(RECORD), exist_ok=True)
        with open(RECORD, "a", encoding="utf-8") as f:
            for n, text in messages:
                f.write("%s\t%s\t%s\t%s\n" % (n, sender, text.replace("\n", " "), reqid))
    return '<RESULT REQID="%s"/>' % reqid


def error(text):
    return '<RESULT ERROR="%s"/>' % text.replace('"', "'")


def answer(path, p):
    v = lambda k: p.get(k, [""])[0]
    user = v("usercode") or v("username")
    if user not in USERS or USERS[user] != v("password"):
        return error("Invalid user or password")
    svc = path.rstrip("/").rsplit("/", 1)[-1]
    if svc == "sms":
        if not v("destination") or not v("message"):
            return error("Destination and message required")
        return record([(v("destination"), v("message"))], v("senderid"))
    if svc == "fileupload":
        rows = [r for r in csv.reader(io.StringIO(v("filestring"))) if len(r) >= 2 and r[0].strip()]
        if not rows:
            return error("No messages in file")
        return record([(r[0].strip(), r[1]) for r in rows], v("feedid"))
    if svc == "grouplist":
        return "<GROUPS>" + "".join("<GROUP><GROUPID>%s</GROUPID></GROUP>" % g for g in GROUPS) + "</GROUPS>"
    if svc == "groupmessage":
        if v("groupid") not in GROUPS:
            return error("Unknown group " + v("groupid"))
        return record([(n, v("message")) for n in GROUPS[v("groupid")]], v("senderid"))
    return None


class Handler(BaseHTTPRequestHandler):
    def reply(self, query):
        path = urllib.parse.urlparse(self.path).path
        body = answer(path, urllib.parse.parse_qs(query, keep_blank_values=True))
        if body is None:
            self.send_error(404)
            return
        data = body.encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def do_GET(self):
        self.reply(urllib.parse.urlparse(self.path).query)

    def do_POST(self):
        n = int(self.headers.get("Content-Length") or 0)
        self.reply(self.rfile.read(n).decode("utf-8"))

    def log_message(self, fmt, *args):
        sys.stderr.write("sms-gateway: " + fmt % args + "\n")


if __name__ == "__main__":
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8095
    os.makedirs(os.path.dirname(RECORD), exist_ok=True)
    open(RECORD, "w").close()  # request ids start again at 1001, so each run keeps its own record
    HTTPServer(("127.0.0.1", port), Handler).serve_forever()

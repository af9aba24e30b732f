#!/usr/bin/env python3
"""Stand-in for the bug-report server (bug_ups/get_buginfo.php) that the editor's crash dialog
(frmRunningErrorInformation, "送信して閉じる") posts to. It listens on this machine only, checks the
day key the editor sends (pwd = lowercase hex SHA-256 of today's "yyyy/MM/dd" + shared secret),
appends each accepted report to a file and answers "Send Successful", as the editor expects.
The editor's address comes from the setting BugReportURL (default http://127.0.0.1:50714/...).

    python3 stubs/ErrorReportReceiver/receiver.py [--port 50714] [--out received_reports.txt]
"""
import argparse, datetime, hashlib, http.server, urllib.parse

ap = argparse.ArgumentParser()
ap.add_argument("--port", type=int, default=50714)
ap.add_argument("--out", default="received_reports.txt")
ap.add_argument("--secret", default="YOUR_SHARED_SECRET")
args = ap.parse_args()


class Handler(http.server.BaseHTTPRequestHandler):
    def do_POST(self):
        body = self.rfile.read(int(self.headers.get("Content-Length", 0)))
        form = urllib.parse.parse_qs(body.decode("utf-8"), keep_blank_values=True)
        field = lambda k: form.get(k, [""])[0]
        key = hashlib.sha256((datetime.date.today().strftime("%Y/%m/%d") + args.secret).encode()).hexdigest()
        ok = self.path.endswith("/get_buginfo.php") and field("pwd") == key
        if ok:
            with open(args.out, "a", encoding="utf-8") as f:
                f.write("=== received %s  dateinfo=%s\n%s\n" % (datetime.datetime.now().isoformat(timespec="seconds"),
                                                            field("dateinfo"), field("bugtxt")))
        reply = b"Send Successful" if ok else b"Send Failed"
        self.send_response(200 if ok else 403)
        self.send_header("Content-Length", str(len(reply)))
        self.end_headers()
        self.wfile.write(reply)


http.server.HTTPServer(("127.0.0.1", args.port), Handler).serve_forever()

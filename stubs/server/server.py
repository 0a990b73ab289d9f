#!/usr/bin/env python3
"""Stand-in for the vendor's web server, which can't be had (Python 3 standard library only).

Serves over HTTPS the endpoints ValroDex calls, doing each one's work:
  GET  /system/checkin.php?EVENT=...   (clsCallHome) appends the request to checkin.log and answers
       the key=value lines ProcessReturn reads: MW_NOTIFY, LATEST_APPBUILD (only when told of one),
       USER_MESSAGE (only when given). It never sends KILL_CMD.
  POST /results/results.php?c=...&t=EVENT|ZIP   (SendToBridelia, WebClient.UploadFile) stores the
       multipart file as results/<c>/<t>/<file name>, logs it to results.log and answers MW:OK only
       when the whole body arrived; otherwise MW:ERROR:<reason>.
  GET  /system/mw_encval.php   (admin mode only) answers a member-lookup key of 32 characters.
The latest build and user message come from --latest-build/--user-message, or from the files
latest_build and user_message in the data folder (read on each check-in; a file wins).
run.sh beside it makes the certificate and points the host names here.
"""
import argparse, http.server, os, re, secrets, ssl, time, urllib.parse


class Handler(http.server.BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def reply(self, text):
        body = text.encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/plain; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def log(self, name, line):
        with open(os.path.join(opts.data, name), "a", encoding="utf-8") as f:
            f.write(time.strftime("%Y-%m-%d %H:%M:%S ") + line + "\n")

    def setting(self, name, default):
        path = os.path.join(opts.data, name)
        if os.path.exists(path):
            with open(path, encoding="utf-8") as f:
                return f.read().strip()
        return default or ""

    def do_GET(self):
        path, _, query = self.path.partition("?")
        if path == "/system/checkin.php":
            self.log("checkin.log", urllib.parse.unquote(query))
            lines = ["MW_NOTIFY=1.00"]
            build = self.setting("latest_build", opts.latest_build)
            message = self.setting("user_message", opts.user_message)
            if build:
                lines.append("LATEST_APPBUILD=" + build)
            if message:
                lines.append("USER_MESSAGE=" + message)
            self.reply("\r\n".join(lines) + "\r\n")
        elif path == "/system/mw_encval.php":
            key = secrets.token_hex(16)
            self.log("encval.log", urllib.parse.unquote(query) + " -> " + key)
            self.reply(key)
        else:
            self.send_error(404)

    def read_body(self):
        """Returns (body, error). Reads the length the request declares, or its chunks."""
        if self.headers.get("Transfer-Encoding", "").lower() == "chunked":
            body = b""
            while True:
                size = int(self.rfile.readline().split(b";")[0], 16)
                if size == 0:
                    self.rfile.readline()
                    return body, None
                chunk = self.rfile.read(size + 2)
                if len(chunk) < size + 2:
                    return None, "Upload incomplete"
                body += chunk[:size]
        declared = int(self.headers.get("Content-Length", "-1"))
        if declared < 0:
            return None, "No length declared"
        body = self.rfile.read(declared)
        if len(body) < declared:
            return None, "Upload incomplete: %d of %d bytes" % (len(body), declared)
        return body, None

    def do_POST(self):
        path, _, query = self.path.partition("?")
        if path != "/results/results.php":
            self.send_error(404)
            return
        q = urllib.parse.parse_qs(query)
        contest, kind = q.get("c", [""])[0].strip(), q.get("t", [""])[0].strip()
        try:
            body, error = self.read_body()
        except (OSError, ValueError):
            body, error = None, "Upload incomplete"
        if not error and not contest:
            error = "No contest code"
        if not error and kind not in ("EVENT", "ZIP"):
            error = "Unknown upload type"
        if not error:
            m = re.search(r'boundary="?([^";]+)', self.headers.get("Content-Type", ""))
            start = body.find(b"\r\n\r\n") if m else -1
            end = body.rfind(b"\r\n--" + m.group(1).encode() + b"--") if m else -1
            name = re.search(rb'filename="([^"]*)"', body[:max(start, 0)])
            if start < 0 or end < start or not name:
                error = "Upload incomplete"
        if error:
            self.close_connection = True
            self.log("results.log", "REFUSED %s: %s" % (error, urllib.parse.unquote(query)))
            self.reply("MW:ERROR:" + error)
            return
        safe = lambda s: re.sub(r"[/\\]", "_", s).lstrip(".") or "_"
        folder = os.path.join(opts.data, "results", safe(contest), kind)
        os.makedirs(folder, exist_ok=True)
        target = os.path.join(folder, safe(re.split(r"[/\\]", name.group(1).decode("utf-8", "replace"))[-1]))
        with open(target, "wb") as f:
            f.write(body[start + 4:end])
        self.log("results.log", "STORED %s (%d bytes): %s" % (target, end - start - 4, urllib.parse.unquote(query)))
        self.reply("MW:OK")


if __name__ == "__main__":
    p = argparse.ArgumentParser(description=__doc__.splitlines()[0])
    p.add_argument("--data", required=True, help="folder for logs and stored uploads")
    p.add_argument("--cert", required=True)
    p.add_argument("--key", required=True)
    p.add_argument("--port", type=int, default=443)
    p.add_argument("--latest-build", help="build named as LATEST_APPBUILD, e.g. 99.01.01")
    p.add_argument("--user-message", help="USER_MESSAGE shown at check-in")
    opts = p.parse_args()
    os.makedirs(opts.data, exist_ok=True)
    server = http.server.ThreadingHTTPServer(("127.0.0.1", opts.port), Handler)
    ctx = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
    ctx.load_cert_chain(opts.cert, opts.key)
    server.socket = ctx.wrap_socket(server.socket, server_side=True, do_handshake_on_connect=False)
    server.serve_forever()

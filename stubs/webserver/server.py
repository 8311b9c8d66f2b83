#!/usr/bin/env python3
"""Stand-in for the program's web server (gDomain & "/application/<script>").

It answers the three scripts the program posts to (Global.5.vb HttpProtocol):
  last_version_utf8.php       update check: "1<message>" when --latest is newer than the posted
                              version (the program then offers its web page), else "0<message>"
  check_consistence_utf8.php  licence check: always refuses ("1", the reset reply Global.4.vb reads)
  write_error_utf8.php        error report: appended to --errors, answered "0"
The program reaches it through a proxy setting, so its own address stays as written:
  python3 stubs/webserver/server.py --port 8765 --latest 3.0.0 &
  http_proxy=http://127.0.0.1:8765 MONO_IOMAP=all mono WindowsApplication1.exe
"""
import argparse, datetime, http.server, urllib.parse


def version(text):
    return tuple(int(p) if p.isdigit() else 0 for p in text.strip().split("."))


class Handler(http.server.BaseHTTPRequestHandler):
    def do_POST(self):
        script = urllib.parse.urlsplit(self.path).path.rsplit("/", 1)[-1]
        body = self.rfile.read(int(self.headers.get("Content-Length") or 0)).decode("utf-8")
        form = {k: v[0] for k, v in urllib.parse.parse_qs(body, keep_blank_values=True).items()}
        if script == "last_version_utf8.php":
            if version(self.server.latest) > version(form.get("version", "0")):
                answer = "1A new version %s is available." % self.server.latest
            else:
                answer = "0You have the latest version."
        elif script == "check_consistence_utf8.php":
            answer = "1"
        elif script == "write_error_utf8.php":
            with open(self.server.errors, "a", encoding="utf-8") as log:
                log.write("%s %s\n%s\n\n" % (datetime.datetime.now().isoformat(), form.get("version", ""), form.get("error_msg", "")))
            answer = "0"
        else:
            self.send_error(404)
            return
        data = answer.encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/plain; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)


if __name__ == "__main__":
    args = argparse.ArgumentParser(description=__doc__.splitlines()[0])
    args.add_argument("--port", type=int, default=8765)
    args.add_argument("--latest", default="1.0.0", help="the latest version the update check knows")
    args.add_argument("--errors", default="errors.log", help="file the error reports are appended to")
    a = args.parse_args()
    server = http.server.HTTPServer(("127.0.0.1", a.port), Handler)
    server.latest, server.errors = a.latest, a.errors
    server.serve_forever()

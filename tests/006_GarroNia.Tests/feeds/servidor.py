# The feeds of 006's tests on this machine: python3 servidor.py PUERTO... serves this folder on each port.
# OMO (query with feed_type): <folder of the path>/<FEED_TYPE>_<competition|game_id>[_<season_id>][_<team_id>].Xml.
# SDAPI (query with _pgNm): <path>/<tmcl>_<_pgNm>.xml, an empty page (<matches/>) past the last one.
# Others (STATS): the file of the path.
import http.server, os, sys, threading, urllib.parse

class Feed(http.server.SimpleHTTPRequestHandler):
    def translate_path(self, path):
        u = urllib.parse.urlsplit(path)
        q = urllib.parse.parse_qs(u.query)
        if "feed_type" in q:
            claves = [q[k][0].upper() if k == "feed_type" else q[k][0] for k in ("feed_type", "competition", "game_id", "season_id", "team_id") if k in q]
            path = u.path.rsplit("/", 1)[0] + "/" + "_".join(claves) + ".Xml"
        elif "_pgNm" in q:
            path = u.path.rstrip("/") + "/" + q["tmcl"][0] + "_" + q["_pgNm"][0] + ".xml"
        else:
            path = u.path
        return super().translate_path(path)

    def send_head(self):
        if "_pgNm" in self.path and not os.path.exists(self.translate_path(self.path)):
            self.send_response(200)
            self.send_header("Content-Type", "text/xml")
            self.send_header("Content-Length", "10")
            self.end_headers()
            return __import__("io").BytesIO(b"<matches/>")
        return super().send_head()

os.chdir(os.path.dirname(os.path.abspath(__file__)))
for puerto in sys.argv[1:]:
    srv = http.server.ThreadingHTTPServer(("127.0.0.1", int(puerto)), Feed)
    threading.Thread(target=srv.serve_forever).start()

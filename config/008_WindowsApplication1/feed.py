# Servidor local del feed de Elvitra para 008 (GSElvitra): python3 feed.py PUERTO. Sirve www/ y, para las
# peticiones con consulta (competition.php?competition=..&season_id=..&feed_type=..), el fichero
# <ruta>/<feed_type>_<competition|game_id>[_<season_id>][_<team_id>].Xml; las demás (STATS: ...?api_key=..)
# el fichero de su ruta.
import http.server, os, sys, urllib.parse

class Feed(http.server.SimpleHTTPRequestHandler):
    def translate_path(self, path):
        u = urllib.parse.urlsplit(path)
        q = urllib.parse.parse_qs(u.query)
        claves = []
        if q:
            claves = [q[k][0].upper() if k == "feed_type" else q[k][0] for k in ("feed_type", "competition", "game_id", "season_id", "team_id") if k in q]
        if claves:
            path = u.path.rsplit("/", 1)[0] + "/" + "_".join(claves) + ".Xml"
        else:
            path = u.path
        return super().translate_path(path)

os.chdir(os.path.join(os.path.dirname(os.path.abspath(__file__)), "www"))
http.server.ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1])), Feed).serve_forever()

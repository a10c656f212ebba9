# Stand-in of the maker's update server (stubs/update-server): serves the folder given as the first
# argument over HTTPS on 127.0.0.1:443 with the certificate that update-server.sh made.
import functools, http.server, os, ssl, sys

ordner = sys.argv[1]
kontext = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
kontext.load_cert_chain(os.path.join(ordner, "server.pem"), os.path.join(ordner, "server.key"))
handler = functools.partial(http.server.SimpleHTTPRequestHandler, directory=os.path.join(ordner, "www"))
server = http.server.ThreadingHTTPServer(("127.0.0.1", 443), handler)
server.socket = kontext.wrap_socket(server.socket, server_side=True)
print("Update-Server (Stand-in) auf https://127.0.0.1:443, Ordner", ordner, flush=True)
server.serve_forever()

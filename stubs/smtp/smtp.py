#!/usr/bin/env python3
# Stand-in for the customers' mail servers: a minimal SMTP receiver on loopback that writes every
# message it accepts to the spool folder as one .eml file (envelope in X-Envelope-* headers).
# Usage: smtp.py [spool folder, default /tmp/sollavia-smtp] [port, default 2525]
import os, socketserver, sys, time, itertools

PASTA = sys.argv[1] if len(sys.argv) > 1 else "/tmp/sollavia-smtp"
PORTA = int(sys.argv[2]) if len(sys.argv) > 2 else 2525
contador = itertools.count(1)


class Sessao(socketserver.StreamRequestHandler):
    def responder(self, texto):
        self.wfile.write((texto + "\r\n").encode())

    def handle(self):
        remetente, destinos = "", []
        self.responder("220 localhost SMTP stand-in")
        for linha in self.rfile:
            comando = linha.decode("latin-1").strip()
            verbo = comando[:4].upper()
            if verbo == "EHLO":
                self.responder("250-localhost\r\n250-8BITMIME\r\n250 SIZE 52428800")
            elif verbo in ("HELO", "NOOP"):
                self.responder("250 OK")
            elif verbo == "MAIL":
                remetente, destinos = comando.split(":", 1)[1].strip(), []
                self.responder("250 OK")
            elif verbo == "RCPT":
                destinos.append(comando.split(":", 1)[1].strip())
                self.responder("250 OK")
            elif verbo == "RSET":
                remetente, destinos = "", []
                self.responder("250 OK")
            elif verbo == "DATA":
                if not destinos:
                    self.responder("503 RCPT first")
                    continue
                self.responder("354 End data with <CR><LF>.<CR><LF>")
                corpo = []
                for dado in self.rfile:
                    if dado.rstrip(b"\r\n") == b".":
                        break
                    corpo.append(dado[1:] if dado.startswith(b"..") else dado)
                self.gravar(remetente, destinos, b"".join(corpo))
                self.responder("250 OK queued")
            elif verbo == "QUIT":
                self.responder("221 Bye")
                break
            else:
                self.responder("502 Command not implemented")

    def gravar(self, remetente, destinos, corpo):
        nome = os.path.join(PASTA, "%s-%04d.eml" % (time.strftime("%Y%m%d%H%M%S"), next(contador)))
        cabecalho = "X-Envelope-From: %s\r\nX-Envelope-To: %s\r\n" % (remetente, ", ".join(destinos))
        with open(nome + ".tmp", "wb") as arquivo:
            arquivo.write(cabecalho.encode() + corpo)
        os.replace(nome + ".tmp", nome)


class Servidor(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True


if __name__ == "__main__":
    os.makedirs(PASTA, exist_ok=True)
    with Servidor(("127.0.0.1", PORTA), Sessao) as servidor:
        print("SMTP stand-in em 127.0.0.1:%d, spool %s" % (PORTA, PASTA), flush=True)
        servidor.serve_forever()

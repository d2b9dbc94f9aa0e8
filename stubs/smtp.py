# Stand-in for the SMTP server. smtp.py USER [COMMAND]
import os, ssl, subprocess, sys
from aiosmtpd.controller import Controller
from aiosmtpd.smtp import AuthResult

subprocess.run("openssl req -x509 -newkey rsa:2048 -nodes -subj /CN=localhost/O=$$ -keyout /tmp/smtp-key.pem"
               " -out /tmp/smtp-cert.pem && cert-sync --user /tmp/smtp-cert.pem", shell=True, check=True, capture_output=True)
ctx = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)
ctx.load_cert_chain("/tmp/smtp-cert.pem", "/tmp/smtp-key.pem")
ctx.set_ciphers("DEFAULT:@SECLEVEL=0")

class Handler:
    async def handle_DATA(self, server, session, envelope):
        open("/tmp/smtp-stub.txt", "ab").write(envelope.content)
        return "250 OK"

def login(server, session, envelope, mechanism, data):
    return AuthResult(success=[data.login, data.password] == [sys.argv[1].encode(), os.environb[b"SMTP_PASSWORD"]], handled=False)

Controller(Handler(), hostname="127.0.0.1", port=587, tls_context=ctx, authenticator=login).start()
sys.exit(subprocess.run(sys.argv[2:] or ["sleep", "infinity"]).returncode)

"""SMTP server for the tests and tries: aiosmtpd's Mailbox handler on 127.0.0.1, or the HOST given, stores
each message in a maildir. With --tls it offers STARTTLS, and requires it, with a self-signed certificate made
in the current folder; a login then succeeds with any name and password, since aiosmtpd's own
command line takes none. With --auth it requires a login as user with password secret, without TLS.

Usage: /usr/bin/python3 smtp_server.py [HOST:]PORT MAILDIR [--tls] [--auth]
"""
import ssl
import subprocess
import sys
import threading

from aiosmtpd.controller import Controller
from aiosmtpd.handlers import Mailbox
from aiosmtpd.smtp import AuthResult

host, _, port = sys.argv[1].rpartition(":")
maildir = sys.argv[2]
options = {}
if "--tls" in sys.argv:
    subprocess.run(["openssl", "req", "-x509", "-newkey", "rsa:2048", "-nodes", "-subj", "/CN=localhost",
                    "-days", "1", "-keyout", "key.pem", "-out", "cert.pem"], check=True, capture_output=True)
    context = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)
    # Mono's TLS client offers only signature algorithms that OpenSSL's default level refuses.
    context.set_ciphers("DEFAULT:@SECLEVEL=0")
    context.load_cert_chain("cert.pem", "key.pem")
    options = dict(tls_context=context, require_starttls=True,
                   authenticator=lambda server, session, envelope, mechanism, data: AuthResult(success=True))
if "--auth" in sys.argv:
    options = dict(auth_required=True, auth_require_tls=False,
                   authenticator=lambda server, session, envelope, mechanism, data:
                   AuthResult(success=(data.login, data.password) == (b"user", b"secret"), handled=False))
Controller(Mailbox(maildir), hostname=host or "127.0.0.1", port=int(port), **options).start()
print("listening on %s:%s" % (host or "127.0.0.1", port), flush=True)
threading.Event().wait()

# The FTP server for the tests and tries: pyftpdlib on localhost port 21, user demouser with
# password demouser, over the folder given as the first argument (read only), with explicit TLS
# offered but not required, from a self-signed certificate made here at start. It logs every command.
# The folder zeta/locked may be entered but not listed.
import logging, os, subprocess, sys, tempfile
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import TLS_FTPHandler
from pyftpdlib.servers import FTPServer

cert = os.path.join(tempfile.mkdtemp(), "cert.pem")
subprocess.run(["openssl", "req", "-x509", "-newkey", "rsa:2048", "-nodes", "-days", "1", "-subj", "/CN=localhost",
                "-keyout", cert, "-out", cert], check=True, capture_output=True)
authorizer = DummyAuthorizer()
authorizer.add_user("demouser", "demouser", sys.argv[1], perm="elr")
authorizer.override_perm("demouser", os.path.join(sys.argv[1], "zeta", "locked"), perm="e")
TLS_FTPHandler.certfile = cert
TLS_FTPHandler.authorizer = authorizer
logging.basicConfig(level=logging.DEBUG)
FTPServer(("localhost", 21), TLS_FTPHandler).serve_forever()

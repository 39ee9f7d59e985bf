#!/usr/bin/python3
"""Launcher of the log server that FormLog reads (www.logserver.example) for tries and tests.

It starts a real FTP server, pyftpdlib (Debian's python3-pyftpdlib, hence /usr/bin/python3), that
serves a folder laid out as the server is, <root>/logserver.example/users/<user>/Log/<job>/
<yyyyMMddHHmm>/Blocco 1/position.json and .../Blocco 3/extra.json, read-only, to the user and
password that FormLog names, listing each folder in name order. The host name is pointed at this
machine by /etc/hosts.

    /usr/bin/python3 ftp_server.py [--root tests/FormLog.Tests/ftp] [--port 21]
"""
import argparse, os
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.filesystems import AbstractedFS
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

here = os.path.dirname(os.path.abspath(__file__))
ap = argparse.ArgumentParser(description=__doc__.splitlines()[0])
ap.add_argument('--root', default=os.path.join(here, '..', '..', 'tests', 'FormLog.Tests', 'ftp'))
ap.add_argument('--port', type=int, default=21)
args = ap.parse_args()
authorizer = DummyAuthorizer()
authorizer.add_user('<FTP_USER>', '<FTP_PASSWORD>', os.path.abspath(args.root), perm='elr')
FTPHandler.authorizer = authorizer


class SortedFS(AbstractedFS):
    def listdir(self, path):
        return sorted(super().listdir(path))


FTPHandler.abstracted_fs = SortedFS
FTPServer(('127.0.0.1', args.port), FTPHandler).serve_forever()

#!/usr/bin/env python3
"""Seeds a new viewer database with the sample data of sample/viewer_seed.sql.

The schema is the viewer's own: the statements that AppCommon.vb's CreateSchema and its
UpdateX_YToX_Z steps queue with sqls.Add are replayed in the order they stand there, through
Debian's sqlcipher shell with the password constant of AppCommon.vb, as the viewer would write
them. Usage: seed_viewer.py DATABASE_FILE (nothing is done when the file already exists).
"""
import os, re, subprocess, sys

HERE = os.path.dirname(os.path.abspath(__file__))
APPCOMMON = os.path.join(HERE, "..", "001_IndicatorViewer", "src", "AppCommon.vb")


def literal(expr):
    return "".join(re.findall(r'"([^"]*)"', expr))


def main(db):
    if os.path.exists(db):
        return
    src = open(APPCOMMON, encoding="utf-8").read()
    consts = {name: literal(expr) for name, expr in
              re.findall(r'Const (\w+) As String = ((?:"[^"]*"\s*&\s*)*"[^"]*")', src)}
    script = ["PRAGMA key = '%s';" % consts["DBPass"], "BEGIN;"]
    for item in re.findall(r'sqls\.Add\((\w+|"[^"]*")\)', src):
        script.append((consts[item] if item in consts else literal(item)) + ";")
    script.append(open(os.path.join(HERE, "sample", "viewer_seed.sql"), encoding="utf-8").read())
    script.append("COMMIT;")
    subprocess.run(["sqlcipher", "-bail", db], input="\n".join(script), text=True, check=True)


if __name__ == "__main__":
    main(sys.argv[1])

#!/bin/bash
# The directory server ADPlug talks to (System.DirectoryServices, over LDAP): Debian's slapd with a
# small schema of the AD attributes ADPlug uses (ad.schema), slapd's memberof overlay keeping
# memberOf, and a fresh database in DIR made from base.ldif (suffix dc=fente,dc=test). OpenLDAP
# takes only a DN as a bind name, so the administrator (password "secret") logs in with his DN,
# which is also his sAMAccountName. Runs in the foreground until killed.
# Usage: bash stubs/ldap/start-slapd.sh DIR PORT   (listens on 127.0.0.1:PORT)
set -e
here=$(cd "$(dirname "$0")" && pwd)
dir=$1
mkdir -p "$dir/db"
cat > "$dir/slapd.conf" <<CONF
include /etc/ldap/schema/core.schema
include $here/ad.schema
modulepath /usr/lib/ldap
moduleload back_mdb
moduleload memberof
pidfile $dir/slapd.pid
database mdb
suffix "dc=fente,dc=test"
directory $dir/db
rootdn "cn=slapd,dc=fente,dc=test"
overlay memberof
memberof-group-oc group
access to * by users write by anonymous auth
CONF
slapadd -q -f "$dir/slapd.conf" -l "$here/base.ldif"
exec slapd -f "$dir/slapd.conf" -h "ldap://127.0.0.1:$2/" -d 0

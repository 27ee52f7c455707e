#!/bin/bash
# Remplaçant local des serveurs de l'éditeur : services SOAP GeneralServices, ZentadexServices et
# PgsqlServices, site serverHttp, bases MySQL centrales (COBS, registre orbital) et SerenAtlas,
# bases PostgreSQL derrière PgsqlServices, et le VPS joint en SFTP. Démarre, sur 127.0.0.1 seulement :
#   - ServerStandIn (ASP.NET de Mono) : http://127.0.0.1:8088/, site run/server/www (copie de www/) ;
#   - MariaDB : port 3307, bases cobs, orbital, atlas (schema-mariadb.sql), compte quavono/quavono ;
#   - PostgreSQL : port 5434, bases z_orbital, z_tmaster, pgserena (schema-postgresql.sql) ;
#   - sshd : port 2222, compte SFTP quavono/quavono enfermé dans /srv/quavono-vps (sshd n'accepte
#     un enfermement que sous des dossiers à root où nul autre n'écrit, ce que l'extrait ne garantit pas).
# N'installe rien (paquets Debian : mono-complete, mariadb-server, postgresql, openssh-server, et
# zip pour le référentiel et les contours de communes proposés au téléchargement ; le SDK dotnet
# construit ServerStandIn).
# À lancer en root. Rejouable, rapide quand tout tourne. Arrêt : server-start.sh stop.
# L'état est dans run/server et /srv/quavono-vps (les effacer, serveurs arrêtés, pour repartir de zéro).
set -e
cd "$(dirname "$0")/../.."
repo=$PWD
srv=$repo/stubs/server
st=$repo/run/server
www=$st/www
my=$st/mariadb
pg=$st/pgdata
ssh=$st/ssh
vps=/srv/quavono-vps
exe=$www/bin/ServerStandIn.exe
pgbin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)

asdb() { runuser -u postgres -- "$@"; }
alive() { [ -f "$1" ] && kill -0 "$(cat "$1")" 2>/dev/null; }
port_up() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
wait_port() {
  for _ in $(seq 1 120); do port_up "$1" && return 0; sleep 0.5; done
  echo "server-start : le port $1 ne répond pas" >&2; return 1
}
my_sql() { mariadb --no-defaults --socket="$my/mysqld.sock" -u root "$@"; }

if [ "$1" = stop ]; then
  # les ports ne sont libres qu'une fois ServerStandIn et sshd sortis
  for pidf in "$st/standin.pid" "$ssh/sshd.pid"; do
    if alive "$pidf"; then
      pid=$(cat "$pidf")
      kill "$pid"
      while kill -0 "$pid" 2>/dev/null; do sleep 0.2; done
    fi
  done
  port_up 3307 && mariadb-admin --no-defaults --socket="$my/mysqld.sock" -u root shutdown
  [ -f "$pg/PG_VERSION" ] && asdb "$pgbin/pg_ctl" -D "$pg" status >/dev/null 2>&1 && asdb "$pgbin/pg_ctl" -D "$pg" -m fast stop >/dev/null
  for d in usr etc; do mountpoint -q "$vps/$d" && umount -l "$vps/$d"; done
  exit 0
fi

mkdir -p "$st"

# MariaDB : bases centrales et SerenAtlas
if [ ! -d "$my/mysql" ]; then
  mkdir -p "$my" && chown mysql: "$my"
  mariadb-install-db --no-defaults --datadir="$my" --user=mysql --skip-test-db >/dev/null
fi
if ! port_up 3307; then
  setsid mariadbd --no-defaults --datadir="$my" --socket="$my/mysqld.sock" --pid-file="$my/mysqld.pid" \
    --port=3307 --bind-address=127.0.0.1 --skip-name-resolve --user=mysql --log-error="$my/error.log" \
    </dev/null >/dev/null 2>&1 &
  wait_port 3307
fi
my_sql < "$srv/schema-mariadb.sql"

# PostgreSQL : bases derrière PgsqlServices (socket dans le dossier des données)
if [ ! -f "$pg/PG_VERSION" ]; then
  mkdir -p "$pg" && chown postgres: "$pg" && chmod 700 "$pg"
  asdb "$pgbin/initdb" -D "$pg" -U postgres -E UTF8 --locale=C.UTF-8 --auth-local=trust --auth-host=scram-sha-256 >/dev/null
  printf "listen_addresses = '127.0.0.1'\nport = 5434\nunix_socket_directories = '.'\n" >> "$pg/postgresql.conf"
fi
asdb "$pgbin/pg_ctl" -D "$pg" status >/dev/null 2>&1 || asdb "$pgbin/pg_ctl" -D "$pg" -l "$pg/server.log" -w -t 60 start >/dev/null
asdb env PGOPTIONS="-c client_min_messages=warning" "$pgbin/psql" -h "$pg" -p 5434 -U postgres -d postgres -qAtX -v ON_ERROR_STOP=1 -f "$srv/schema-postgresql.sql" >/dev/null

# Site : fichiers de www/, dossiers de dépôt, liste datée des fichiers de mise à jour publiés
# ("nom<tab> aaaa-MM-jj HH:mm:ss"), référentiel local et contours de communes proposés au téléchargement
mkdir -p "$www"
cp -r -u "$srv/www/." "$www/"
mkdir -p "$www/quavonocore/app" "$www/quavonocore/dat" "$www/quavonocore/fwt" "$www/carto" "$www/quavonodocu"
(cd "$www/quavonocore" && find app dat fwt -maxdepth 1 -type f ! -name 'filedatetimes.txt*' \
  -printf '%f\t %TY-%Tm-%Td %TH:%TM:%TS\n' | sed 's/\.[0-9]*$//') > "$www/quavonocore/app/filedatetimes.txt.new"
mv "$www/quavonocore/app/filedatetimes.txt.new" "$www/quavonocore/app/filedatetimes.txt"
ref=$repo/run/Zentadex2Data/PPZentadex.mdb
if [ -f "$ref" ] && command -v zip >/dev/null && [ ! "$www/util2/T18_PPZentadex.zip" -nt "$ref" ]; then
  rm -f "$www/util2/T18_PPZentadex.zip"
  zip -q -j "$www/util2/T18_PPZentadex.zip" "$ref"
fi
communes=$srv/serdat_communes_osm20170111.txt
if command -v zip >/dev/null && [ ! "$www/util2/serdat_communes_osm20170111.zip" -nt "$communes" ]; then
  grep -v '^#' "$communes" > "$st/serdat_communes_osm20170111.sht"
  rm -f "$www/util2/serdat_communes_osm20170111.zip"
  zip -q -j -m "$www/util2/serdat_communes_osm20170111.zip" "$st/serdat_communes_osm20170111.sht"
fi

# ServerStandIn : construit quand ses sources ont changé, puis lancé
if [ ! -f "$exe" ] || [ -n "$(find "$srv" -maxdepth 1 \( -name '*.vb' -o -name '*.vbproj' \) -newer "$exe")" ]; then
  if alive "$st/standin.pid"; then kill "$(cat "$st/standin.pid")"; sleep 1; fi
  dotnet build -v q -clp:NoSummary "$srv/ServerStandIn.vbproj" >/dev/null
fi
if ! alive "$st/standin.pid"; then
  setsid mono "$exe" http://127.0.0.1:8088/ </dev/null >"$st/standin.log" 2>&1 &
  echo $! > "$st/standin.pid"
  wait_port 8088
fi

# sshd : compte SFTP quavono enfermé dans /srv/quavono-vps, où les chemins absolus du programme
# (/contribzip, /var/www/html/...) sont des dossiers à lui
if ! id quavono >/dev/null 2>&1; then
  useradd -M -d / -s /usr/sbin/nologin quavono
  echo 'quavono:quavono' | chpasswd
fi
mkdir -p "$ssh" /run/sshd "$vps/contribzip" "$vps/var/www/html/zentadex-app" \
  "$vps/var/www/html/serenomad/dataimport" "$vps/var/www/html/serenomad/dataphoto"
chown root: "$vps" "$vps/var" "$vps/var/www"
chmod 755 "$vps" "$vps/var" "$vps/var/www"
chown -R quavono: "$vps/contribzip" "$vps/var/www/html"
[ -f "$ssh/ssh_host_ed25519_key" ] || ssh-keygen -q -t ed25519 -N '' -f "$ssh/ssh_host_ed25519_key"
cat > "$ssh/sshd_config" <<EOF
ListenAddress 127.0.0.1
Port 2222
HostKey $ssh/ssh_host_ed25519_key
PidFile $ssh/sshd.pid
UsePAM no
PasswordAuthentication yes
KbdInteractiveAuthentication no
PermitRootLogin no
AllowUsers quavono
Subsystem sftp internal-sftp
ChrootDirectory $vps
ForceCommand internal-sftp
AllowTcpForwarding no
X11Forwarding no
EOF
# Commandes SSH du compte quavono (GzBUPGSQLbaseWEB : "cd /tmp; sudo -u postgres pg_dump ... | gzip >
# /tmp/...", fichier lu ensuite en SFTP) : enfermées comme le SFTP, avec /usr et /etc de la machine en
# lecture seule (démontés par stop) et un /tmp ; pg_dump joint le PostgreSQL de ce remplaçant par les
# variables PG* (paquet Debian sudo)
chsh -s /bin/sh quavono
mkdir -p "$vps/usr" "$vps/etc" && mkdir -p -m 1777 "$vps/tmp"
for d in usr etc; do mountpoint -q "$vps/$d" || { mount --bind "/$d" "$vps/$d" && mount -o remount,bind,ro "$vps/$d"; } || echo "server-start : /$d non monté, pas de commandes SSH"; done
for l in bin lib lib64 sbin; do [ -e "$vps/$l" ] || ln -s "usr/$l" "$vps/$l"; done
printf 'Defaults:quavono env_keep += "PGHOST PGPORT PGUSER PGPASSWORD"\nquavono ALL=(postgres) NOPASSWD: ALL\n' > /etc/sudoers.d/quavono
chmod 440 /etc/sudoers.d/quavono
printf 'Match User quavono\n  ForceCommand none\n  SetEnv PGHOST=127.0.0.1 PGPORT=5434 PGUSER=quavono PGPASSWORD=quavono\n' >> "$ssh/sshd_config"
alive "$ssh/sshd.pid" || /usr/sbin/sshd -f "$ssh/sshd_config"
wait_port 2222

echo "server-start : site et services http://127.0.0.1:8088, MariaDB 3307, PostgreSQL 5434, SFTP 2222"

-- Remplaçant local des bases PostgreSQL de l'éditeur derrière le service PgsqlServices :
-- z_orbital (registre BASEIDS et zone de transit TRANSIT), z_tmaster (référentiel maître
-- OBVEVIO_TAXO) et pgserena (schéma serenabase, table des listes de choix et sa vue rnf_choi).
-- Colonnes telles que le SQL du programme les nomme (ModLib.PgServicesTest.vb, ModLib.PgServices.vb). Rejouable (server-start.sh,
-- psql en superutilisateur).
SELECT 'CREATE ROLE quavono LOGIN PASSWORD ''quavono''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'quavono')\gexec
SELECT 'CREATE DATABASE ' || d || ' OWNER quavono' FROM unnest(ARRAY['z_orbital', 'z_tmaster', 'pgserena']) AS d
  WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = d)\gexec

\c z_orbital
SET ROLE quavono;
CREATE TABLE IF NOT EXISTS baseids (bids_id varchar(50) PRIMARY KEY, bids_type varchar(10), bids_parent varchar(50),
  bids_key text, bids_hostpfx varchar(255), bids_crea_licenbr varchar(255), bids_crea_licenom varchar(255),
  bids_crea_dath timestamp);
CREATE TABLE IF NOT EXISTS transit (tran_ori text, tran_des text, tran_tab text, tran_nid text, tran_tst text, tran_rec text);

\c z_tmaster
SET ROLE quavono;
CREATE TABLE IF NOT EXISTS obvevio_taxo (taxo_id integer PRIMARY KEY, taxo_ord_c varchar(255), taxo_fam_c varchar(255),
  taxo_latin_c varchar(255), taxo_vernacul varchar(255), taxo_altnom varchar(255), taxo_ancest_c varchar(255),
  taxo_parent_id integer, taxo_synonym_id integer, taxo_mnhn_id integer, taxo_categ_choi_id integer,
  taxo_ran_choi_id integer, taxo_vali_choi_id integer, taxo_srce_id integer, taxo_source_code varchar(255),
  taxo_gprotect_c_choi_id integer, taxo_sequ_id integer, taxo_temp1 text, taxo_temp2 varchar(255),
  taxo_temp3 varchar(255), taxo_temp4 varchar(255), taxo_temp5 varchar(255), taxo_temp6 varchar(255),
  taxo_comment text, taxo_marq_l integer, taxo_crea_dath timestamp, taxo_crea_user_id varchar(50),
  taxo_lmod_dath timestamp, taxo_lmod_user_id varchar(50));

\c pgserena
SET ROLE quavono;
CREATE SCHEMA IF NOT EXISTS serenabase;
CREATE TABLE IF NOT EXISTS serenabase.obvevio_choi (choi_id integer PRIMARY KEY, choi_nom varchar(255), choi_cach varchar(50),
  choi_list_id varchar(50), choi_abbr varchar(255), choi_detail text, choi_fact varchar(50), choi_sequ_l integer,
  choi_prog varchar(255), choi_comment text, choi_marq_l integer, choi_crea_dath timestamp,
  choi_crea_user_id varchar(50), choi_lmod_dath timestamp, choi_lmod_user_id varchar(50));
CREATE OR REPLACE VIEW serenabase.rnf_choi AS SELECT * FROM serenabase.obvevio_choi;

-- Stand-in for the SQL Server database OpDb: the tables the code counts and cleans, the 14
-- duplicate-removal procedures of its chain, and sys.indexes / OBJECT_ID for CheckIndex.
-- Load into database opdb as role opdb; safe to load again.
SET client_min_messages = warning;
CREATE SCHEMA IF NOT EXISTS dbo;
CREATE SCHEMA IF NOT EXISTS sys;
ALTER ROLE opdb SET search_path = dbo, sys, public;

-- Counted by Run123/Run1234 (table -> counted column).
CREATE TABLE IF NOT EXISTS dbo.powerbidata (po_nbr text, status text, carrier_cd text, carrier_name text);
CREATE TABLE IF NOT EXISTS dbo.carrierdata (po_nbr text, status text, carrier_cd text, carrier_name text);
CREATE TABLE IF NOT EXISTS dbo.product (po_nbr text);
CREATE TABLE IF NOT EXISTS dbo.shipment_relay (po_nbr text);
CREATE TABLE IF NOT EXISTS dbo.uat_powerbidata (po_nbr text);
CREATE TABLE IF NOT EXISTS dbo.uat_carrierdata (po_nbr text);
CREATE TABLE IF NOT EXISTS dbo.sgp1_powerbidata (po_nbr text);
CREATE TABLE IF NOT EXISTS dbo.sgp1_carrierdata (po_nbr text);
CREATE TABLE IF NOT EXISTS dbo.driverstatus (order_number text);
CREATE TABLE IF NOT EXISTS dbo.sgp1_driverstatus (order_number text);
CREATE TABLE IF NOT EXISTS dbo.sg_liquidity (parent_partner_cd text);
CREATE TABLE IF NOT EXISTS dbo.sgp1_liquidity (parent_partner_cd text);
CREATE TABLE IF NOT EXISTS dbo.phspng_metric_report (provider text);
CREATE TABLE IF NOT EXISTS dbo.pk_ping (shipment_nbr text);
CREATE TABLE IF NOT EXISTS dbo.uat_phsdiy (equipment_nbr text);
CREATE TABLE IF NOT EXISTS dbo.uat_poc_status (asset_number text);
CREATE TABLE IF NOT EXISTS dbo.pk_param_config (shipper_code text);
-- Cleaned by the chain only.
CREATE TABLE IF NOT EXISTS dbo.sg_reserve (reserve_id text);
CREATE TABLE IF NOT EXISTS dbo.podata (po_nbr text);
CREATE TABLE IF NOT EXISTS dbo.epod (order_number text);
CREATE TABLE IF NOT EXISTS dbo.rewards (order_number text);
CREATE TABLE IF NOT EXISTS dbo.uat_shipment_relay (po_nbr text);
CREATE TABLE IF NOT EXISTS dbo.unique_shipments_driverstatus (order_number text);

-- The chain's procedures, in its order: each keeps one row of each group of identical rows.
CREATE OR REPLACE PROCEDURE dbo.sp_delete_duplicates() LANGUAGE sql AS
  'DELETE FROM dbo.powerbidata WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.powerbidata t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.sp_delete_duplicates2() LANGUAGE sql AS
  'DELETE FROM dbo.carrierdata WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.carrierdata t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.sp_delete_duplicates3() LANGUAGE sql AS
  'DELETE FROM dbo.uat_powerbidata WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.uat_powerbidata t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.sp_delete_duplicates4() LANGUAGE sql AS
  'DELETE FROM dbo.uat_carrierdata WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.uat_carrierdata t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.sg_reserve_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.sg_reserve WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.sg_reserve t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.sp_delete_duplicates5() LANGUAGE sql AS
  'DELETE FROM dbo.sgp1_powerbidata WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.sgp1_powerbidata t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.product_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.product WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.product t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.podata_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.podata WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.podata t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.epod_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.epod WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.epod t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.rewards_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.rewards WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.rewards t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.shipment_relay_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.shipment_relay WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.shipment_relay t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.uat_shipment_relay_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.uat_shipment_relay WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.uat_shipment_relay t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.driverstatus_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.driverstatus WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.driverstatus t GROUP BY t)';
CREATE OR REPLACE PROCEDURE dbo.unique_shipments_driverstatus_deletedups() LANGUAGE sql AS
  'DELETE FROM dbo.unique_shipments_driverstatus WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.unique_shipments_driverstatus t GROUP BY t)';

-- SQL Server's catalog as CheckIndex asks it: sys.indexes (name, object_id), and OBJECT_ID of a
-- name like 'opdb.dbo.powerbidata' (the database part is ignored; NULL when there is no such table).
CREATE OR REPLACE VIEW sys.indexes AS
  SELECT i.relname::text AS name, x.indrelid AS object_id
  FROM pg_catalog.pg_index x JOIN pg_catalog.pg_class i ON i.oid = x.indexrelid;
CREATE OR REPLACE FUNCTION sys.object_id(n text) RETURNS oid LANGUAGE sql STABLE AS $$
  SELECT pg_catalog.to_regclass(pg_catalog.quote_ident(coalesce(p[cardinality(p) - 1], 'dbo'))
         || '.' || pg_catalog.quote_ident(p[cardinality(p)]))::oid
  FROM (SELECT string_to_array(lower(translate(n, '[]', '')), '.') AS p) s $$;

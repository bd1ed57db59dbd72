-- SK5104 database schema (PostgreSQL, standing in for the suite's Oracle database).
-- Dates are yyyymmdd integers, amounts numeric. Loaded by stubs/pgstart.sh.
CREATE TABLE IF NOT EXISTS tenpo (kaisya integer NOT NULL, tenpo integer NOT NULL, nm varchar(40) NOT NULL, bukacd varchar(4) NOT NULL DEFAULT '', tgroup integer NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, tenpo));
CREATE TABLE IF NOT EXISTS tgroup (kaisya integer NOT NULL, tgroup integer NOT NULL, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, tgroup));
CREATE TABLE IF NOT EXISTS bumon (kaisya integer NOT NULL, bumon integer NOT NULL, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, bumon));
CREATE TABLE IF NOT EXISTS maker (kaisya integer NOT NULL, maker integer NOT NULL, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, maker));
CREATE TABLE IF NOT EXISTS siire (kaisya integer NOT NULL, siire integer NOT NULL, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, siire));
-- data names: main 3 season, 6 size, 8 colour
CREATE TABLE IF NOT EXISTS sname (kaisya integer NOT NULL, main integer NOT NULL, sub bigint NOT NULL, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, main, sub));
-- hajime: first month of the business year (期首), sime: closing day (締日, 0 or >= 31 = month end)
CREATE TABLE IF NOT EXISTS systm (kaisya integer PRIMARY KEY, hajime integer NOT NULL, sime integer NOT NULL);
CREATE TABLE IF NOT EXISTS tanto (kaisya integer NOT NULL, tanto integer NOT NULL, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, tanto));
CREATE TABLE IF NOT EXISTS msgmf (msgno integer PRIMARY KEY, msg varchar(200) NOT NULL);
-- product / SKU master: genka = cost (下代), baika = price (上代), ssdate = 店頭投入日
CREATE TABLE IF NOT EXISTS syohn (kaisya integer NOT NULL, jan varchar(13) NOT NULL, bumon integer NOT NULL, siire integer NOT NULL DEFAULT 0, maker integer NOT NULL, hinban varchar(20) NOT NULL, color integer NOT NULL DEFAULT 0, size integer NOT NULL DEFAULT 0, kisetu integer NOT NULL DEFAULT 0, name varchar(60) NOT NULL DEFAULT '', genka numeric(12,2) NOT NULL DEFAULT 0, baika numeric(12,2) NOT NULL DEFAULT 0, ssdate integer NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, jan));
CREATE INDEX IF NOT EXISTS syohn_idx_4 ON syohn (kaisya, maker, hinban);
-- store x SKU list (which store carries which SKU)
CREATE TABLE IF NOT EXISTS tenpojan (kaisya integer NOT NULL, tenpo integer NOT NULL, jan varchar(13) NOT NULL, PRIMARY KEY (kaisya, tenpo, jan));
-- slips. kosu/dkei(cost amount)/ukei(price amount) are signed as they move stock.
-- urtzm: sales; urkei = sales amount, unebik = markdown (negative)
CREATE TABLE IF NOT EXISTS urtzm (kaisya integer NOT NULL, tenpo integer NOT NULL, hdate integer NOT NULL, jan varchar(13) NOT NULL, kosu numeric(12,2) NOT NULL DEFAULT 0, dkei numeric(14,2) NOT NULL DEFAULT 0, ukei numeric(14,2) NOT NULL DEFAULT 0, urkei numeric(14,2) NOT NULL DEFAULT 0, unebik numeric(14,2) NOT NULL DEFAULT 0);
CREATE INDEX IF NOT EXISTS urtzm_idx_4 ON urtzm (kaisya, jan, hdate);
-- sitzm: purchases (kbn 1) and purchase returns (kbn 2, kosu/amounts negative)
CREATE TABLE IF NOT EXISTS sitzm (kaisya integer NOT NULL, tenpo integer NOT NULL, hdate integer NOT NULL, jan varchar(13) NOT NULL, kbn integer NOT NULL DEFAULT 1, kosu numeric(12,2) NOT NULL DEFAULT 0, dkei numeric(14,2) NOT NULL DEFAULT 0, ukei numeric(14,2) NOT NULL DEFAULT 0);
CREATE INDEX IF NOT EXISTS sitzm_idx_4 ON sitzm (kaisya, jan, hdate);
-- idotz: transfers; kosu positive into tenpo, negative out of it
CREATE TABLE IF NOT EXISTS idotz (kaisya integer NOT NULL, tenpo integer NOT NULL, hdate integer NOT NULL, jan varchar(13) NOT NULL, kosu numeric(12,2) NOT NULL DEFAULT 0, dkei numeric(14,2) NOT NULL DEFAULT 0, ukei numeric(14,2) NOT NULL DEFAULT 0);
CREATE INDEX IF NOT EXISTS idotz_idx_4 ON idotz (kaisya, jan, hdate);
-- zaitz: stock entries; kbn 1 = opening stock (繰越), kbn 2 = stock correction (在庫訂正, signed)
CREATE TABLE IF NOT EXISTS zaitz (kaisya integer NOT NULL, tenpo integer NOT NULL, hdate integer NOT NULL, jan varchar(13) NOT NULL, kbn integer NOT NULL DEFAULT 1, kosu numeric(12,2) NOT NULL DEFAULT 0, dkei numeric(14,2) NOT NULL DEFAULT 0, ukei numeric(14,2) NOT NULL DEFAULT 0);
CREATE INDEX IF NOT EXISTS zaitz_idx_4 ON zaitz (kaisya, jan, hdate);
-- the terminal's SKU list written by clsTANAKAN_SUB.fncTANAKAN_SK5998_SET
CREATE TABLE IF NOT EXISTS tanakan (kaisya integer NOT NULL, tenpo integer NOT NULL, tnmtno integer NOT NULL, jan varchar(13) NOT NULL, PRIMARY KEY (kaisya, tenpo, tnmtno, jan));

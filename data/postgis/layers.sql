-- The gsgo database of the PostGIS stand-in: the postgis extension and one sample point layer,
-- as the PostGIS jobs read a layer named in gsgo-postgis.cfg: an id column (the layer's gsid
-- expression), muid_g (the jobs fill blanks), and the geometry in geom.
SET client_min_messages = warning;
CREATE EXTENSION IF NOT EXISTS postgis;
CREATE TABLE IF NOT EXISTS hydrants (
  id serial PRIMARY KEY,
  muid_g varchar(50),
  hydranttype varchar(50),
  geom geometry(Point, 4326)
);
INSERT INTO hydrants (hydranttype, geom)
  SELECT t, ST_SetSRID(ST_MakePoint(x, y), 4326)
  FROM (VALUES ('Dry barrel', -84.88, 38.19), ('Wet barrel', -84.86, 38.2)) AS v(t, x, y)
  WHERE NOT EXISTS (SELECT 1 FROM hydrants);

-- Cloud layers database of a project ("<GoUID>-gis1"), in SQLite for the SQL Server stand-in.
-- GsLayers as clsWorkFlows.CreateGSLayersTable makes it on SQL Server; the published layer
-- tables (amlayer*, xmllayer*, sqlite*, postgis*) are made by the publish jobs.
CREATE TABLE IF NOT EXISTS GsLayers (
  GsID integer PRIMARY KEY,
  WebID nvarchar(250),
  GOUID nvarchar(250),
  LayerID nvarchar(250),
  LayerName nvarchar(250),
  LayerType nvarchar(250),
  LayerDescription nvarchar(250),
  LayerWhere nvarchar(250),
  FeatureCnt int,
  minx float,
  miny float,
  maxx float,
  maxy float,
  ZoomMin int,
  ZoomMax int,
  LayerStyle nvarchar(50)
);

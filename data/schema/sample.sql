-- A sample workflow "Hydrant" for the demo account's workflow database, laid out as
-- clsWorkFlows.CreateWorkFlow and CreateViews make one (point type, one user field HydrantType),
-- listed in gsworkflows, gslayers and gsdashboard. lyrHydrant and lyrHydrantInspection are made
-- without their geometry::Point column (Geo), which SQLite can't make; the qgis views are left
-- out. Times are written as the SQLite3 ODBC driver binds them (yyyy-mm-dd hh:mm:ss.fff), so
-- OdbcCommandBuilder's row matches hold. Rows use fixed GsIDs, so running this again adds nothing.

CREATE TABLE IF NOT EXISTS Hydrant (
  GsID integer PRIMARY KEY,
  MUID_G nvarchar(50),
  LINKID nvarchar(50),
  PROJECTID nvarchar(50),
  XLong float DEFAULT 0,
  YLat float DEFAULT 0,
  FORMID nvarchar(50),
  DEVICEID nvarchar(50),
  FlagReview nvarchar(50) DEFAULT 0,
  FlagDelete int DEFAULT 0,
  FlagActive int DEFAULT 1,
  FlagProcess int DEFAULT 1,
  ReportDate datetime,
  Created datetime DEFAULT (strftime('%Y-%m-%d %H:%M:%f', 'now', 'localtime')),
  LastUpdated datetime,
  GPSINFO nvarchar(255),
  GSLength float,
  GSArea float,
  GEOMETRY text,
  minx float,
  miny float,
  maxx float,
  maxy float,
  HydrantType nvarchar(50)
);

CREATE TABLE IF NOT EXISTS HydrantInspection (
  GsID integer PRIMARY KEY,
  MUID_G nvarchar(50),
  LINKID nvarchar(50),
  PROJECTID nvarchar(50),
  XLong float DEFAULT 0,
  YLat float DEFAULT 0,
  FORMID nvarchar(50),
  DEVICEID nvarchar(50),
  FlagReview nvarchar(50) DEFAULT 0,
  FlagDelete int DEFAULT 0,
  FlagActive int DEFAULT 1,
  FlagProcess int DEFAULT 1,
  ReportDate datetime,
  Created datetime DEFAULT (strftime('%Y-%m-%d %H:%M:%f', 'now', 'localtime')),
  LastUpdated datetime,
  GPSINFO nvarchar(255)
);

CREATE VIEW IF NOT EXISTS vwHydrant AS SELECT GsID, HydrantType, MUID_G, LINKID, XLong, YLat,
  FlagDelete, FlagActive, Created, LastUpdated, GPSInfo, FormID, DeviceID, ReportDate
  FROM Hydrant WHERE flagdelete = 0;

CREATE VIEW IF NOT EXISTS vwHydrantInspection AS SELECT GsID, MUID_G, LINKID, XLong, YLat,
  FlagDelete, FlagActive, Created, LastUpdated, GPSInfo, FormID, DeviceID, ReportDate, FlagProcess
  FROM HydrantInspection WHERE flagdelete = 0;

CREATE VIEW IF NOT EXISTS lyrHydrant AS SELECT GsID, HydrantType, MUID_G, LINKID, XLong, YLat,
  FlagDelete, FlagActive, Created, LastUpdated, GPSInfo, FormID, DeviceID, ReportDate, 'vwHydrant' as EditTable
  FROM Hydrant WHERE flagdelete = 0;

CREATE VIEW IF NOT EXISTS lyrHydrantInspection AS SELECT GsID, MUID_G, LINKID, XLong, YLat,
  FlagDelete, FlagActive, Created, LastUpdated, GPSInfo, FormID, DeviceID, ReportDate, 'vwHydrantInspection' as EditTable
  FROM HydrantInspection WHERE flagdelete = 0;

INSERT OR IGNORE INTO GsWorkflows (GsID, WFName, WFTable, WFDescription, WFSettings, WFFeature)
  VALUES (1, 'Hydrant', 'Hydrant', 'Hydrant inspections', '2,19,500,,True,True,,1', 'lyrPoint');

INSERT OR IGNORE INTO GsLayers (GsID, LayerID, LayerName, LayerType, FeatureCnt, minx, miny, maxx, maxy, ZoomMin, ZoomMax)
  VALUES (1, 'vwHydrant', 'Hydrants', 'point', 2, -84.88, 38.19, -84.86, 38.2, 2, 19);

INSERT OR IGNORE INTO gsdashboard (GsID, [group], description, gsview)
  VALUES (1, 'Hydrants', 'Hydrant features', 'vwHydrant');

INSERT OR IGNORE INTO Hydrant (GsID, MUID_G, XLong, YLat, Created, HydrantType)
  VALUES (1, '5f0c7a52-1d8e-4c43-9a64-3b7f1e0d2a11', -84.88, 38.19, '2024-05-01 09:30:00.000', 'Dry barrel'),
         (2, '9b2e4d17-63a0-4f5e-8c21-7d4a6e9f0b32', -84.86, 38.2, '2024-05-02 14:10:00.000', 'Wet barrel');

INSERT OR IGNORE INTO HydrantInspection (GsID, MUID_G, LINKID, XLong, YLat, Created, ReportDate)
  VALUES (1, 'c4a8e2f0-7b31-4d96-a5e3-1f2b9c8d7e60', '5f0c7a52-1d8e-4c43-9a64-3b7f1e0d2a11', -84.88, 38.19, '2024-05-03 10:00:00.000', '2024-05-03 10:00:00.000');

-- Local settings database "GsGOSettings": AM_Settings as clsWorkFlows.CreateAMSettingsTable
-- makes it on SQL Server (rows Setting_Name = '<database>.webid', '<database>.XGRoads', ...).
-- The code reads it as gsgosettings.dbo.am_settings, a three-part name SQLite can't parse.
CREATE TABLE IF NOT EXISTS AM_Settings (
  GsID integer PRIMARY KEY,
  Setting_Name nvarchar(250),
  Setting_Value nvarchar(250)
);

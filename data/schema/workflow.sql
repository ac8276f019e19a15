-- Workflow database of an account ("<WebID>L"; the DSN GsGoCMCloud names the same file), in
-- SQLite for the SQL Server stand-in. The tables are those clsWorkFlows creates on SQL Server
-- (CreateWorkFlowTable, CreateWorkFlowRelatesTable, CreateGSNotificationsTable,
-- CreateGsGOFieldOptionsTable, CreateGsGOUpdateProcessesTable, CreateGSPMaintenance) with the
-- same columns; GsID INT IDENTITY becomes INTEGER PRIMARY KEY and nvarchar(MAX) becomes text.
-- WorkflowWizard adds the other gsworkflows columns itself. The dashboard reads gslayers here
-- too (make-db.sh adds gis1.sql's) and gsdashboard, which nothing in the code creates.

CREATE TABLE IF NOT EXISTS GsWorkflows (
  GsID integer PRIMARY KEY,
  WFName nvarchar(250),
  WFTable nvarchar(250),
  WFDescription nvarchar(250),
  WFSettings nvarchar(250),
  WFFeature nvarchar(250)
);

CREATE TABLE IF NOT EXISTS GsWorkflowsRelates (
  GsID integer PRIMARY KEY,
  WFName nvarchar(250),
  RelateTable nvarchar(250),
  LayerField nvarchar(250),
  RelateField nvarchar(250),
  ReportTemplate nvarchar(250)
);

CREATE TABLE IF NOT EXISTS GsNotifications (
  GsID integer PRIMARY KEY,
  WorkFlow nvarchar(50),
  MUID_G nvarchar(50),
  SourceTable nvarchar(50),
  SourceWhere nvarchar(250),
  NotifyAction nvarchar(50),
  ActionComplete int DEFAULT 0,
  Created datetime,
  DateSent datetime,
  RecurTime1 int DEFAULT 8,
  RecurTime2 int DEFAULT 15,
  SubjectField nvarchar(50),
  SubjectText nvarchar(250),
  MapName nvarchar(250),
  NotifyGroup nvarchar(250),
  FilterDays nvarchar(250)
);

CREATE TABLE IF NOT EXISTS GsGoFieldOptions (
  GsID integer PRIMARY KEY,
  GsFieldName nvarchar(250),
  GsFieldOption text,
  GsFieldAlias text,
  WebID nvarchar(50)
);

CREATE TABLE IF NOT EXISTS GsGoUpdateProcesses (
  GsID integer PRIMARY KEY,
  ProcessName nvarchar(250),
  FromTable nvarchar(250),
  ToTable nvarchar(250),
  ProcessActive int,
  XYUpdate int,
  WorkFlowID int
);

CREATE TABLE IF NOT EXISTS GsPMaintenance (
  GsID integer PRIMARY KEY,
  TargetWorkFlow nvarchar(50),
  FMUID_G nvarchar(50),
  Feature nvarchar(50),
  TargetTable nvarchar(50),
  MaintenanceName nvarchar(50),
  MaintenanceDesc nvarchar(250),
  Recurrence nvarchar(50),
  ActiveState int DEFAULT 0,
  PCount int DEFAULT 0,
  MaxCount int DEFAULT 10,
  Created datetime,
  DateSent datetime,
  NotifyGroup nvarchar(250),
  YLat float,
  XLong float,
  SourceLayer nvarchar(250),
  Location nvarchar(150),
  MUIDGSent nvarchar(50),
  POptions nvarchar(250)
);

-- Dashboard tree when the dashboard is not local (GsDashboardClass): one row per view,
-- grouped by [group].
CREATE TABLE IF NOT EXISTS gsdashboard (
  GsID integer PRIMARY KEY,
  [group] nvarchar(250),
  description nvarchar(250),
  gsview nvarchar(250)
);

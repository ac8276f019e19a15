-- Usage database "GsGOUsage": Form1.SendGsGOUsage inserts one row per session on close.
-- Nothing in the code creates it.
CREATE TABLE IF NOT EXISTS datausage (
  GsID integer PRIMARY KEY,
  GoUID nvarchar(250),
  App nvarchar(50),
  UsageDate datetime,
  GBytes float
);

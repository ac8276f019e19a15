Option Explicit On
Imports DotSpatial.Topology
Imports DotSpatial.Projections
Imports Microsoft.VisualBasic.FileIO
Imports Newtonsoft.Json
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports Microsoft.SqlServer.Dac
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Data.SQLite
Imports ZalraDor.Dashboard
Imports GsGoGenericPrint.GenericPrint
Imports System.ComponentModel
Imports MapSync.GeoLib

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

End Class

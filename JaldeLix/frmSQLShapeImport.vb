' Declares the form's private state: a transformer held as Object and starting as Nothing, two
' separate DataSets, and ODBC connection info.
Imports DotSpatial.Projections
Imports DotSpatial.Topology
Imports DotSpatial
Imports DotSpatial.Topology.Utilities
Partial Public Class frmSQLShapeImport
    Private m_Transformer As Object = Nothing
    Private m_DsGPS As DataSet
    Private m_DsGIS As DataSet
    Private m_ODBC As modJaldeLix.ODBCConnectionInfo

End Class

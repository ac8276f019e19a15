' Rebuilds the form's layer list from one of three sources chosen by the connection combo: SQLite
' files under the export folder, PostGIS layers listed in g_PostLayers, or FillListView for
' anything else. For each SQLite file the single table named after the file is loaded, rows with
' empty or unreadable WKT are dropped from the in-memory copy, and null or blank created, muid_g,
' numeric and elevation values are rewritten in the file one row at a time. For each loaded layer
' the code derives a geometry type from the first row's WKT, a record count and an overall extent,
' and adds a ListView row. SQLite layers with a wkt_geometry column are also registered in
' g_SQLiteLySettings. Files with bad geometry are named in a message dialog at the end.
Imports System.IO
Imports System.Data.SqlClient
Imports DotSpatial.Topology
Imports Newtonsoft.Json
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports JaldeLix.modJaldeLix
Imports Microsoft.VisualBasic.Compatibility.VB6


Partial Public Class Form1
  Inherits System.Windows.Forms.Form

  Private Sub RefreshTableList_Click(sender As Object, e As EventArgs) Handles RefreshTableList.Click
    Dim lcNativeName, lcRoot As String
    Dim lnIndex As Integer
    Dim lcSQLiteFile As String
    Dim llFilter As Boolean
    Dim lcFIDIndex As List(Of Integer)
    Dim lcTableColumn As List(Of String)
    Dim lcTableEntry As List(Of String)
    Dim lrSQLiteSettings As clsSQLiteLySettings
    Dim lcDataSource As String
    Dim lcFullPath As String
    Dim lnRecordCount As Integer
    Dim lcFile As String
    Dim lcFields As String()
    Dim lcPaths As List(Of String)
    Dim lcString As String
    Dim laSubDir As String()
    Dim lcFiles(), lcFileText As String
    Dim laC1 As String
    Dim laC2 As String
    Dim lnC As Integer
    Dim lcC1 As String
    Dim lcC2 As String
    Dim lcLayer As String
    Dim lcConnection As String
    Dim lcSQL As String
    Dim lds As DataSet
    Dim lcFull_Path, lcFolder, lcWKT, lcGeom As String
    Dim luRow As DataRow
    Dim lcErrorProject As String
    Dim larRows() As DataRow
    Dim lnID, lnIndex2 As Integer
    Dim luColumn As DataColumn
    Dim lcError2 As String
    Dim llMUID As Boolean
    Dim llKYAPED As Boolean
    Dim llPass As Boolean
    Dim llSinglePoint As Boolean
    Dim lc2DUnits As String
    Dim lcGDB As String
    Dim lc3DUnits As String
    Dim lcMUIDG As String
    Dim lcKYAPED, lcHex As String
    Dim lnRecordCount2 As Integer
    Dim lcDateCreated As String
    Dim llHASDATAC, llHASMUIDG As Boolean
    Dim llHASGSID As Boolean
    Dim lnArrayMax, lnArray, lnIDx As Integer
    Dim lcName As String
    Dim laRecords(), larRecords2() As modJaldeLix.PNT2D
    Dim ldBLLatLon As modJaldeLix.PNT2D
    Dim ldTRLatLon As modJaldeLix.PNT2D
    Dim larAllRecords() As modJaldeLix.PNT2D
    Dim larAllMinRecords() As modJaldeLix.PNT2D
    Dim lnBinary As clsToByteArray
    Dim lcFID As Integer
    Dim lcupdatepoint As String
    Dim ldMinRecord As modJaldeLix.PNT2D
    Dim larRecords()() As modJaldeLix.PNT2D
    Dim lcGeometries() As String
    Dim lcWorkGeom As String
    Dim lcType As String
    Dim ldRecord As modJaldeLix.PNT2D
    Dim larAllSQLiteRecords() As modJaldeLix.PNT2D
    Dim larAllMinSQLiteRecords() As modJaldeLix.PNT2D
    Dim lcWorkFlows As clsWorkFlows
    Dim lcSQLUpdate As String
    Dim lcGSID, lcSingle As String
    Dim lrRow As DataRow
    Dim lcDateCreated2 As String
    Dim lcSQLUpdate3 As String
    Dim llMUIDProb As Boolean
    Dim lcMUIDGUpdate As String
    Dim lcGuid As System.Guid
    Dim lcMUIDG2 As String
    Dim lcSQLUpdate2 As String
    Dim lgGeom As Boolean
    Dim lcColType As String
    Dim llNull As Boolean
    Dim lcSQLUpdate4 As String
    Dim lcGeo As String
    Dim lcGeometryType As String
    Dim lnZcount As Integer
    Dim lgSplit2() As String
    Dim lgSplit() As String
    Dim lcSRID As String
    Dim lcLY As String()
    Dim lcUnderScore As String()
    Dim lrTag As String
    Dim lnIndexColumn As Integer
    Dim lcSQL2 As String
    Dim lcEntry As String
    Dim lcMsg As String
    Dim lnKYAPED As Integer
    Dim lcGS As String
    Dim llMUIDMissing, llKYAPEDfound As Boolean
    Dim lcIGT As String
    Dim lcDateSamp As String
    Dim lgPurpose As String
    Dim lgPeriod As String
    Dim lcDateSurface As String
    Dim lcSQLGS As String
    Dim lcMUGS As String
    Dim lcDMIGS As String
    Dim lcKYAPEDUpdate As String
    Dim llDefault As Boolean
    Dim lcGS2 As String
    Dim llGotKYAPED As Boolean
    Dim lcNewGeo As String
    Dim lnValid As Integer
    Dim llQuadOut As Boolean

    Dim lcSQLGSID As String
    Dim lcKYAPEDFile As String
    Dim lnLY As Integer
    Dim lrForm As frmMessage
    Dim lnRowFID As Integer

    Const GIS_LAYER = 0
    Const GIS_VALUES = 1
    Const GIS_ORIGGS = 2
    Const GIS_ORIGMUID = 3
    Const GIS_CHECK = 4
    Const GIS_MULAY = 5
    Const GIS_VALLAY = 6
    Const GIS_DMILAY = 7
    Const GIS_KADLAY = 8
    Const GIS_BARLAY = 9
    Const GIS_CMPLAY = 10
    Const GIS_ERRLAY = 11

    ' Detaches any grid data before the list is rebuilt.
    DataGridView4.DataSource = Nothing

    Dim lcExport As String = txtExportFolder.Text
    Dim lcRootFolder As String
    ' Trailing backslashes are trimmed so the paths built below by appending "\" never get a
    ' doubled separator.
    lcRootFolder = lcExport.TrimEnd("\")

    ' Enabled here, but both the SQLite and PostGIS branches turn these off again and nothing in
    ' this handler turns them back on, so they stay enabled only when FillListView handles the
    ' connection.
    mnuTools.Enabled = True
    butPublishSync.Enabled = True

    ' Cleared first so that a missing _filterfields.txt leaves the global filter empty rather than
    ' holding the previous folder's value.
    g_SQLiteFilterFields = ""

    lcErrorProject = ""
    butCIS2GIS.Visible = False

    ' The combo text is compared in lower case, so any capitalisation of the two source names
    ' selects its branch.
    If cboConnection.Text.ToLower = "sqlite layers" Then
      ' The button is shown only when the container's WebID equals this exact literal.
      If g_GoContainer.WebID = "cw03415x353" Then
        butCIS2GIS.Visible = True
      End If
      Me.Cursor = Cursors.WaitCursor
      ListView1.Items.Clear()
      mnuTools.Enabled = False
      butPublishSync.Enabled = False
      ' The settings list is cleared before the scan and refilled one entry per SQLite table that
      ' has a wkt_geometry column.
      g_SQLiteLySettings.Clear()
      llFilter = False

      lnRecordCount = 0
      Dim lcFolderPath As String

      If lcRootFolder = "" Then
        lcRootFolder = "XXXX"
      End If
      ' When the folder does not exist the SQLite branch adds no items, but the list and settings
      ' have already been cleared.
      If Directory.Exists(lcRootFolder) Then
        lcFolderPath = lcRootFolder

        ' _files receives the per-layer field lists written below; _gpkgtmp is created if needed
        ' and emptied on every refresh.
        CreateFolder(lcRootFolder & "\" & "_files")
        CreateFolder(lcRootFolder & "\" & "_gpkgtmp")
        ClearFolder(lcRootFolder & "\" & "_gpkgtmp")

        If File.Exists(lcRootFolder & "\" & "_filterfields.txt") Then
          g_SQLiteFilterFields = File.ReadAllText(lcRootFolder & "\" & "_filterfields.txt")
        End If

        ' The scan covers the root folder and its immediate subfolders only, one level deep; any
        ' subfolder whose lowercased full path contains "_gpkg", which includes _gpkgtmp, is
        ' skipped.
        lcPaths = New List(Of String)
        lcPaths.Add(lcFolderPath)
        laSubDir = Directory.GetDirectories(lcFolderPath)
        For Each lcSubDir As String In laSubDir
          If Not lcSubDir.ToLower.Contains("_gpkg") Then
            lcPaths.Add(lcSubDir)
          End If
        Next
        For Each lcPath In lcPaths

          ' Only files with the .sqlite extension are read.
          lcFiles = Directory.GetFiles(lcPath, "*.sqlite")

          For Each lcFile In lcFiles
            ' Per-file state: the list of bad row ids and the record count restart for each file.
            lcFIDIndex = New List(Of Integer)
            lnRecordCount = 0
            ' GetFileName fills lcNativeName (the file name, still carrying ".sqlite" given the
            ' Replace calls below) and lcRoot (its folder), which are used for the table name, the
            ' list text and the item key.
            GetFileName(lcFile, lcNativeName, lcRoot)
            lcSQLiteFile = lcFile
            ' The table queried is the lowercased file name without ".sqlite", so a file named
            ' Roads.sqlite must hold a table named roads.
            lds = GetSQLite(lcSQLiteFile, "select * from [" & lcNativeName.ToLower.Replace(".sqlite", "") & "]", "sqlite")

            ' A file that GetSQLite cannot read (Nothing) is skipped with no list entry and no
            ' message.
            If Not lds Is Nothing Then

              llFilter = True

              ' Without a wkt_geometry column no rows are checked, so bad-geometry detection and
              ' the settings entry below both depend on this column.
              If DataTableColumnExists(lds.Tables(0), "wkt_geometry") Then
                For Each luRow In lds.Tables(0).Rows
                  Try
                    lcWKT = luRow("wkt_geometry")
                    ' A row counts as bad when its WKT text contains "empty" in any case, e.g.
                    ' "POINT EMPTY".
                    If lcWKT.ToLower.Contains("empty") Then
                      lcFIDIndex.Add(luRow("ogc_fid"))
                    End If
                  Catch ex As Exception
                    lcFIDIndex.Add(luRow("ogc_fid"))
                  End Try
                  lnRecordCount = lnRecordCount + 1
                Next
              End If
              ' Bad rows are removed only from the in-memory table; the SQLite file keeps them,
              ' and the file name is added to the message shown after the whole scan.
              If lcFIDIndex.Count > 0 Then

                lcErrorProject = lcErrorProject & "Bad Geometry Found: " & lcNativeName & vbCrLf

                For Each lnID In lcFIDIndex
                  ' Only the first row matching each ogc_fid is removed.
                  larRows = lds.Tables(0).Select("ogc_fid = '" & lnID & "'")
                  lds.Tables(0).Rows.Remove(larRows(0))
                Next
              End If

              lcString = ""
              Try
                For Each luColumn In lds.Tables(0).Columns
                  lcString = lcString & luColumn.Caption & "," & vbCrLf
                Next
                File.WriteAllText(lcRootFolder & "\" & "_files" & "\" & lcNativeName & ".fields.txt", lcString)
              Catch ex As Exception

              End Try

              ' Only tables with wkt_geometry get a settings entry, and only they receive the
              ' ListView row and row repairs that follow.
              If DataTableColumnExists(lds.Tables(0), "wkt_geometry") Then
                lrSQLiteSettings = New clsSQLiteLySettings()
                g_SQLiteLySettings.Add(lrSQLiteSettings)
                lrSQLiteSettings.Name = lcNativeName.ToLower.Replace(".sqlite", "")
                ' LayerFields comes from a .fields.txt beside the SQLite file itself, not from the
                ' copy just written under _files.
                If File.Exists(lcSQLiteFile & ".fields.txt") Then
                  lrSQLiteSettings.LayerFields = File.ReadAllText(lcSQLiteFile & ".fields.txt")
                Else
                  lrSQLiteSettings.LayerFields = ""
                End If
                lrSQLiteSettings.FullPath = lcSQLiteFile
                lrSQLiteSettings.GlobalFields = g_SQLiteFilterFields
                lrSQLiteSettings.YearField = ""

                ' Recounted after bad rows were removed, so the count and the extent arrays below
                ' cover valid-geometry rows only.
                lnRecordCount = lds.Tables(0).Rows.Count
                If lnRecordCount > 0 Then
                  ' The layer's geometry type is taken from the first remaining row only. For
                  ' "POINT (-84.5 38.2)" the split on "(" gives "POINT " and "-84.5 38.2)"; the
                  ' first coordinate splits into two numbers, so the type is "POINT"; "POINT
                  ' (-84.5 38.2 250)" has three, giving "POINTZ".
                  lcGeometryType = CStr(lds.Tables(0).Rows(0)("wkt_geometry"))
                  lgSplit = lcGeometryType.Split(New Char() {"("c}, StringSplitOptions.RemoveEmptyEntries)
                  lgSplit2 = lgSplit(1).Split(",")
                  lgSplit2 = lgSplit2(0).Split(" ")
                  lcGeometryType = lgSplit(0).Trim

                  If lgSplit2.Length = 3 Then
                    lcGeometryType = lcGeometryType & "Z"
                  End If

                  ' Removes the lowercased export root plus a backslash from the lowercased
                  ' folder, so files in a subfolder get its relative path as a prefix on the list
                  ' text.
                  lrTag = lcRoot.ToLower.Replace(lcRootFolder.ToLower & "\", "")

                  Dim lrItem As ListViewItem = ListView1.Items.Add(lrTag & lcNativeName)
                  ' The item key packs five pipe-separated fields: "sqlite", the upper-case table
                  ' name, the lower-case geometry type, a fixed underscore placeholder, and the
                  ' full file path.
                  lrItem.Name = "sqlite" & "|" & lcNativeName.ToLower.Replace(".sqlite", "").ToUpper & "|" & lcGeometryType.ToLower & "|" & "____________|" & lcSQLiteFile

                  Dim llHasKAPED, llHasACCURACY As Boolean

                  ' These column checks become the True/False subitems added after the extent.
                  llHASGSID = DataTableColumnExists(lds.Tables(0), "gsid")
                  llHASMUIDG = DataTableColumnExists(lds.Tables(0), "muid_g")
                  llHasKAPED = DataTableColumnExists(lds.Tables(0), "kyaped_dem")
                  llHASDATAC = DataTableColumnExists(lds.Tables(0), "created")
                  ' Accuracy is reported as present only when both an accuracy and a timestamp
                  ' column exist.
                  llHasACCURACY = DataTableColumnExists(lds.Tables(0), "accuracy")
                  If llHasACCURACY Then
                    llHasACCURACY = DataTableColumnExists(lds.Tables(0), "timestamp")
                  End If

                  ' A kyaped_dem column alone is not enough: elevation filling runs only if the
                  ' file's .ini exists and its [KYAPED_DEM] entry reads "true" in any case.
                  If llHasKAPED Then
                    llHasKAPED = False
                    If File.Exists(lcSQLiteFile & ".ini") Then
                      lcKYAPEDFile = modJaldeLix.ReadINI(lcSQLiteFile & ".ini", "[KYAPED_DEM]")
                      If lcKYAPEDFile.ToLower = "true" Then
                        llHasKAPED = True
                      End If
                    End If
                  End If

                  lcSRID = "4269"

                  lrSQLiteSettings.Geom = lcGeometryType
                  lrItem.SubItems.Add(lcGeometryType)
                  lrItem.SubItems.Add(lnRecordCount.ToString)

                  ' One slot per remaining row: larOutShapefiles collects each row's lower corner
                  ' and larMaxShapefiles its upper corner, both indexed by lnArrayCount.
                  Dim larOutShapefiles(lnRecordCount - 1) As PNT2D
                  Dim larMaxShapefiles(lnRecordCount - 1) As PNT2D
                  Dim lnArrayCount As Integer

                  lnArrayCount = 0

                  ' Every repair below issues its own UPDATE through UpdateSQLITETable2 keyed by
                  ' ogc_fid; lrRow itself is never changed, so values held in this DataTable stay
                  ' as read.
                  lcWorkFlows = New clsWorkFlows
                  lnRowFID = 0
                  lnBinary = New clsToByteArray
                  For Each lrRow In lds.Tables(0).Rows
                    lnRowFID = lrRow("ogc_fid")

                    ' A created value that is null or not parseable by IsDate is replaced with the
                    ' current local date-time string.
                    If llHASDATAC Then
                      If IsDBNull(lrRow("created")) Then
                        lcSQLUpdate2 = "update [" & lcNativeName.ToLower.Replace(".sqlite", "") & "] set created = '" & Date.Now.ToString & "' where ogc_fid = '" & lnRowFID & "'"
                        lcWorkFlows.UpdateSQLITETable2(lcSQLiteFile, lcNativeName.ToLower.Replace(".sqlite", ""), lcSQLUpdate2)
                      Else
                        If Not IsDate(lrRow("created")) Then
                          lcSQLUpdate2 = "update [" & lcNativeName.ToLower.Replace(".sqlite", "") & "] set created = '" & Date.Now.ToString & "' where ogc_fid = '" & lnRowFID & "'"
                          lcWorkFlows.UpdateSQLITETable2(lcSQLiteFile, lcNativeName.ToLower.Replace(".sqlite", ""), lcSQLUpdate2)
                        End If
                      End If

                    End If

                    ' muid_g counts as missing when it is DBNull, the text "null" in any case, or
                    ' blank after trimming; each missing row gets its own new GUID.
                    If llHASMUIDG Then

                      llMUIDProb = False
                      If IsDBNull(lrRow("muid_g")) Then
                        llMUIDProb = True
                      Else
                        If lrRow("muid_g").ToString.ToLower = "null" Then
                          llMUIDProb = True
                        ElseIf lrRow("muid_g").ToString.Trim = "" Then
                          llMUIDProb = True
                        End If
                      End If


                      If llMUIDProb Then
                        lcGuid = System.Guid.NewGuid()
                        lcMUIDG2 = lcGuid.ToString
                        lcSQLUpdate2 = "update [" & lcNativeName.ToLower.Replace(".sqlite", "") & "] set muid_g = '" & lcMUIDG2 & "' where ogc_fid = '" & lnRowFID & "'"
                        lcWorkFlows.UpdateSQLITETable2(lcSQLiteFile, lcNativeName.ToLower.Replace(".sqlite", ""), lcSQLUpdate2)
                      End If
                    End If

                    ' Null integer and floating-point columns are set to 0 in the file; other
                    ' column types, including text, are left null.
                    For Each luColumn In lds.Tables(0).Columns
                      lcColType = luColumn.DataType.Name.ToLower
                      Select Case lcColType
                        Case "integer", "int32", "int16", "int64"
                          If IsDBNull(lrRow(luColumn.Caption)) Then
                            lcSQLUpdate2 = "update [" & lcNativeName.ToLower.Replace(".sqlite", "") & "] set [" & luColumn.Caption & "]  = '" & "0" & "' where ogc_fid = '" & lnRowFID & "'"
                            lcWorkFlows.UpdateSQLITETable2(lcSQLiteFile, lcNativeName.ToLower.Replace(".sqlite", ""), lcSQLUpdate2)
                          End If
                        Case "double", "single", "decimal"
                          If IsDBNull(lrRow(luColumn.Caption)) Then
                            lcSQLUpdate2 = "update [" & lcNativeName.ToLower.Replace(".sqlite", "") & "] set [" & luColumn.Caption & "]  = '" & "0" & "' where ogc_fid = '" & lnRowFID & "'"
                            lcWorkFlows.UpdateSQLITETable2(lcSQLiteFile, lcNativeName.ToLower.Replace(".sqlite", ""), lcSQLUpdate2)
                          End If
                      End Select
                    Next

                    ' The Select uses the layer type from the first row, so every row is parsed as
                    ' that kind of geometry.
                    lcGeo = lrRow("wkt_geometry")
                    Select Case lcGeometryType.Trim.ToLower
                      ' For point layers the one point serves as both the lower and upper corner
                      ' of the row.
                      Case "point", "pointz", "multipoint"
                        ldRecord = GeoListtoPNT2d(lcGeo)
                        larOutShapefiles(lnArrayCount) = ldRecord
                        larMaxShapefiles(lnArrayCount) = ldRecord

                        If llHasKAPED Then

                          llGotKYAPED = False
                          ' Null is tested first, then "nodata", then Val = 0; since Val("nodata")
                          ' is 0, checking "nodata" earlier keeps such rows from being looked up
                          ' again. A null or zero elevation triggers a fetch.
                          If IsDBNull(lrRow("kyaped_dem")) Then
                            llGotKYAPED = True
                          ElseIf lrRow("kyaped_dem").ToString.ToLower = "nodata" Then
                            llGotKYAPED = False
                          ElseIf Val(lrRow("kyaped_dem")) = 0 Then
                            llGotKYAPED = True
                          End If

                          If llGotKYAPED Then
                            ' GetKYAPEDElevation receives Y then X as strings, and its reply is
                            ' passed through Val before being stored.
                            lcKYAPED = modJaldeLix.GetKYAPEDElevation(ldRecord.Y.ToString, ldRecord.X.ToString)
                            lcSQLUpdate2 = "update [" & lcNativeName.ToLower.Replace(".sqlite", "") & "] set kyaped_dem = '" & Val(lcKYAPED) & "' where ogc_fid = '" & lnRowFID & "'"
                            lcWorkFlows.UpdateSQLITETable2(lcSQLiteFile, lcNativeName.ToLower.Replace(".sqlite", ""), lcSQLUpdate2)
                          End If

                        End If

                      Case "linestring", "linestringz"
                        ' Within a layer typed from its first row, each row's own WKT prefix picks
                        ' the parser: rows starting with "multi" go through GeoListtoPolygon,
                        ' others through GeoListtoPolyline.
                        If lcGeo.ToLower.StartsWith("multi") Then
                          larRecords2 = GeoListtoPolygon(lcGeo)
                          ldTRLatLon = lnBinary.GetMaxXY(larRecords2)
                          larMaxShapefiles(lnArrayCount) = ldTRLatLon
                          ldBLLatLon = lnBinary.GetMinXY(larRecords2)
                          larOutShapefiles(lnArrayCount) = ldBLLatLon
                        Else
                          larRecords2 = GeoListtoPolyline(lcGeo)
                          ldTRLatLon = lnBinary.GetMaxXY(larRecords2)
                          larMaxShapefiles(lnArrayCount) = ldTRLatLon
                          ldBLLatLon = lnBinary.GetMinXY(larRecords2)
                          larOutShapefiles(lnArrayCount) = ldBLLatLon
                        End If

                      Case "multilinestring", "multilinestringz"
                        If lcGeo.ToLower.StartsWith("multi") Then
                          larRecords2 = GeoListtoPolygon(lcGeo)
                          ldTRLatLon = lnBinary.GetMaxXY(larRecords2)
                          larMaxShapefiles(lnArrayCount) = ldTRLatLon
                          ldBLLatLon = lnBinary.GetMinXY(larRecords2)
                          larOutShapefiles(lnArrayCount) = ldBLLatLon
                        Else
                          larRecords2 = GeoListtoPolyline(lcGeo)
                          ldTRLatLon = lnBinary.GetMaxXY(larRecords2)
                          larMaxShapefiles(lnArrayCount) = ldTRLatLon
                          ldBLLatLon = lnBinary.GetMinXY(larRecords2)
                          larOutShapefiles(lnArrayCount) = ldBLLatLon
                        End If

                      Case "polygon", "polygonz"
                        larRecords2 = GeoListtoPolygon(lcGeo)
                        ldTRLatLon = lnBinary.GetMaxXY(larRecords2)
                        larMaxShapefiles(lnArrayCount) = ldTRLatLon
                        ldBLLatLon = lnBinary.GetMinXY(larRecords2)
                        larOutShapefiles(lnArrayCount) = ldBLLatLon

                      ' Every non-point case stores the row's GetMaxXY result in larMaxShapefiles
                      ' and its GetMinXY result in larOutShapefiles at the same index.
                      Case "multipolygon", "multipolygonz"
                        larRecords2 = GeoListtoMultipolygon(lcGeo)
                        ldTRLatLon = lnBinary.GetMaxXY(larRecords2)
                        larMaxShapefiles(lnArrayCount) = ldTRLatLon
                        ldBLLatLon = lnBinary.GetMinXY(larRecords2)
                        larOutShapefiles(lnArrayCount) = ldBLLatLon

                    End Select

                    ' Incremented for every row, matched type or not, so the slot index stays
                    ' aligned with the row order.
                    lnArrayCount = lnArrayCount + 1
                  Next

                  ' The layer extent is GetMinXY over all per-row lower corners and GetMaxXY over
                  ' all per-row upper corners.
                  Dim ldMaxRecord As PNT2D
                  ldMinRecord = lnBinary.GetMinXY(larOutShapefiles)
                  ldMaxRecord = lnBinary.GetMaxXY(larMaxShapefiles)

                  ' Subitem order after type and count is min X, max X, min Y, max Y, then the
                  ' column flags; code that reads these subitems by position depends on this
                  ' order.
                  lrItem.SubItems.Add(ldMinRecord.X.ToString)
                  lrItem.SubItems.Add(ldMaxRecord.X.ToString)
                  lrItem.SubItems.Add(ldMinRecord.Y.ToString)
                  lrItem.SubItems.Add(ldMaxRecord.Y.ToString)
                  lrItem.SubItems.Add(llHASGSID.ToString)
                  lrItem.SubItems.Add(llHASMUIDG.ToString)
                  ' The SRID column is always the literal "4269"; lcSRID is set but not used for
                  ' it.
                  lrItem.SubItems.Add("4269")
                  lrItem.SubItems.Add(llHASDATAC.ToString)
                  ' Only SQLite items carry the created and accuracy flags, so they have two more
                  ' subitems than PostGIS items.
                  lrItem.SubItems.Add(llHasACCURACY.ToString)
                Else

                  ' A table with a wkt_geometry column but no valid rows is still listed, under
                  ' the same tag rules, with type "empty".
                  lrTag = lcRoot.ToLower.Replace(lcRootFolder.ToLower & "\", "")

                  Dim lrItem As ListViewItem = ListView1.Items.Add(lrTag & lcNativeName)
                  ' Same five-field key as above, with "empty" in the geometry-type position.
                  lrItem.Name = "sqlite" & "|" & lcNativeName.ToLower.Replace(".sqlite", "").ToUpper & "|" & "empty" & "|" & "____________|" & lcSQLiteFile

                  llHASGSID = DataTableColumnExists(lds.Tables(0), "gsid")
                  llHASMUIDG = DataTableColumnExists(lds.Tables(0), "muid_g")
                  lcSRID = "4269"

                  ' The settings entry keeps Geom "empty", and the item gets only type and a count
                  ' of 0, with no extent or flag subitems.
                  lrSQLiteSettings.Geom = "empty"
                  lnRecordCount = 0
                  lrItem.SubItems.Add("empty")
                  lrItem.SubItems.Add(lnRecordCount.ToString)
                End If
              End If
            End If
          Next
        Next
      End If

    ElseIf cboConnection.Text.ToLower = "postgis" Then

      Dim lcSchema As String = ""
      Dim lcTable As String = ""
      Dim lcGeomType As String = ""
      Dim lcGSIDKey As String = ""

      lcConnection = modJaldeLix.g_PostGIS
      ListView1.Items.Clear()

      mnuTools.Enabled = False
      butPublishSync.Enabled = False

      Me.Cursor = Cursors.WaitCursor

      ' Each g_PostLayers entry is read as colon-separated schema:table:geometry type:key column.
      For Each lcLayer In modJaldeLix.g_PostLayers

        lcSchema = ""
        lcTable = ""
        lcGeomType = ""

        ' Entries with no colon are skipped.
        lcLY = lcLayer.Split(":")
        If lcLY.Length > 1 Then
          lcSchema = lcLY(0)
          lcTable = lcLY(1)
          lcGeomType = lcLY(2)
          lcGSIDKey = lcLY(3)

          ' The key column is aliased GsID and the geometry is returned as WKT after ST_Transform
          ' to SRID 4269, which is why the list shows 4269 for these layers too.
          lds = GetODBCDataSet(modJaldeLix.g_PostGIS, "select  " & lcGSIDKey & " as GsID, *, ST_AsText(ST_Transform(geom,4269)) as wkt_geometry from " & Chr(34) & lcTable & Chr(34), lcTable)

          If Not lds Is Nothing Then
            ' The raw geom column is dropped once loaded, leaving only the WKT text for the code
            ' below.
            lds.Tables(0).Columns.Remove("geom")
            lcWKT = ""
            If DataTableColumnExists(lds.Tables(0), "wkt_geometry") Then
              ' Unlike the SQLite branch, no bad-geometry filtering is done here, so every
              ' returned row is counted and parsed.
              lnRecordCount = lds.Tables(0).Rows.Count
              If lnRecordCount > 0 Then
                ' The same first-row type derivation as the SQLite branch, e.g. a first coordinate
                ' "1 2 3" appends "Z".
                lcGeo = lds.Tables(0).Rows(0).Item("wkt_geometry")
                lgSplit = lcGeo.Split(New Char() {"("c}, StringSplitOptions.RemoveEmptyEntries)
                lgSplit2 = lgSplit(1).Split(",")
                lgSplit2 = lgSplit2(0).Split(" ")
                lcGeo = lgSplit(0).Trim
                If lgSplit2.Length = 3 Then
                  lcGeo = lcGeo & "Z"
                End If

                ' PostGIS items show the schema as text, keep the table as Name and the whole
                ' layer entry as Tag, instead of the pipe key used for SQLite items.
                Dim lrItem As ListViewItem = ListView1.Items.Add(lcSchema)
                lrItem.Name = lcTable
                lrItem.Tag = lcLayer
                Dim llHasKaped As Boolean

                llHASGSID = DataTableColumnExists(lds.Tables(0), "gsid")
                llHASMUIDG = DataTableColumnExists(lds.Tables(0), "muid_g")
                llHasKaped = DataTableColumnExists(lds.Tables(0), "kyaped_dem")
                lcSRID = "4269"

                lrItem.SubItems.Add(lcGeo)
                lrItem.SubItems.Add(lnRecordCount.ToString)

                ' Same per-row lower and upper corner arrays as the SQLite branch, sized to the
                ' full row count.
                Dim larOutShapefiles(lnRecordCount - 1) As PNT2D
                Dim larMaxShapefiles(lnRecordCount - 1) As PNT2D
                Dim lnArrayCount As Integer

                lnArrayCount = 0
                lcWorkFlows = New clsWorkFlows
                lnRowFID = 0
                lnBinary = New clsToByteArray
                For Each lrRow In lds.Tables(0).Rows
                  ' The row id comes from the aliased key column; DataRow column lookup ignores
                  ' case, so "gsid" finds GsID.
                  lnRowFID = lrRow("gsid")

                  ' Here muid_g counts as missing only when null or blank; the literal "null" is
                  ' not treated as missing, unlike the SQLite branch.
                  If llHASMUIDG Then
                    llMUIDMissing = False
                    If IsDBNull(lrRow("muid_g")) Then
                      llMUIDMissing = True
                    ElseIf lrRow("muid_g").ToString.Trim = "" Then
                      llMUIDMissing = True
                    End If

                    If llMUIDMissing Then
                      lcGuid = System.Guid.NewGuid()
                      lcMUIDG = lcGuid.ToString
                      ' The update matches the row by the id column, using the value read from the
                      ' key column.
                      lcSQLUpdate = "update " & lcTable & " set muid_g = '" & lcMUIDG & "' where id = '" & lnRowFID & "'"
                      lcWorkFlows.UpdatePOSTGISTable2(modJaldeLix.g_PostGIS, lcTable, lcSQLUpdate)
                    End If

                  End If


                  lcGeom = lrRow("wkt_geometry")
                  ' The type is recomputed from lcGeo for each row but lcGeo holds the first row's
                  ' type, so all rows follow one case.
                  lcGeometryType = lcGeo.Trim.ToLower
                  Select Case lcGeometryType
                    Case "point", "pointz", "multipoint"
                      ldRecord = GeoListtoPNT2d(lcGeom)
                      larMaxShapefiles(lnArrayCount) = ldRecord
                      larOutShapefiles(lnArrayCount) = ldRecord


                      ' The elevation flag is worked out here, but this branch issues no elevation
                      ' update.
                      If llHasKaped Then

                        llGotKYAPED = False
                        If IsDBNull(lrRow("kyaped_dem")) Then
                          llGotKYAPED = True
                        ElseIf lrRow("kyaped_dem").ToString.ToLower = "nodata" Then
                          llGotKYAPED = False
                        ElseIf Val(lrRow("kyaped_dem")) = 0 Then
                          llGotKYAPED = True
                        End If
                      End If


                    Case "linestring", "linestringz"
                      larRecords2 = GeoListtoPolyline(lcGeom)
                      ldRecord = lnBinary.GetMaxXY(larRecords2)
                      larMaxShapefiles(lnArrayCount) = ldRecord
                      ldRecord = lnBinary.GetMinXY(larRecords2)
                      larOutShapefiles(lnArrayCount) = ldRecord
                    ' Multilinestring rows are parsed with GeoListtoPolygon, as in the SQLite
                    ' branch.
                    Case "multilinestring", "multilinestringz"
                      larRecords2 = GeoListtoPolygon(lcGeom)
                      ldRecord = lnBinary.GetMaxXY(larRecords2)
                      larMaxShapefiles(lnArrayCount) = ldRecord
                      ldRecord = lnBinary.GetMinXY(larRecords2)
                      larOutShapefiles(lnArrayCount) = ldRecord
                    Case "polygon", "polygonz"
                      larRecords2 = GeoListtoPolygon(lcGeom)
                      ldRecord = lnBinary.GetMaxXY(larRecords2)
                      larMaxShapefiles(lnArrayCount) = ldRecord
                      ldRecord = lnBinary.GetMinXY(larRecords2)
                      larOutShapefiles(lnArrayCount) = ldRecord
                    Case "multipolygon", "multipolygonz"
                      larRecords2 = GeoListtoMultipolygon(lcGeom)
                      ldRecord = lnBinary.GetMaxXY(larRecords2)
                      larMaxShapefiles(lnArrayCount) = ldRecord
                      ldRecord = lnBinary.GetMinXY(larRecords2)
                      larOutShapefiles(lnArrayCount) = ldRecord
                  End Select
                  lnArrayCount = lnArrayCount + 1
                Next

                ' Extent and flags are added in the same column order as SQLite items, ending at
                ' the SRID.
                Dim ldMaxRecord As PNT2D
                ldMinRecord = lnBinary.GetMinXY(larOutShapefiles)
                ldMaxRecord = lnBinary.GetMaxXY(larMaxShapefiles)

                lrItem.SubItems.Add(ldMinRecord.X.ToString)
                lrItem.SubItems.Add(ldMaxRecord.X.ToString)
                lrItem.SubItems.Add(ldMinRecord.Y.ToString)
                lrItem.SubItems.Add(ldMaxRecord.Y.ToString)
                lrItem.SubItems.Add(llHASGSID.ToString)
                lrItem.SubItems.Add(llHASMUIDG.ToString)
                lrItem.SubItems.Add("4269")

              Else

                ' A layer with no rows is listed with the geometry type from its g_PostLayers
                ' entry and a count of 0.
                Dim lrItem As ListViewItem = ListView1.Items.Add(lcSchema)
                lrItem.Name = lcTable
                lrItem.Tag = lcLayer

                llHASGSID = DataTableColumnExists(lds.Tables(0), "gsid")
                llHASMUIDG = DataTableColumnExists(lds.Tables(0), "muid_g")
                lcSRID = "4269"

                lnRecordCount = 0
                lrItem.SubItems.Add(lcGeomType)
                lrItem.SubItems.Add(lnRecordCount.ToString)
              End If

            End If
          End If
        End If
      Next

    Else

      ' Any other connection text is left entirely to FillListView.
      FillListView()

    End If

    ' The dialog appears only when at least one SQLite file had rows removed for bad geometry,
    ' listing one file per line.
    If Not lcErrorProject = "" Then
      lrForm = New frmMessage
      lrForm.Label1.Text = lcErrorProject
      lrForm.ShowDialog()
      lrForm.Dispose()
      lrForm = Nothing
    End If


    ' The cursor is reset once at the end, after whichever branch ran.
    Me.Cursor = Cursors.Default

  End Sub


End Class

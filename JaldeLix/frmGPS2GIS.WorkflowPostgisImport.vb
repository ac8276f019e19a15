' Imports a workflow source table into a PostGIS layer over ODBC in two passes.
' UpdateTableWFPostGeom writes only geometry, one SQL statement per source row, and returns the
' keys it wrote. UpdateTableWFPOST takes that list, copies mapped attribute values into the
' matching target rows and saves them through a data adapter. So the attribute pass needs the
' geometry pass's list, and in insert mode the rows that pass created. Both passes share m_postGIS
' (element 1 is the target table), m_TargetLink (which key to match on), cboWorkflowTables (the
' source table), DataGridView3 (the column mapping) and ListBox1 (the log).
Imports System.Data.Odbc
Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' argUpdate picks the mode: True updates geometry of target rows whose key already exists,
    ''' False inserts rows whose key is not yet in the target. The result holds only the keys whose
    ''' statement succeeded.
    ''' </summary>
    Private Function UpdateTableWFPostGeom(ByVal argUpdate As Boolean) As List(Of String)
        Dim qry As String
        Dim p1 As PNT2D
        Dim shiftXY As Double
        Dim shiftX, shiftY As Double
        Dim dx, dy, dshift As Double
        Dim pnt As PNT2D
        Dim gt As String
        Dim p2D() As PNT2D
        Dim p2Dt() As PNT2D
        'open postgis
        Dim postGIS() As String = m_postGIS
        ' The table name is always wrapped in double quotes in SQL, so mixed-case names keep their
        ' case.
        Dim pgis As String = postGIS(1)
        Dim layerGeomType As String = postGIS(2)
        Dim postgres As String = postGIS(3)
        Dim updatelist As List(Of String) = New List(Of String)
        Dim deletedList As List(Of String) = New List(Of String)
        ' Only muid_g is read from the target. It gives the set of existing keys that decides
        ' which source rows this mode processes.
        Dim pdataset As DataSet = GetODBCDataSet(g_PostGIS, "select muid_g from """ & pgis & """", pgis)
        Dim pList As List(Of String) = New List(Of String)
        Dim idList As List(Of Integer) = New List(Of Integer)
        Dim cnt As Integer = 0
        Dim toby As New clsToByteArray()
        Dim srid As Integer = 5000
        Dim hasLinkid As Boolean = False
        ' Null keys are skipped, so a target row without muid_g can never be matched.
        For Each r As DataRow In pdataset.Tables(0).Rows
            If (Not IsDBNull(r("muid_g"))) Then
                pList.Add(r("muid_g"))
                idList.Add(cnt)
            End If
            cnt += 1
        Next
        pdataset = Nothing
        ' geo.ToString() is computed in the source query so line and polygon rows already carry
        ' WKT text in the geolist column.
        Dim rdataset As DataSet = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.ToString() as geolist from " & cboWorkflowTables.Text, "source")
        Dim rtable As DataTableReader = rdataset.Tables(0).CreateDataReader
        ' The column name check ignores case, so a column named LinkID also enables linkid
        ' matching.
        For ordi As Integer = 0 To rtable.FieldCount - 1
            If rtable.GetName(ordi).ToLower = "linkid" Then hasLinkid = True
        Next
        'does table have feature codes
        Dim hasFT As Boolean = DataTableColumnExists(rdataset.Tables(0), "enginetype")
        Dim gtype As String = ""
        While rtable.Read
            Try

                ' Any failure reading geometrytype, such as a missing column, makes the row a
                ' point.
                gtype = rtable("geometrytype")
            Catch ex As Exception
                gtype = "point"
            End Try
            ' Without a muid_g column in the source every row has an empty key. In insert mode
            ' that empty string is what gets written.
            Dim musid_g As String = If(DataTableColumnExists(rdataset.Tables(0), "muid_g"), rtable("muid_g").ToString, "")
            Dim linkid As String = ""
            If (hasLinkid) Then
                linkid = rtable("linkid").ToString
            End If
            Dim ptr As Integer
            ' Rows match on linkid only when m_TargetLink is "linkid", the source has that column
            ' and the value is not empty. Otherwise they match on muid_g. Example: a row with an
            ' empty linkid falls back to its muid_g.
            If m_TargetLink.ToLower = "linkid" And hasLinkid And linkid <> "" Then
                ptr = pList.IndexOf(linkid)
            Else
                ptr = pList.IndexOf(musid_g)
            End If
            Dim procRow As Boolean = False
            ' Found keys are processed only in update mode and missing keys only in insert mode.
            ' So running both modes over the same source touches each row once.
            If (ptr >= 0) Then
                If ptr >= 0 Then
                    If argUpdate Then
                        procRow = True
                    End If
                Else
                    If Not (argUpdate) Then
                        procRow = True
                    End If
                End If
            Else
                If Not (argUpdate) Then
                    procRow = True
                End If
            End If
            If procRow Then
                gt = ""
                ' Any geometry type other than point, polyline or polygon leaves gt empty, and the
                ' statement is still sent with empty WKT.
                Select Case gtype.ToLower
                    Case "point"
                        ' Points default to the plain xlong and ylat columns.
                        dx = rtable("xlong")
                        dy = rtable("ylat")
                        If hasFT Then
                            If Not IsDBNull(rtable("enginetype")) Then
                                ' Only rows whose enginetype is "sbas", ignoring case, take their
                                ' coordinates from x1 and y1, converted by WGS84toNAD83. Null or
                                ' other engine types keep xlong and ylat.
                                If rtable("enginetype").ToString.ToLower = "sbas" Then
                                    p1.X = rtable("x1")
                                    p1.Y = rtable("y1")
                                    pnt = WGS84toNAD83(p1, shiftX, shiftY, shiftXY)
                                    dx = pnt.X
                                    dy = pnt.Y
                                Else
                                    'not sbas
                                End If
                            Else
                                'no feature type
                            End If
                        Else
                            'no feature type
                        End If
                        ' dx=-97.1, dy=49.8 gives "POINT (-97.1 49.8 0)" for pointz layers.
                        ' ToString uses the invariant culture, so the WKT gets a period decimal
                        ' separator.
                        If layerGeomType.ToLower = "pointz" Then
                            gt = "POINT (" & dx.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & dy.ToString(System.Globalization.CultureInfo.InvariantCulture) & " 0)"
                        Else
                            gt = "POINT (" & dx.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & dy.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                        End If
                    Case "polyline", "polygon"
                        ' Lines and polygons use the WKT prepared in the source query, unchanged.
                        gt = rtable("geolist").ToString
                End Select
                ' A failing statement is reported in ListBox1, and its id is left out of the
                ' returned list, so it gets no attributes in UpdateTableWFPOST.
                Try
                    ' Both branches build the same geometry expression. The WKT is tagged with
                    ' SRID 4269 and reprojected in the database to g_PostSRID, so the target
                    ' column gets the layer's own SRID.
                    If m_TargetLink.ToLower = "linkid" And hasLinkid And linkid <> "" Then
                        If (argUpdate) Then
                            ' In linkid mode the update matches the target's muid_g against the
                            ' source linkid. The key has its single quotes doubled, so a'b becomes
                            ' a''b.
                            qry = "update """ & pgis & """ set geom = ST_Transform(ST_GeomFromEWKT('SRID=4269;" & gt & "')," & g_PostSRID.ToString & ") where muid_g = '" & linkid.Replace("'", "''") & "'"
                            Dim pc As New clsWorkFlows
                            ' UpdatePOSTGISTable2 reports failure by returning False. The message
                            ' shown is then the last entry of g_GsGoErrList.
                            If pc.UpdatePOSTGISTable2(g_PostGIS, pgis, qry) Then updatelist.Add(linkid) Else ListBox1.Items.Add("Error: " & linkid & "-" & g_GsGoErrList(g_GsGoErrList.Count - 1).errMessage)
                        Else
                            ' The insert always stores musid_g as the key, even in linkid mode, so
                            ' the new row's muid_g comes from the source muid_g column.
                            qry = "insert into """ & pgis & """ (muid_g, geom) values ('" & musid_g.Replace("'", "''") & "', ST_Transform(ST_GeomFromEWKT('SRID=4269;" & gt & "')," & g_PostSRID.ToString & "))"
                            Dim pc As New clsWorkFlows
                            If pc.UpdatePOSTGISTable2(g_PostGIS, pgis, qry) Then updatelist.Add(musid_g) Else ListBox1.Items.Add("Error: " & musid_g & "-" & g_GsGoErrList(g_GsGoErrList.Count - 1).errMessage)
                        End If
                    Else
                        If (argUpdate) Then
                            qry = "update """ & pgis & """ set geom = ST_Transform(ST_GeomFromEWKT('SRID=4269;" & gt & "')," & g_PostSRID.ToString & ") where muid_g = '" & musid_g.Replace("'", "''") & "'"
                            Dim pc As New clsWorkFlows
                            If pc.UpdatePOSTGISTable2(g_PostGIS, pgis, qry) Then updatelist.Add(musid_g) Else ListBox1.Items.Add("Error: " & musid_g & "-" & g_GsGoErrList(g_GsGoErrList.Count - 1).errMessage)
                        Else
                            qry = "insert into """ & pgis & """ (muid_g, geom) values ('" & musid_g.Replace("'", "''") & "', ST_Transform(ST_GeomFromEWKT('SRID=4269;" & gt & "')," & g_PostSRID.ToString & "))"
                            Dim pc As New clsWorkFlows
                            If pc.UpdatePOSTGISTable2(g_PostGIS, pgis, qry) Then updatelist.Add(musid_g) Else ListBox1.Items.Add("Error: " & musid_g & "-" & g_GsGoErrList(g_GsGoErrList.Count - 1).errMessage)
                        End If
                    End If
                Catch ex As Exception
                    ListBox1.Items.Add("Error: " & ex.Message)
                End Try
            End If
        End While
        ' The list holds linkid values for linkid-mode updates and muid_g values in every other
        ' case. UpdateTableWFPOST looks rows up by these same strings.
        Return updatelist
    End Function
    ''' <summary>
    ''' Fills the non-geometry columns of the target rows named in argList, the list returned by
    ''' UpdateTableWFPostGeom. All changes are sent in one ad.Update call at the end.
    ''' </summary>
    Private Sub UpdateTableWFPOST(ByVal argUpdate As Boolean, ByVal argList As List(Of String))
        Dim srid As Integer
        Dim cnt As Integer = 0
        Dim postGIS() As String = m_postGIS
        Dim pgis As String = postGIS(1)
        Dim layerGeomType As String = postGIS(2)
        Dim postgres As String = postGIS(3)
        Dim musidlist As List(Of String) = New List(Of String)
        Dim newGUIDlist As List(Of String) = New List(Of String)
        Dim hasLinkid As Boolean = False
        Try
            Dim conn As String = g_PostGIS
            Dim sqlSelect As String = ""
            Dim qry As String
            ' The first read serves two purposes: it gives the column list for the adapter's
            ' select and the position of each non-null muid_g.
            Dim pdataset As DataSet = GetODBCDataSet(conn, "select * from """ & pgis & """", pgis)
            sqlSelect = "select "
            For Each r As DataColumn In pdataset.Tables(0).Columns
                If r.Caption.ToLower <> "geom" Then
                    sqlSelect = sqlSelect & """" & r.Caption & """, "
                End If
            Next
            ' Trim removes the trailing space, then Trim(","c) the last comma. Example: select
            ' "a", "b", becomes select "a", "b". Geometry is left out so the adapter never
            ' rewrites it.
            sqlSelect = sqlSelect.Trim.Trim(","c)
            sqlSelect = sqlSelect & " from """ & pgis & """"
            Dim musidlistp As List(Of String) = New List(Of String)
            Dim idListp As List(Of Integer) = New List(Of Integer)
            Dim cntp As Integer = 0
            ' idListp holds row positions in this first result set, and they are later used as
            ' indexes into dt. So the lookup assumes both selects return the target rows in the
            ' same order.
            For Each r As DataRow In pdataset.Tables(0).Rows
                If (Not IsDBNull(r("muid_g"))) Then
                    musidlistp.Add(r("muid_g"))
                    idListp.Add(cntp)
                End If
                cntp += 1
            Next
            pdataset = Nothing
            ' The adapter and connection are disposed at End Using, after ad.Update has run.
            Using odbcConn As New OdbcConnection(g_PostGIS), ad As New Odbc.OdbcDataAdapter(sqlSelect, odbcConn)
            Dim d_set As New DataSet
            ad.Fill(d_set, "import")
            ' The command builder creates the update and insert commands for ad.Update from
            ' sqlSelect. Its quote settings match the double-quoted names in that select.
            Dim builder As New Odbc.OdbcCommandBuilder(ad)
            builder.QuotePrefix = """"
            builder.QuoteSuffix = """"
            Dim dt As DataTable = d_set.Tables(0)
            If Not (dt Is Nothing) Then
                ListBox1.Items.Add(cboTargetFeature.Text & " Opened for update")
            End If
            Dim dataTableSRID As Integer = 5000
            Dim toby As New clsToByteArray()
            Dim have_muid_g As Boolean = False
            Dim bSplitAddress As Boolean = True
            ' The source is read again with select *, so every column named in the mapping grid
            ' can be looked up by name.
            Dim ds As DataSet = GetODBCDataSet(GsGO_CS(False, "60"), "select * from " & cboWorkflowTables.Text, "import")
            Dim dreader As DataTableReader = ds.Tables(0).CreateDataReader
            Dim hasWLs As Boolean = DataTableColumnExists(ds.Tables(0), "enginetype")
            Dim hasdx As Boolean = DataTableColumnExists(dt, "dx")
            Dim hasdy As Boolean = DataTableColumnExists(dt, "dy")
            Dim hasdshift As Boolean = DataTableColumnExists(dt, "dshift")

            ListBox1.Items.Add("Data Reader Created")
            Dim hadData As Boolean = False
            ' Key columns are detected in the source reader by name, ignoring case.
            For y As Integer = 0 To dreader.FieldCount - 1
                If dreader.GetName(y).ToLower = "muid_g" Then
                    have_muid_g = True
                End If
                If dreader.GetName(y).ToLower = "linkid" Then
                    hasLinkid = True
                End If
            Next
            ' bSplitAddress stays True only when the target has all three columns address, gsnum
            ' and gsstreet.
            If Not DataTableColumnExists(dt, "address") Then
                bSplitAddress = False
            End If
            If Not DataTableColumnExists(dt, "gsnum") Then
                bSplitAddress = False
            End If
            If Not DataTableColumnExists(dt, "gsstreet") Then
                bSplitAddress = False
            End If
            Dim cboID As String = ""
            Dim foundCOMBO As Boolean = False
            While dreader.Read
                cboID = ""
                Dim muid_g As String = ""
                Dim gtype As String
                Try
                    gtype = dreader("geometrytype")
                Catch ex As Exception
                    gtype = "point"
                End Try
                ' The key comes from the source muid_g column when it exists. Otherwise it comes
                ' from the source column mapped to muid_g in DataGridView3, where cell 0 is the
                ' target column, cell 1 the source column and cell 2 a default value.
                If have_muid_g Then
                    If Not IsDBNull(dreader("muid_g")) Then
                        muid_g = dreader("muid_g")
                    Else
                        muid_g = ""
                    End If
                Else
                    foundCOMBO = False
                    For Each drc As DataGridViewRow In Me.DataGridView3.Rows
                        If drc.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            cboID = drc.Cells(1).Value.ToString
                            If (cboID <> "" And cboID.ToLower <> "none") Then
                                foundCOMBO = True
                                If Not IsDBNull(dreader(cboID)) Then
                                    muid_g = dreader(cboID)
                                Else
                                    muid_g = ""
                                End If
                            End If
                        End If
                    Next
                    ' With no usable mapping the row gets a new GUID. Such a key cannot be in
                    ' argList, so the row is skipped.
                    If Not foundCOMBO Then
                        muid_g = Guid.NewGuid().ToString
                    End If
                End If
                'use muuid_g as a check on existing record
                Dim linkid As String = ""
                If hasLinkid Then
                    linkid = dreader("linkid").ToString
                End If
                Dim ptr As Integer
                ' The key is chosen by the same rule as in the geometry pass, so it compares
                ' against the strings that pass returned.
                If m_TargetLink.ToLower = "linkid" And hasLinkid And linkid <> "" Then
                    ptr = argList.IndexOf(linkid)
                Else
                    ptr = argList.IndexOf(muid_g)
                End If

                If ptr >= 0 Then
                    hadData = True
                Else
                    hadData = False
                End If
                If hadData Then
                    Dim rw As DataRow
                    If ptr >= 0 Then
                        If ptr >= 0 Then
                            ' The key is looked up again among the target keys to find its row. If
                            ' the key is not there, idListp(-1) throws and the outer Catch aborts
                            ' the whole pass before ad.Update runs.
                            ptr = musidlistp.IndexOf(argList(ptr))
                            rw = dt.Rows(idListp(ptr))
                        Else
                            rw = dt.Rows.Add()
                            If DataTableColumnExists(dt, "costfactor") Then
                                rw("costfactor") = 1.0
                            End If
                        End If
                    Else
                        rw = dt.Rows.Add()
                    End If

                    Dim dx As Double = 0
                    Dim dy As Double = 0
                    cnt += 1
                    ' cnt counts the rows being filled. It is shown in the error line if the pass
                    ' fails.
                    For Each c As DataColumn In dt.Columns
                        Select Case c.Caption.ToLower
                            ' Key, id and geometry columns are never overwritten from the mapping.
                            Case "gsid", "geometry", "geometrytype", "muid_g", "ogc_fid", "wkt_geometry", "id"
                            Case Else
                                ' The target column is matched to the grid's cell 0 ignoring case.
                                For Each gRow As DataGridViewRow In Me.DataGridView3.Rows
                                    If c.Caption.ToLower = gRow.Cells(0).Value.ToString.ToLower Then
                                        Dim cb As String = gRow.Cells(1).Value.ToString
                                        ' A mapped source column with a null value leaves the
                                        ' target value unchanged.
                                        If cb.ToLower <> "none" Then
                                            If Not IsDBNull(dreader(cb)) Then
                                                Select Case c.DataType.Name.ToLower
                                                    ' Dates that do not parse keep only their year.
                                                    ' Example: "2015-13" gives "01/01/2015". A year of
                                                    ' 1900 or below, or a value shorter than four
                                                    ' characters, leaves the column unchanged.
                                                    Case "datetime"
                                                        If IsDate(dreader(cb).ToString) Then
                                                            rw(c.Caption) = dreader(cb).ToString
                                                        Else
                                                            If dreader(cb).ToString.Length >= 4 Then
                                                                Dim y As String = dreader(cb).ToString.Substring(0, 4)
                                                                If Val(y) > 1900 Then
                                                                    y = "01/01/" & y
                                                                    If IsDate(y) Then
                                                                        rw(c.Caption) = y
                                                                    End If
                                                                Else
                                                                End If
                                                            End If
                                                        End If
                                                    ' Val reads the leading number and gives 0 when
                                                    ' there is none. Example: "12.5m" gives 12.5.
                                                    Case "double", "integer", "int16", "int32", "int64"
                                                        rw(c.Caption) = Val(dreader(cb))
                                                    Case Else
                                                        rw(c.Caption) = dreader(cb).ToString
                                                        Dim cnt3d As Integer = 0
                                                        Dim cs As String = ""
                                                        If bSplitAddress Then

                                                        End If


                                                End Select

                                            End If
                                            ' Exit For stops at the first grid row naming this
                                            ' target column, so later duplicate mappings are
                                            ' ignored.
                                            Exit For
                                        Else
                                            ' When cell 1 is "none", the constant in cell 2 is
                                            ' used, with the same type conversion. Empty cell 2
                                            ' leaves the column untouched. This branch does not
                                            ' exit the loop, so a later grid row for the same
                                            ' column can override it.
                                            If gRow.Cells(2).Value <> "" Then
                                                Select Case c.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(gRow.Cells(2).Value.ToString) Then
                                                            rw(c.Caption) = gRow.Cells(2).Value.ToString
                                                        Else
                                                            If gRow.Cells(2).Value.ToString.Length >= 4 Then
                                                                Dim y As String = gRow.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                                If Val(y) > 1900 Then
                                                                    y = "01/01/" & y
                                                                    If IsDate(y) Then
                                                                        rw(c.Caption) = y
                                                                    End If
                                                                Else
                                                                End If
                                                            End If
                                                        End If
                                                    Case "double", "integer", "int16", "int32", "int64"
                                                        rw(c.Caption) = Val(gRow.Cells(2).Value.ToString)
                                                    Case Else
                                                        rw(c.Caption) = gRow.Cells(2).Value.ToString
                                                End Select

                                            End If
                                        End If
                                    End If
                                Next
                        End Select
                    Next

                    ' In insert mode the key is written again, so the row keeps the same muid_g
                    ' the geometry pass inserted.
                    If Not argUpdate Then
                        rw("muid_g") = muid_g
                    End If
                    musidlist.Add(muid_g)
                Else
                End If
            End While
            ' Only rows changed above are sent. Any exception before this call means no attribute
            ' changes are saved.
            ad.Update(d_set, "import")
            End Using
        Catch ex As Exception
            ' The log line shows how many rows had been filled when the failure happened.
            ListBox1.Items.Add("Error: " & cnt.ToString & "-" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try

    End Sub


End Class

Imports System.Runtime.InteropServices
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.Drawing
Imports System.Math
Imports System.IO
Imports System.Xml
Imports Newtonsoft.Json.Linq
Imports System.Data.Odbc

Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Update table using Postgis database connection from XML file, use geom field values
    ''' creates speed issues when importing the data.
    ''' </summary>
    ''' <param name="argUpdate"></param>
    ''' <returns>List of muid_g values that were written to the table, used to build list for the normal import function.</returns>
    ''' <remarks></remarks>
    Private Function UpdateTableXMLPostGeom(ByVal argUpdate As Boolean) As List(Of String)

        Dim strTargetTable As String = m_postGIS(1)
        Dim strGeomType As String = m_postGIS(2)
        Dim muids As New List(Of String)
        Dim updatedmuids As New List(Of String)
        Dim aDataset As DataSet = GetODBCDataSet(g_PostGIS, "select muid_g from """ & strTargetTable & """", strTargetTable)
        Dim mylist As New List(Of String)
        Dim pnts() As PNT2D
        Dim pnts2() As PNT2D
        Dim aRow As DataRow
        Dim intIndex As New List(Of Integer)
        Dim intCount As Integer = 0
        Dim toBytes As New clsToByteArray
        Dim iMaxNum As Integer = 5000
        For Each aRow In aDataset.Tables(0).Rows
            If Not IsDBNull(aRow("muid_g")) Then
                mylist.Add(aRow("muid_g"))
                intIndex.Add(intCount)
            End If
            intCount += 1
        Next
        aDataset = Nothing


        Dim myDataSet As DataSet = New DataSet
        myDataSet.ReadXml(txtExportFolder.Text + "\" + cboExportFiles.Text, XmlReadMode.ReadSchema)
        Dim dr As DataTableReader = myDataSet.Tables(0).CreateDataReader 'myXMLData
        Dim bEngineType As Boolean = DataTableColumnExists(myDataSet.Tables(0), "enginetype")
        Dim strGeomType2 As String = ""
        While dr.Read
            Try
                strGeomType2 = dr("geometrytype")      'Relatable Items
            Catch ex As Exception
                strGeomType2 = "point"
            End Try
            Dim bRecord As Boolean = False
            Dim strmuid As String = If(DataTableColumnExists(myDataSet.Tables(0), "muid_g"), dr("muid_g").ToString, "")
            Dim nval As Integer = mylist.IndexOf(strmuid)
            If nval >= 0 Then
                If nval >= 0 Then
                    If argUpdate Then
                        bRecord = True
                    End If
                Else
                    If argUpdate = False Then
                        bRecord = True
                    End If
                End If
            Else
                If argUpdate = False Then
                    bRecord = True
                End If
            End If
            If bRecord Then
                Dim strtext2 As String = ""
                Select Case strGeomType2.ToLower
                    Case "point"
                        Dim n As Double = dr("x1")
                        Dim m As Double = dr("y1")
                        If bEngineType Then
                            If Not IsDBNull(dr("enginetype")) Then
                                If dr("enginetype").ToString.ToLower = "sbas" Then
                                    Dim aPnt As PNT2D
                                    aPnt.X = dr("x1")
                                    aPnt.Y = dr("y1")
                                    Dim dx As Double
                                    Dim dy As Double
                                    Dim dh As Double
                                    Dim outPNT = WGS84toNAD83(aPnt, dx, dy, dh)
                                    n = outPNT.X
                                    m = outPNT.Y
                                Else
                                End If
                            Else
                            End If
                        Else
                        End If

                        If strGeomType.ToLower = "pointz" Then
                            strtext2 = "POINT (" + n.ToString(System.Globalization.CultureInfo.InvariantCulture) + " " + m.ToString(System.Globalization.CultureInfo.InvariantCulture) + " 0)"
                        Else
                            strtext2 = "POINT (" + n.ToString(System.Globalization.CultureInfo.InvariantCulture) + " " + m.ToString(System.Globalization.CultureInfo.InvariantCulture) + ")"
                        End If


                    Case "polyline", "polygon"

                        pnts = ReadGeometry(dr("geometry"))

                        If strGeomType2.ToLower = "polygon" Then
                            strtext2 = toBytes.PointstoList2(pnts, "polygon")
                        ElseIf strGeomType2.ToLower = "polyline" Then
                            strtext2 = toBytes.PointstoList2(pnts, "polyline")
                        End If
                End Select

                Try
                    If argUpdate Then
                    Else
                        Dim strSQL As String = "insert into """ & strTargetTable & """ (muid_g, geom) values ('" & strmuid.Replace("'", "''") & "', ST_Transform(ST_GeomFromEWKT('SRID=4269;" & strtext2 & "')," & g_PostSRID.ToString & "))"
                        Dim clsWF As New clsWorkFlows
                        If clsWF.UpdatePOSTGISTable2(g_PostGIS, strTargetTable, strSQL) Then
                            updatedmuids.Add(strmuid)
                        Else
                            ListBox1.Items.Add("Error: " + strmuid + "-" + g_GsGoErrList(g_GsGoErrList.Count - 1).errMessage)
                        End If
                    End If
                Catch ex As Exception
                    ListBox1.Items.Add("Error: " + strmuid + "-" + ex.Message)
                End Try
            End If
        End While
        Return updatedmuids
    End Function

    ''' <summary>
    ''' Update table using postgis database connection from XML file.
    ''' </summary>
    ''' <param name="argUpdate"></param>
    ''' <param name="argList"></param>
    ''' <remarks></remarks>
    Private Sub UpdateTableXMLPOST(ByVal argUpdate As Boolean, ByVal argList As List(Of String))

        Dim strTargetTable As String = m_postGIS(1)
        Dim strGeomType As String = m_postGIS(2)
        Dim proposedmuids As New List(Of String)
        Dim updatedmuids As New List(Of String)
        Dim iRecordNum As Integer
        Try
            Dim sCon As String = g_PostGIS
            Dim sSql As String = ""
            Dim aDataset As DataSet = GetODBCDataSet(sCon, "select * from """ & strTargetTable & """", strTargetTable)
            Dim aDataTable As DataTable
            sSql = "select "
            For Each acol As DataColumn In aDataset.Tables(0).Columns
                If acol.Caption.ToLower <> "geom" Then
                    sSql = sSql & """" & acol.Caption & """, "
                End If
            Next
            sSql = sSql.Trim.Trim(",")
            sSql = sSql & " from """ & strTargetTable & """"
            'Check for existing Data.
            Dim aList As New List(Of String)
            Dim aList2 As New List(Of Integer)
            Dim n As Integer = 0
            For Each aRow As DataRow In aDataset.Tables(0).Rows
                If Not IsDBNull(aRow("muid_g")) Then
                    aList.Add(aRow("muid_g"))
                    aList2.Add(n)
                End If
                n += 1
            Next
            aDataset = Nothing
            'Normal import option
            Dim link As New OdbcDataAdapter(sSql, New OdbcConnection(g_PostGIS))
            Dim aDataset2 As New DataSet()
            link.Fill(aDataset2, "import")
            Dim cb As New OdbcCommandBuilder(link)
            cb.QuotePrefix = """"
            cb.QuoteSuffix = """"
            aDataTable = aDataset2.Tables(0)

            If Not aDataTable Is Nothing Then
                ListBox1.Items.Add(cboTargetFeature.Text & " Opened for update")
            End If

            Dim iMaxNum As Integer = 5000
            Dim toBytes As New clsToByteArray
            Dim bGSDInserted As Boolean = False
            Dim bSplitAddress As Boolean = True
            Dim myDataSet As DataSet = New DataSet
            myDataSet.ReadXml(txtExportFolder.Text + "\" + cboExportFiles.Text, XmlReadMode.ReadSchema)
            Dim dr As DataTableReader = myDataSet.Tables(0).CreateDataReader 'myXMLData
            Dim mediaList As New List(Of String)
            Dim mediaFields As New List(Of String)

            If myDataSet Is Nothing = False Then
                Dim dc As DataColumn
                For Each dc In myDataSet.Tables(0).Columns
                    If dc.Caption.ToLower.StartsWith(txtMediaField.Text.ToLower) Then
                        mediaFields.Add(dc.Caption)
                    End If
                Next
            End If

            Dim bEngineType As Boolean = DataTableColumnExists(myDataSet.Tables(0), "enginetype")

            Dim bxcheck As Boolean = DataTableColumnExists(aDataTable, "dx")
            Dim bycheck As Boolean = DataTableColumnExists(aDataTable, "dy")
            Dim bdshiftcheck As Boolean = DataTableColumnExists(aDataTable, "dshift")

            ListBox1.Items.Add("Data Reader Created")
            Dim bNewRecordCreated As Boolean = False
            Dim bMuidExists As Boolean = DataTableColumnExists(dr.GetSchemaTable(), "muid_g")
            For n = 0 To dr.FieldCount - 1
                If dr.GetName(n).ToLower = "muid_g" Then
                    bMuidExists = True
                End If
            Next
            If Not DataTableColumnExists(aDataTable, "address") Then
                bSplitAddress = False
            End If
            If Not DataTableColumnExists(aDataTable, "gsnum") Then
                bSplitAddress = False
            End If
            If Not DataTableColumnExists(aDataTable, "gsstreet") Then
                bSplitAddress = False
            End If
            Dim textfield As String = ""
            Dim bmuidfieldexists As Boolean = False
            While dr.Read
                textfield = ""
                Dim strText As String = ""
                Dim strGeomType2 As String

                Try
                    strGeomType2 = dr("geometrytype")      'Relatable Items
                Catch ex As Exception
                    strGeomType2 = "point"
                End Try

                'Try different method for GSD File Lookups
                If bMuidExists Then
                    If Not IsDBNull(dr("muid_g")) Then
                        strText = dr("muid_g")
                    Else
                        strText = ""
                    End If
                Else
                    bmuidfieldexists = False
                    For Each nrow As DataGridViewRow In DataGridView3.Rows
                        If nrow.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            textfield = nrow.Cells(1).Value.ToString()
                            If textfield <> "" And textfield.ToLower <> "none" Then
                                bmuidfieldexists = True
                                If Not IsDBNull(dr(textfield)) Then
                                    strText = dr(textfield)
                                Else
                                    strText = ""
                                End If

                            End If
                        End If
                    Next
                    If Not bmuidfieldexists Then
                        Dim g1 = Guid.NewGuid()
                        strText = g1.ToString
                    End If

                End If

                Dim nval As Integer
                nval = argList.IndexOf(strText)
                If nval >= 0 Then
                    bNewRecordCreated = True
                Else
                    bNewRecordCreated = False
                End If

                If bNewRecordCreated Then
                    nval = aList.IndexOf(strText)
                    Dim aRowT As DataRow
                    If nval >= 0 Then
                        If nval >= 0 Then
                            aRowT = aDataTable.Rows(aList2(nval))
                        Else
                            aRowT = aDataTable.Rows.Add()
                            If DataTableColumnExists(aDataTable, "costfactor") Then
                                aRowT.Item("costfactor") = 1.0
                            End If
                        End If
                    Else
                        aRowT = aDataTable.Rows.Add()
                    End If

                    Dim nX As Double = 0
                    Dim mY As Double = 0
                    iRecordNum += 1

                    'Add Full File Path to the Attach file fields...
                    Dim fieldName As String
                    For Each fieldName In mediaFields
                        If Not IsDBNull(dr(fieldName)) Then
                            If dr(fieldName).ToString <> "" Then
                                mediaList.Add(strText & "|" & dr(fieldName))
                            End If
                        End If
                    Next


                    For Each aColumn2 As DataColumn In aDataTable.Columns
                        Select Case aColumn2.Caption.ToLower
                            Case "gsid", "geometry", "geometrytype", "muid_g", "ogc_fid", "wkt_geometry", "id"

                            Case Else
                                'GPS Data
                                For Each nrow As DataGridViewRow In DataGridView3.Rows
                                    If aColumn2.Caption.ToLower = nrow.Cells(0).Value.ToString.ToLower Then
                                        Dim textfield2 As String = nrow.Cells(1).Value.ToString()

                                        If textfield2.ToLower <> "none" Then
                                            If Not IsDBNull(dr(textfield2)) Then

                                                Select Case aColumn2.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(dr(textfield2).ToString) = True Then
                                                            aRowT(aColumn2.Caption) = dr(textfield2).ToString
                                                        ElseIf dr(textfield2).ToString.Length >= 4 Then
                                                            Dim strYear As String = dr(textfield2).ToString.Substring(0, 4)
                                                            If Val(strYear) > 1900 Then
                                                                strYear = "01/01/" & strYear
                                                                If IsDate(strYear) = True Then
                                                                    aRowT(aColumn2.Caption) = strYear
                                                                End If
                                                            End If
                                                        End If

                                                    Case "double", "integer", "int16", "int32", "int64"
                                                        aRowT(aColumn2.Caption) = Val(dr(textfield2))
                                                    Case Else
                                                        aRowT(aColumn2.Caption) = dr(textfield2).ToString
                                                        Dim intNum As Integer = 0
                                                        Dim strLbl As String = ""
                                                        If bSplitAddress = True Then
                                                        End If
                                                End Select

                                            End If
                                            Exit For
                                        Else
                                            If nrow.Cells(2).Value <> "" Then
                                                Select Case aColumn2.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(nrow.Cells(2).Value.ToString) = True Then
                                                            aRowT(aColumn2.Caption) = nrow.Cells(2).Value.ToString
                                                        Else
                                                            'Try to extract the year at least...
                                                            If nrow.Cells(2).Value.ToString.Length >= 4 Then
                                                                Dim strYear As String = nrow.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                                If Val(strYear) > 1900 Then
                                                                    strYear = "01/01/" & strYear
                                                                    If IsDate(strYear) = True Then
                                                                        aRowT(aColumn2.Caption) = strYear
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    Case "double", "integer", "int16", "int32", "int64"
                                                        aRowT(aColumn2.Caption) = Val(nrow.Cells(2).Value.ToString)
                                                    Case Else
                                                        aRowT(aColumn2.Caption) = nrow.Cells(2).Value.ToString
                                                End Select
                                            End If
                                        End If
                                    End If
                                Next
                        End Select
                    Next
                    aRowT("muid_g") = strText

                    proposedmuids.Add(strText)
                    Dim strText2 As String
                    Select Case strGeomType2.ToLower
                        Case "point"
                            Dim ptX As Double = dr("x1")
                            Dim ptY As Double = dr("y1")
                            If bEngineType Then
                                If Not IsDBNull(dr("enginetype")) Then
                                    If dr("enginetype").ToString.ToLower = "sbas" Then
                                        Dim aPnt As PNT2D
                                        aPnt.X = dr("x1")
                                        aPnt.Y = dr("y1")
                                        Dim dx As Double
                                        Dim dy As Double
                                        Dim dh As Double
                                        Dim outPNT = WGS84toNAD83(aPnt, dx, dy, dh)
                                        ptX = outPNT.X
                                        ptY = outPNT.Y
                                        If bxcheck Then
                                            aRowT.Item("dx") = dx * 1000000
                                        End If
                                        If bycheck Then
                                            aRowT.Item("dy") = dy * 1000000
                                        End If
                                        If bdshiftcheck Then
                                            aRowT.Item("dshift") = dh
                                        End If
                                    Else
                                    End If
                                Else
                                End If
                            Else
                            End If

                            If strGeomType.ToLower = "pointz" Then
                                strText2 = "POINT (" + ptX.ToString + " " + ptY.ToString + " 0)"
                            Else
                                strText2 = "POINT (" + ptX.ToString + " " + ptY.ToString + ")"
                            End If


                        Case "polyline", "polygon"

                            Dim pnts() As PNT2D
                            pnts = ReadGeometry(dr("geometry"))

                            If strGeomType2 = "polygon" Then
                                strText2 = toBytes.PointstoList2(pnts, "polygon")
                            ElseIf strGeomType2 = "polyline" Then
                                strText2 = toBytes.PointstoList2(pnts, "polyline")
                            End If
                    End Select


                    Try
                        'Store the geometries/events for write later using Edit Sql.
                        updatedmuids.Add(strText2)
                    Catch ex As Exception

                    End Try

                End If

            End While

            link.Update(aDataset2, "import")

            Dim sRootPath As String = g_RootMediaMapFolder
            Dim sFileName As String
            Dim sFileFolder As String
            Dim sMediaPath As String
            Dim sMediaPath2 As String
            Dim iCount As Integer = 0
            Dim sAdd As String = ""
            For Each mylist As String In mediaList
                Dim atest() As String = mylist.Split("|")
                sAdd = sRootPath + "\" + atest(0)
                If Not chkMediaImportPath.Checked Then
                    atest(1) = CheckforSlash(txtMediaImportPath.Text) + atest(1).TrimStart("\")
                End If
                Try
                    If System.IO.File.Exists(atest(1)) = True Then
                        GetFileName(atest(1), sFileName, sFileFolder)
                        CreateFolder(sAdd)
                        System.IO.File.Copy(atest(1), sAdd + "\" + sFileName, True)
                        iCount += 1
                    End If
                Catch ex As Exception

                End Try
            Next
            ListBox1.Items.Add("Medialist: " + mediaList.Count.ToString())
            ListBox1.Items.Add("MediaProcessed: " + iCount.ToString())

        Catch ex As Exception
            ListBox1.Items.Add("Error: " + iRecordNum.ToString + "-" + ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub

End Class

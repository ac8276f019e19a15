Partial Public Class frmBuildGrids

    ''' <summary>
    ''' A layer chosen in cboxml (a file in g_ArcGISExportFolder) sets the area to build from the
    ''' extent in its settings table (minx, miny, maxx, maxy) and its geometry type, then the level
    ''' list is worked out again for that area.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If cboxml.SelectedIndex < 0 Then Exit Sub
        Try
            Dim ds As New DataSet
            ds.ReadXml(CheckforSlash(g_ArcGISExportFolder) & cboxml.Text, XmlReadMode.ReadSchema)
            If ds.Tables.Count < 2 Then Exit Sub
            Dim dr As DataRow = ds.Tables(1).Rows(0)
            Dim minx As Double = CDbl(dr("minx")), miny As Double = CDbl(dr("miny"))
            Dim maxx As Double = CDbl(dr("maxx")), maxy As Double = CDbl(dr("maxy"))
            If DataTableColumnExists(ds.Tables(1), "geometrytype") Then m_xmlType = dr("geometrytype").ToString
            ' The rectangle is given by its top-left corner, width and height.
            m_SelArea = New GMap.NET.RectLatLng(maxy, minx, maxx - minx, maxy - miny)
            MainMap.SelectedArea = m_SelArea
            cboFolders.Items.Clear()
            LoadForm()
        Catch ex As Exception
            AddGsGOErr("frmBuildGrids", "cboXML_SelectedIndexChanged", ex.Message)
        End Try
    End Sub

End Class

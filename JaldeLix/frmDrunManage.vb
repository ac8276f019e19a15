' Lists the deed files (.drn) of a chosen project folder, shows one selected deed as a tree and a
' scaled drawing, and publishes checked deeds into a SQL Server table over ODBC on a background
' worker. Choosing a project sets g_DeedProject, reads the EPSG code and default XY from an
' "epsg_" subfolder, builds the table names and checks that the database and table exist; both
' list refreshes and the publish rely on that state. Selecting a row in either list loads the deed
' into m_Deed, which the PictureBox paint handler draws. Publishing copies the checked items into
' m_ImportItems before starting the worker, which inserts or updates rows keyed by MUID_G and then
' rebuilds the geom column from geolist.
Imports System.IO
Imports DeedRunner10

Public Class frmDrunManage

    ''' <summary>
    ''' Deeds loaded for display are created through this object's Deeds collection and read and
    ''' recomputed through its DeedFileIO.
    ''' </summary>
    Dim m_DR As New DeedRunDLL
    Dim m_Deeds As Deeds = Nothing
    Dim m_Deed As Deed = Nothing
    ''' <summary>
    ''' Zero-based indexes of the highlighted corner and call, with -1 meaning none; PreviewDeed
    ''' resets out-of-range values and adds 1 when indexing the 1-based collections.
    ''' </summary>
    Dim m_SelCorner As Integer = -1
    Dim m_SelCall As Integer = -1

    ''' <summary>
    ''' Runs the publish in DoWork; its completion handler only reports an error.
    ''' </summary>
    Private WithEvents m_importWorker As New System.ComponentModel.BackgroundWorker()
    ''' <summary>
    ''' Copy of the checked file items taken on the UI thread, and the only item list the worker
    ''' reads.
    ''' </summary>
    Private m_ImportItems As List(Of ListViewItem)
    ''' <summary>
    ''' Unquoted table name, passed alongside SQL text to the update helper; the next field is the
    ''' bracket-quoted form used inside SQL.
    ''' </summary>
    Private m_TableName As String = ""
    ''' <summary>
    ''' Brackets in the project name are doubled, so a project "A]B" gives deedrunner.dbo.[A]]B].
    ''' </summary>
    Private m_SqlTableName As String = ""

    ''' <summary>
    ''' Default point of beginning given to deeds published for the first time; reset with Nothing
    ''' whenever another project is chosen.
    ''' </summary>
    Private m_DefaultXY As PNT2D

    ''' <summary>
    ''' Spatial reference id passed to STGeomFromText; left at 0 when the project has no epsg_
    ''' folder.
    ''' </summary>
    Private m_EPSG As Integer

    ''' <summary>
    ''' Starts the project folder box at DeedRunnerFiles under the user's Documents folder.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtProjectFolder.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\DeedRunnerFiles"

    End Sub


    ''' <summary>
    ''' Fills the project list only while it is empty, so later changes to the folder box do not
    ''' reload it.
    ''' </summary>
    Private Sub cboDeedProjects_DropDown(sender As Object, e As System.EventArgs) Handles cboDeedProjects.DropDown

        If Directory.Exists(Me.txtProjectFolder.Text) = False Then Return

        'Load the combobox with DeedRunner Projects
        If cboDeedProjects.Items.Count = 0 Then
            ' Each subfolder of the project folder is one project; the first output of GetFileName
            ' is what is listed.
            Dim lstFolders() As String = Directory.GetDirectories(Me.txtProjectFolder.Text)
            For Each strFolder As String In lstFolders
                Dim tmpFolder As String
                Dim tmpChild As String
                Call GetFileName(strFolder, tmpFolder, tmpChild)
                cboDeedProjects.Items.Add(tmpFolder)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Resets every project-dependent value first, so nothing carries over when the new project
    ''' lacks an epsg_ folder, DefaultXY.txt or table.
    ''' </summary>
    Private Sub cboDeedProjects_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboDeedProjects.SelectedIndexChanged
        g_DeedProject = Me.cboDeedProjects.Text

        Me.chkTableFound.Checked = False
        Me.chkDatabaseFound.Checked = False
        Me.txtEPSG.Text = "99999"
        m_EPSG = 0
        m_DefaultXY = Nothing

        ' Scans the project's subfolders for one whose name carries the EPSG code; if several
        ' match, the last one read wins.
        Dim lstFolders() As String = Directory.GetDirectories(CheckforSlash(txtProjectFolder.Text) & g_DeedProject)

        For Each strFolder As String In lstFolders

            Dim tmpFolder As String
            Dim tmpChild As String
            Call GetFileName(strFolder, tmpFolder, tmpChild)

            ' A folder named "EPSG_2264" is lowercased to "epsg_2264" and stripped to "2264",
            ' which goes to the box and, by implicit conversion, to m_EPSG.
            If tmpFolder.ToLower.StartsWith("epsg_") Then
                tmpFolder = tmpFolder.ToLower.Replace("epsg_", "")
                txtEPSG.Text = tmpFolder
                m_EPSG = tmpFolder

                'Default XY File
                Dim strXY As String = strFolder & "\DefaultXY.txt"
                ' DefaultXY.txt holds "x,y"; "1500.5,2300" gives X 1500.5 and Y 2300, and text
                ' with no comma fails at tmpXY(1).
                If IO.File.Exists(strXY) Then
                    Dim strText As String = IO.File.ReadAllText(strXY)
                    Dim tmpXY() As String = strText.Split(",")
                    Me.txtDefaultX.Text = tmpXY(0)
                    Me.txtDefaultY.Text = tmpXY(1)

                    m_DefaultXY.X = CDbl(tmpXY(0))
                    m_DefaultXY.Y = CDbl(tmpXY(1))

                End If

            End If

        Next

        m_TableName = "deedrunner.dbo." + Me.cboDeedProjects.Text
        m_SqlTableName = "deedrunner.dbo.[" + Me.cboDeedProjects.Text.Replace("]", "]]") + "]"

        ' The database check ignores case; the table check compares the project name, also
        ' ignoring case.
        Dim lstDB As List(Of String) = GetDatabasesList(g_Acct)
        For Each strDB As String In lstDB
            If strDB.ToLower = "deedrunner" Then
                Me.chkDatabaseFound.Checked = True
                Dim lstTables As List(Of String) = GetTablesList("deedrunner")
                For Each strTable As String In lstTables
                    If strTable.ToLower = Me.cboDeedProjects.Text.ToLower Then
                        Me.chkTableFound.Checked = True
                    End If
                Next

            End If
        Next

        ' Only sets the filter text; butRefreshFiles_Click reads it on the next refresh.
        Me.cboFilter.Text = "All"

    End Sub


    ''' <summary>
    ''' Runs on the worker thread: loads the whole table, adds or updates one DataRow per checked
    ''' file, pushes the changes in one da.Update, then fills geom from geolist.
    ''' </summary>
    Private Sub m_importWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_importWorker.DoWork

        Dim tmpSQL As New clsSQLTools

        Try

            ' These columns are the ones the command builder bases its INSERT and UPDATE commands
            ' on when da.Update runs.
            Dim strSQL As String = "SELECT GsID, File_Name, Grantor, Grantee, Location, DeedDate, DeedBook, DeedPage, DeedPlat, County, State, Parcel_ID, Area, File_Link, MUID_G, LastUpdated, Closure, POB_X, POB_Y, Rotation, geolist "
            strSQL = strSQL + " from " + m_SqlTableName


            Dim da As New Odbc.OdbcDataAdapter(strSQL, New Odbc.OdbcConnection(g_CS))
            Dim ds As New DataSet
            da.Fill(ds, "import")
            ' Bracket quoting makes the generated commands match the quoting used in
            ' m_SqlTableName.
            Dim cb As New Odbc.OdbcCommandBuilder(da)
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"

            ' Each item's Name holds the full .drn path, set when the file list was built.
            For Each lstItem As ListViewItem In m_ImportItems

                Dim DR As New DeedRunDLL
                Dim Deeds As New Deeds
                Dim Deed As Deed = Deeds.Add("")
                ' A fresh DeedRunDLL and Deeds per file keeps each deed apart from the display
                ' deed and from the other files.
                DR.DeedFileIO.OpenDeedRunnerFile4A(lstItem.Name, Deed)
                Dim MUID_G As String = ""
                If Deed.DeedInfo.MUID_G IsNot Nothing Then MUID_G = Deed.DeedInfo.MUID_G.Trim

                Dim dRow As DataRow
                ' A deed with no MUID_G has never been published, so it gets a new row, the
                ' default POB and a new GUID.
                If MUID_G = "" Then

                    dRow = ds.Tables(0).Rows.Add()
                    Deed.POB.BegPnt.X = m_DefaultXY.X
                    Deed.POB.BegPnt.Y = m_DefaultXY.Y

                    ' Called after the POB is moved and before the points are read below, in the
                    ' same order the display handlers use after opening.
                    DR.DeedFileIO.UpdateDeed(Deed)

                    'has no id, so add as a NEW record
                    Dim newGuid As Guid = Guid.NewGuid
                    MUID_G = newGuid.ToString

                    Deed.DeedInfo.MUID_G = MUID_G
                    dRow("muid_g") = MUID_G


                    ' Writing the GUID back to the .drn lets the next publish find its row and
                    ' update instead of adding another.
                    DR.DeedFileIO.SaveDeedRunnerFile(lstItem.Name, Deeds)

                Else
                    'has an id, so update the matching record
                    dRow = Nothing
                    ' Linear scan in which the last matching row wins; if the id has no row, for
                    ' example after the row was deleted, the file is skipped and not added again.
                    For Each tmpRow As DataRow In ds.Tables(0).Rows
                        If tmpRow("muid_g").ToString.Trim = MUID_G Then dRow = tmpRow
                    Next
                    If dRow Is Nothing Then Continue For
                End If

                dRow("grantor") = Deed.DeedInfo.Grantor.Trim
                dRow("grantee") = Deed.DeedInfo.Grantee.Trim

                ' Location is the only field checked for Nothing; the others are trimmed directly.
                If Deed.DeedInfo.Location IsNot Nothing Then dRow("location") = Deed.DeedInfo.Location.Trim
                dRow("deeddate") = Deed.DeedInfo.DeedDate.Trim
                dRow("deedbook") = Deed.DeedInfo.DeedBook.Trim
                dRow("deedpage") = Deed.DeedInfo.DeedPage.Trim

                dRow("county") = Deed.DeedInfo.County.Trim
                dRow("state") = Deed.DeedInfo.State.Trim
                dRow("file_name") = lstItem.Text
                dRow("file_link") = lstItem.Name
                dRow("lastupdated") = Date.Now
                dRow("pob_x") = Deed.POB.BegPnt.X
                dRow("pob_y") = Deed.POB.BegPnt.Y
                dRow("rotation") = Deed.POB.Rotation
                dRow("area") = Deed.DeedStats.Area
                dRow("closure") = Deed.DeedStats.Closure


                ' Builds a closed ring from the 1-based DeedPoints, chosen by whether the last
                ' call is a curve.
                Dim tmpV() As PNT2D

                ' With 4 points and a curve as the last call, tmpV has 5 slots: points 1 to 4 go
                ' to 0 to 3 and slot 4 repeats slot 0.
                If Deed.DeedCalls.Item(Deed.DeedCalls.Count).IsCurve Then
                    ReDim tmpV(Deed.DeedPoints.Count)
                    For Pt As Integer = 1 To Deed.DeedPoints.Count
                        Dim tmpPt As PNT2D
                        tmpPt.X = Deed.DeedPoints.Item(Pt).X
                        tmpPt.Y = Deed.DeedPoints.Item(Pt).Y
                        tmpV(Pt - 1) = tmpPt
                    Next
                    tmpV(Deed.DeedPoints.Count) = tmpV(0)
                Else
                    ' With 4 points and a straight last call, tmpV has 4 slots: points 1 to 3 go
                    ' to 0 to 2 and slot 3 repeats slot 0, so the last point is replaced by the
                    ' first.
                    ReDim tmpV(Deed.DeedPoints.Count - 1)
                    For Pt As Integer = 1 To Deed.DeedPoints.Count - 1
                        Dim tmpPt As PNT2D
                        tmpPt.X = Deed.DeedPoints.Item(Pt).X
                        tmpPt.Y = Deed.DeedPoints.Item(Pt).Y
                        tmpV(Pt - 1) = tmpPt
                    Next
                    tmpV(Deed.DeedPoints.Count - 1) = tmpV(0)
                End If

                ' Stores the ring as text in geolist; the server turns it into geometry after
                ' da.Update.
                dRow("geolist") = GetGeomList("polygon", tmpV)

            Next

            ' Sends all added and modified rows in one pass using the builder's commands.
            da.Update(ds, "import")

            'now update the geom
            Dim sql As String = "update " + m_SqlTableName + " set geom = geometry::STGeomFromText(GEOLIST, " + m_EPSG.ToString + ")"
            Dim resp As Boolean = tmpSQL.UpdateODBCTable2(g_CS, m_TableName, sql)
            ' The MakeValid pass runs only when the first update reports success.
            If resp = True Then
                sql = "update " + m_SqlTableName + " set geom = geom.MakeValid()"
                Call tmpSQL.UpdateODBCTable2(g_CS, m_TableName, sql)
            End If


        Catch ex As Exception
            ' Rethrowing lets the BackgroundWorker hand the exception to RunWorkerCompleted as
            ' e.Error.
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Runs on the UI thread; shows the error message and refreshes neither list.
    ''' </summary>
    Private Sub m_importWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_importWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        End If

    End Sub

    ''' <summary>
    ''' Reads every .drn file as "key:value" text lines to get grantor, grantee and publish state
    ''' without opening it through the deed library.
    ''' </summary>
    Private Sub butRefreshFiles_Click(sender As System.Object, e As System.EventArgs) Handles butRefreshFiles.Click

        lsvFolder.Items.Clear()

        Dim strProject As String = CheckforSlash(Me.txtProjectFolder.Text) & g_DeedProject

        Dim lstFiles() As String = Directory.GetFiles(strProject, "*.drn")

        For Each strFile As String In lstFiles

            Dim tmpKey As String
            Dim tmpFile As String
            Call GetFileName(strFile, tmpKey, tmpFile)

            Dim hasMUID_G As Boolean = False
            Dim Grantor As String = ""
            Dim Grantee As String = ""

            Dim lstLines() As String = IO.File.ReadAllLines(strFile)
            For Each strLine As String In lstLines

                ' Keys match ignoring case, and a value is cut at any further colon.
                Dim tmpLine() As String = strLine.Split(":")
                Select Case tmpLine(0).ToLower

                    Case "grantor"
                        Grantor = tmpLine(1).Trim
                    Case "grantee"
                        Grantee = tmpLine(1).Trim
                    Case "muid_g"
                        ' MUID_G counts as present only when longer than five characters after
                        ' trimming; a GUID string has 36.
                        If tmpLine(1).Trim.Length > 5 Then
                            hasMUID_G = True
                        End If
                End Select

            Next

            Dim blnAdd As Boolean = True
            ' Filter text other than the two named cases leaves blnAdd True, so such text shows
            ' every file.
            Select Case cboFilter.Text
                Case "All"
                Case "Imported to GIS"
                    blnAdd = hasMUID_G
                Case "Not Imported to GIS"
                    blnAdd = Not hasMUID_G
            End Select

            If blnAdd Then

                Dim lstItem = lsvFolder.Items.Add(tmpKey)
                ' The full path goes in Name; the selection handler and the publish worker open
                ' the file from it.
                lstItem.Name = strFile
                lstItem.SubItems.Add(hasMUID_G.ToString)
                lstItem.SubItems.Add(Grantor)
                lstItem.SubItems.Add(Grantee)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Loads the selected file into m_Deed, shows its tree, and repaints so PictureBox1_Paint draws
    ''' it.
    ''' </summary>
    Private Sub lsvFolder_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lsvFolder.SelectedIndexChanged

        TreeView1.Nodes.Clear()
        ' Cleared first so an empty selection leaves no deed for the paint handler.
        m_Deed = Nothing

        If lsvFolder.SelectedItems.Count > 0 Then

            Dim strFile As String = ""
            m_Deeds = Nothing
            m_Deed = Nothing

            strFile = lsvFolder.SelectedItems.Item(0).Name

            m_Deeds = New Deeds
            m_Deed = m_DR.Deeds.Add("")

            'Open the .drn file
            Call m_DR.DeedFileIO.OpenDeedRunnerFile4A(strFile, m_Deed)
            ' Called right after opening and before the tree and drawing read the deed's calls,
            ' corners, statistics and extent.
            Call m_DR.DeedFileIO.UpdateDeed(m_Deed)

            Call BuildTreeView(TreeView1, m_Deed)

            PictureBox1.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' aControl must be a TreeView, as it is cast to one; the loop runs once, so every node key
    ''' starts with "DEED1".
    ''' </summary>
    Sub BuildTreeView(ByVal aControl As Object, ByVal Deed As Deed)

        If Deed Is Nothing Then Return

        Dim nodDeed As TreeNode
        Dim nodX As TreeNode
        Dim nod As TreeNode
        Dim nod1 As TreeNode

        Dim strPrefix As String
        Dim strKey As String

        Dim tv As TreeView
        tv = aControl
        tv.Nodes.Clear()

        For i = 1 To 1

            strPrefix = "DEED" + Format(i, "")
            nodDeed = tv.Nodes.Add(strPrefix)
            nodDeed.Text = strPrefix
            nodDeed.ImageIndex = 0
            nodDeed.Expand()

            'Add the DEED information
            strKey = strPrefix + "_INFO"
            nodX = nodDeed.Nodes.Add(strKey)
            nodX.Text = "Deed Info"
            nodX.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_LOCATION")
            nod.Text = "Location: " + Deed.DeedInfo.Location
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_GRANTOR")
            nod.Text = "Grantor: " + Deed.DeedInfo.Grantor
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_GRANTEE")
            nod.Text = "Grantee: " + Deed.DeedInfo.Grantee
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_DEEDDATE")
            nod.Text = "DeedDate: " + Deed.DeedInfo.DeedDate
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_DEEDBOOK")
            nod.Text = "DeedBook: " + Deed.DeedInfo.DeedBook
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_DEEDPAGE")
            nod.Text = "DeedPage: " + Deed.DeedInfo.DeedPage
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_COUNTY")
            nod.Text = "County: " + Deed.DeedInfo.County
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_STATE")
            nod.Text = "State: " + Deed.DeedInfo.State
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_MUID_G")
            nod.Text = "MUID_G: " + Deed.DeedInfo.MUID_G
            nod.ImageIndex = 1
            nodDeed.Expand()
            nodX.Expand()


            'Add the Point of Beginning
            strKey = strPrefix + "_P"
            nodX = nodDeed.Nodes.Add(strKey)
            nodX.Text = "Point of Beginning"
            nodX.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_POBDESC")
            nod.Text = "Desc: " + Deed.POB.Description
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_POBY")
            nod.Text = "Y: " + CStr(Deed.POB.BegPnt.Y)
            nod.ImageIndex = 1
            nod = nodX.Nodes.Add(strPrefix + "_POBX")
            nod.Text = "X: " + CStr(Deed.POB.BegPnt.X)
            nod.ImageIndex = 4

            'Add the Poly Calls
            strKey = strPrefix + "_R"
            nodX = nodDeed.Nodes.Add(strKey)
            nodX.Text = "DeedRunner 4.0 Calls"
            nodX.ImageIndex = 1
            nodX.Expand()
            ' Each call's node key is the calls key plus its Call_ID; curve calls get arc length,
            ' direction and radius children.
            For Each dCall As DeedCall In Deed.DeedCalls

                nod = nodX.Nodes.Add(strKey + dCall.Call_ID.ToString)
                nod.Text = dCall.Bearing_Str + " " + CStr(dCall.Dist)
                nod.ImageIndex = 1

                If dCall.IsCurve Then
                    nod1 = nod.Nodes.Add("ArcLength: " & dCall.CurveArcLength.ToString)
                    nod1 = nod.Nodes.Add("CurveDirection: " & dCall.CurveDirection)
                    nod1 = nod.Nodes.Add("CurveRadius: " & dCall.CurveRadius.ToString)
                End If

            Next

            'Add the corners
            nodX = nodDeed.Nodes.Add(strPrefix + "_R1")
            nodX.Text = "Corners"
            nodX.ImageIndex = 1
            ' Each corner node is keyed by its corner number, with X and Y as children.
            For Each pnt As Corner In Deed.Corners
                nod = nodX.Nodes.Add(pnt.CornerNumber.ToString)
                nod.Nodes.Add("X: " & pnt.Point.X.ToString)
                nod.Nodes.Add("Y: " & pnt.Point.Y.ToString)
            Next

            'Add the statistics
            nodX = nodDeed.Nodes.Add(strPrefix + "_R2")
            nodX.Text = "Statistics"
            nodX.ImageIndex = 1

            ' The Statistics node is always added, but filled only when DeedError is set.
            If Deed.DeedStats.DeedError IsNot Nothing Then

                nod = nodX.Nodes.Add("Closure: " & Deed.DeedStats.Closure.ToString)
                nod = nodX.Nodes.Add("Error Easting: " & Deed.DeedStats.DeedError.X.ToString)
                nod = nodX.Nodes.Add("Error Northing: " & Deed.DeedStats.DeedError.Y.ToString)
                nod = nodX.Nodes.Add("Error Bearing: " & Deed.DeedStats.ErrorBearing)
                nod = nodX.Nodes.Add("Area: " & Deed.DeedStats.Area.ToString)
                nod = nodX.Nodes.Add("Acres: " & Deed.DeedStats.Acres.ToString)
                nod = nodX.Nodes.Add("Perimeter: " & Deed.DeedStats.Perimeter.ToString)
            End If

            nodX.Expand()


        Next

    End Sub

    ''' <summary>
    ''' Draws only while a deed is loaded; both list handlers set m_Deed and then call Refresh.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If m_Deed IsNot Nothing Then
            PreviewDeed(m_Deed, e.Graphics, PictureBox1)
        End If
    End Sub


    ''' <summary>
    ''' Maps deed coordinates to pixels with one scale for both axes and a flipped Y, then draws
    ''' calls, the outline, the closing segment, the selected call and the corners.
    ''' </summary>
    Private Sub PreviewDeed(ByVal argDeed As Deed, ByVal argG As Graphics, ByVal argPic As PictureBox)

        ' With no extent there is nothing to scale to, so nothing is drawn.
        If argDeed.Extent Is Nothing Then Return

        ' Checks the selection indexes against m_Deed, which the shown callers pass in as argDeed.
        If m_SelCorner >= m_Deed.Corners.Count Then m_SelCorner = -1
        If m_SelCall >= m_Deed.DeedCalls.Count Then m_SelCall = -1

        ' Pixels per unit along each axis; the smaller is used for both so the shape keeps its
        ' aspect.
        Dim w As Single = argPic.Width / (argDeed.Extent.rectRight - argDeed.Extent.rectLeft)
        Dim h As Single = argPic.Height / (argDeed.Extent.rectTop - argDeed.Extent.rectBottom)

        ' A 400x300 box and an extent 800 wide and 300 tall give w 0.5 and h 1.0, so both become
        ' 0.5 and the drawing is 400x150 pixels.
        If w < h Then h = w Else w = h

        Dim g As Graphics = argG
        g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        ' Each call is drawn as a green dashed line from its end point to its begin point.
        For Each dCall As DeedCall In m_Deed.DeedCalls

            Dim strPnt1 As New PointF
            strPnt1.X = dCall.endPnt.X
            strPnt1.Y = dCall.endPnt.Y
            strPnt1.X = (strPnt1.X - argDeed.Extent.rectLeft) * w
            ' Screen Y grows downward, so Y is measured down from the extent's top edge.
            strPnt1.Y = (argDeed.Extent.rectTop - strPnt1.Y) * h

            Dim strPnt2 As New PointF
            strPnt2.X = dCall.BegPnt.X
            strPnt2.Y = dCall.BegPnt.Y
            strPnt2.X = (strPnt2.X - argDeed.Extent.rectLeft) * w
            strPnt2.Y = (argDeed.Extent.rectTop - strPnt2.Y) * h

            Dim myP As New Pen(Color.Green, 2)
            myP.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLine(myP, strPnt1, strPnt2)
            myP.Dispose()

        Next

        'Draw the Lines
        Dim Pts(argDeed.DeedPoints.Count - 1) As PointF
        Dim DeedPt As Point2d = Nothing
        Dim i As Integer
        For Each DeedPt In argDeed.DeedPoints

            Dim myPt As New PointF
            myPt.X = DeedPt.X
            myPt.Y = DeedPt.Y
            myPt.X = (myPt.X - argDeed.Extent.rectLeft) * w
            myPt.Y = (argDeed.Extent.rectTop - myPt.Y) * h
            Pts(i) = myPt
            i = i + 1
        Next

        Dim Pen1 As New Pen(Color.Black, 2)
        ' DrawPolygon closes from the last point back to the first; that closing segment is
        ' painted over in white and then dashed red below, marking the gap between them.
        g.DrawPolygon(Pen1, Pts)
        Using whitePen As New Pen(Brushes.White, 2)
            g.DrawLine(whitePen, Pts(0), Pts(Pts.Length - 1))
        End Using

        Dim myP1 As New Pen(Brushes.Red, 2)
        myP1.DashStyle = Drawing2D.DashStyle.Dash
        g.DrawLine(myP1, Pts(0), Pts(Pts.Length - 1))
        myP1.Dispose()

        ' Pen1 is reused as the yellow pen for the selected call.
        Pen1.Width = 5
        Pen1.Color = Color.Yellow


        'Draw the selected call
        If (m_SelCall > -1) Then
            ' Call collection is 1-based, so index m_SelCall needs +1.
            Dim Call1 As DeedCall = argDeed.DeedCalls.Item(m_SelCall + 1)
            Dim startPt As New PointF
            Dim endPt As New PointF
            startPt.X = Call1.BegPnt.X
            startPt.Y = Call1.BegPnt.Y
            startPt.X = (startPt.X - argDeed.Extent.rectLeft) * w
            startPt.Y = (argDeed.Extent.rectTop - startPt.Y) * h

            endPt.X = Call1.endPnt.X
            endPt.Y = Call1.endPnt.Y
            endPt.X = (endPt.X - argDeed.Extent.rectLeft) * w
            endPt.Y = (argDeed.Extent.rectTop - endPt.Y) * h
            argG.DrawLine(Pen1, startPt, endPt)
        End If


        'Draw the Corners
        Pen1.Color = Color.Red
        ' Each corner gets a red 10-pixel circle with a cyan 2-pixel dot and a number on a white
        ' box; corner 1 also gets a blue 20-pixel ring with its label up and to the left.
        Dim crnPt As Corner
        For Each crnPt In argDeed.Corners

            Dim rect As New RectangleF
            Dim myPt As New PointF
            myPt.X = crnPt.Point.X
            myPt.Y = crnPt.Point.Y
            myPt.X = (myPt.X - argDeed.Extent.rectLeft) * w
            myPt.Y = (argDeed.Extent.rectTop - myPt.Y) * h
            rect.X = myPt.X - 5
            rect.Y = myPt.Y - 5
            Dim mysize As New SizeF(10, 10)
            rect.Size = mysize


            Pen1.Width = 3
            Pen1.Color = Color.Red
            g.DrawEllipse(Pen1, rect)


            rect.X = myPt.X - 1
            rect.Y = myPt.Y - 1
            Dim mysize1 As New SizeF(2, 2)
            rect.Size = mysize1


            Pen1.Width = 2
            Pen1.Color = Color.Cyan
            g.DrawEllipse(Pen1, rect)

            Dim fnt As New Font("Arial", 8)
            Dim brush As New SolidBrush(Color.Black)
            Dim strLength As SizeF = g.MeasureString(crnPt.CornerNumber.ToString, fnt)

            If crnPt.CornerNumber = 1 Then

                rect.X = myPt.X - 10
                rect.Y = myPt.Y - 10
                Dim myrect As New SizeF(20, 20)
                rect.Size = myrect
                Pen1.Width = 2
                Pen1.Color = Color.Blue
                g.DrawEllipse(Pen1, rect)

                myPt.X = myPt.X - 12
                myPt.Y = myPt.Y - 18
                Dim blackbox As New RectangleF
                blackbox.Location = New PointF(myPt.X, myPt.Y)
                blackbox.Width = strLength.Width
                blackbox.Height = strLength.Height
                brush.Color = Color.White
                g.FillRectangle(brush, blackbox)
                brush.Color = Color.Blue

                g.DrawString(crnPt.CornerNumber.ToString, fnt, brush, myPt)


            Else
                myPt.X = myPt.X + 4
                myPt.Y = myPt.Y - 18
                Dim blackbox As New RectangleF
                blackbox.Location = New PointF(myPt.X, myPt.Y)
                blackbox.Width = strLength.Width
                blackbox.Height = strLength.Height
                brush.Color = Color.White
                g.FillRectangle(brush, blackbox)
                brush.Color = Color.Black

                g.DrawString(crnPt.CornerNumber.ToString, fnt, brush, myPt)

            End If


            Pen1.Width = 3
            Pen1.Color = Color.Red

            fnt.Dispose()
            brush.Dispose()

        Next

        'Draw the selected corner
        If m_SelCorner > -1 Then

            ' Corner collection is 1-based, so index m_SelCorner needs +1.
            crnPt = argDeed.Corners.Item(m_SelCorner + 1)

            Dim rect As New RectangleF
            Dim strPnt As New PointF
            strPnt.X = crnPt.Point.X
            strPnt.Y = crnPt.Point.Y
            strPnt.X = (strPnt.X - argDeed.Extent.rectLeft) * w
            strPnt.Y = (argDeed.Extent.rectTop - strPnt.Y) * h
            rect.X = strPnt.X - 5
            rect.Y = strPnt.Y - 5
            Dim mysize As New SizeF(10, 10)
            rect.Size = mysize
            Pen1.Color = Color.Yellow
            g.DrawEllipse(Pen1, rect)
        End If

        Pen1.Dispose()

    End Sub

    ''' <summary>
    ''' Copies the checked items before starting the worker; a second click while it is still
    ''' running makes RunWorkerAsync throw.
    ''' </summary>
    Private Sub butPublishtoGIS_Click(sender As System.Object, e As System.EventArgs) Handles butPublishtoGIS.Click

        m_importWorker.WorkerReportsProgress = True
        m_importWorker.WorkerSupportsCancellation = True

        Dim tmpLst As New List(Of ListViewItem)
        For Each lstItem As ListViewItem In lsvFolder.CheckedItems
            Dim tmpItem As ListViewItem = CType(lstItem.Clone, ListViewItem)
            ' Name is set on each copy because the worker opens the file at that path.
            tmpItem.Name = lstItem.Name
            tmpLst.Add(tmpItem)
        Next

        m_ImportItems = tmpLst

        m_importWorker.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Same as the file list handler, but the path comes from the table's file_link and the deed
    ''' loads only if that file exists.
    ''' </summary>
    Private Sub lsvTable_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lsvTable.SelectedIndexChanged

        TreeView1.Nodes.Clear()
        m_Deed = Nothing

        If lsvTable.SelectedItems.Count > 0 Then

            Dim strFile As String = ""
            m_Deeds = Nothing
            m_Deed = Nothing

            strFile = lsvTable.SelectedItems.Item(0).Name

            If File.Exists(strFile) = True Then

                m_Deeds = New Deeds
                m_Deed = m_DR.Deeds.Add("")

                'Open the .drn file
                Call m_DR.DeedFileIO.OpenDeedRunnerFile4A(strFile, m_Deed)
                Call m_DR.DeedFileIO.UpdateDeed(m_Deed)

                Call BuildTreeView(TreeView1, m_Deed)

                PictureBox1.Refresh()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Lists every row of the project table, keeping file_link in Name so selecting a row opens
    ''' that .drn file.
    ''' </summary>
    Private Sub butRefreshTable_Click(sender As System.Object, e As System.EventArgs) Handles butRefreshTable.Click


        lsvTable.Items.Clear()

        Dim strSQL As String = "select * from " + m_SqlTableName
        Dim ds As DataSet = GetODBCDataSet(g_CS, strSQL, m_TableName)
        If ds IsNot Nothing Then
            For Each row As DataRow In ds.Tables(0).Rows
                Dim lstItem As ListViewItem = lsvTable.Items.Add(row("file_name"))
                lstItem.Name = row("file_link")
                lstItem.SubItems.Add(row("gsid"))
                lstItem.SubItems.Add(row("grantor"))
                lstItem.SubItems.Add(row("grantee"))
            Next
        End If

    End Sub

End Class

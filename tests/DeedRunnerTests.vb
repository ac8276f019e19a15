Imports DeedRunner10
Imports Xunit

''' <summary>
''' The deed engine of DeedRunner10 as frmDrunManage uses it (DeedRunDLL, Deed, the .drn file), the
''' shapefile export cShpDeed, and the bearing and curve rules the deed's figures rest on.
''' </summary>
Public Class DeedRunnerTests

    ''' <summary>A deed from the POB (x, y) with one call per "bearing|distance[|dir|radius|arc]".</summary>
    Private Shared Function NewDeed(dr As DeedRunDLL, x As Double, y As Double, ParamArray calls() As String) As Deed
        Dim aDeed As Deed = dr.Deeds.Add("")
        aDeed.POB.BegPnt.X = x
        aDeed.POB.BegPnt.Y = y
        For Each c As String In calls
            Dim f() As String = c.Split("|"c)
            Dim dCall As DeedCall = aDeed.DeedCalls.Add(New DeedCall With {.Bearing_Str = f(0), .Dist = Val(f(1))})
            If f.Length > 2 Then
                dCall.IsCurve = True
                dCall.CurveDirection = f(2)
                dCall.CurveRadius = Val(f(3))
                dCall.CurveArcLength = Val(f(4))
            End If
        Next
        dr.DeedFileIO.UpdateDeed(aDeed)
        Return aDeed
    End Function

    Private Shared ReadOnly Square() As String = {"N 00-00-00 E|100", "N 90-00-00 E|100", "S 00-00-00 E|100", "S 90-00-00 W|100"}

    <Fact>
    Public Sub SquareDeed_ComputesSavesAndReopensInTheDeedManager()
        Dim root As String = TestEnv.NewFolder()
        IO.Directory.CreateDirectory(IO.Path.Combine(root, "Parcels"))
        Dim dr As New DeedRunDLL
        Dim aDeed As Deed = NewDeed(dr, 1000, 2000, Square)
        aDeed.DeedInfo.Grantor = "John Smith"

        Assert.Equal(5, aDeed.DeedPoints.Count)
        Assert.Equal(4, aDeed.Corners.Count)
        Assert.Equal(10000, aDeed.DeedStats.Area, 6)
        Assert.Equal(0, aDeed.DeedStats.Closure, 9)

        dr.DeedFileIO.SaveDeedRunnerFile(IO.Path.Combine(root, "Parcels", "lot1.drn"), dr.Deeds)

        ' The manager: pick the project (the test lists it: the picker's own listing splits paths at
        ' "\" only), list its files, select the deed; it opens and computes it.
        Using frm As New JaldeLix.frmDrunManage
            frm.Show()
            frm.txtProjectFolder.Text = root
            frm.cboDeedProjects.Items.Add("Parcels")
            frm.cboDeedProjects.SelectedIndex = 0
            frm.TabControl1.SelectedTab = frm.TabPage2
            frm.butRefreshFiles.PerformClick()
            Assert.Equal(1, frm.lsvFolder.Items.Count)
            frm.lsvFolder.Items(0).Selected = True

            Dim shown As New List(Of String)
            Dim walk As Action(Of TreeNodeCollection) = Sub(nodes)
                                                            For Each n As TreeNode In nodes
                                                                shown.Add(n.Text)
                                                                walk(n.Nodes)
                                                            Next
                                                        End Sub
            walk(frm.TreeView1.Nodes)
            Assert.Contains("Grantor: John Smith", shown)
            Assert.Contains("N 90-00-00 E 100", shown)
            Assert.Contains("Area: 10000", shown)
            Assert.Contains("Closure: 0", shown)
            Assert.Contains("X: 1100", shown)
            Assert.Equal(4, shown.Where(Function(s) s Like "#").Count)
        End Using
    End Sub

    ''' <summary>
    ''' D3: a triangle's 3 calls (type 3), a square's 4 corners (type 1) and the triangle's boundary
    ''' (type 5: its 4 deed points and the POB again, closing the ring), from a POB at (100, 100);
    ''' the boundary is scaled by a conversion factor of 2, the others by the default factor.
    ''' </summary>
    <Theory>
    <InlineData("calls", 3, 1, 364, 124)>
    <InlineData("corners", 1, 1, 212, 132)>
    <InlineData("boundary", 5, 2, 236, 108)>
    Public Sub DeedExportsToShapefile(kind As String, shapeType As Integer, conversion As Integer, shpSize As Integer, shxSize As Integer)
        Dim folder As String = TestEnv.NewFolder() & IO.Path.DirectorySeparatorChar
        Dim dr As New DeedRunDLL
        Dim aDeed As Deed
        If kind = "corners" Then
            aDeed = NewDeed(dr, 100, 100, Square)
        Else
            aDeed = NewDeed(dr, 100, 100, "N 90-00-00 E|100", "N 00-00-00 E|100", "S 45-00-00 W|141.4213562373095")
        End If
        Dim shp As New DeedRunner10.cShpDeed With {.Deed = aDeed, .TargetPath = folder, .TargetName = kind, .ShapeType = shapeType}
        If conversion <> 1 Then shp.Conversion_Renamed = conversion
        Select Case kind
            Case "calls" : shp.WriteCallsFromDeedRunner()
            Case "corners" : shp.WriteCornersFromDeedRunner()
            Case Else : shp.WriteShapeFromDeedRunner()
        End Select

        Dim b() As Byte = IO.File.ReadAllBytes(folder & kind & ".shp")
        Dim x() As Byte = IO.File.ReadAllBytes(folder & kind & ".shx")
        Assert.Equal(shpSize, b.Length)
        Assert.Equal(shxSize, x.Length)
        For Each f() As Byte In {b, x}
            Assert.Equal(9994, BigEndian(f, 0))
            Assert.Equal(1000, BitConverter.ToInt32(f, 28))
            Assert.Equal(shapeType, BitConverter.ToInt32(f, 32))
            Assert.Equal(200.0 / conversion, BitConverter.ToDouble(f, 52), 9)
        Next
        Assert.Equal(shpSize \ 2, BigEndian(b, 24))
        Assert.Equal(shxSize \ 2, BigEndian(x, 24))
        ' The first record: number 1, its content length in words, at offset 50 words in the index.
        Assert.Equal(1, BigEndian(b, 100))
        Assert.Equal(50, BigEndian(x, 100))
        Assert.Equal(BigEndian(b, 104), BigEndian(x, 104))
        Assert.Equal(shapeType, BitConverter.ToInt32(b, 108))
        If kind = "boundary" Then
            ' The ring's first point (after type, box, part and point counts, part index) is its last.
            Assert.Equal(50.0, BitConverter.ToDouble(b, 156), 9)
            Assert.Equal(BitConverter.ToDouble(b, 156), BitConverter.ToDouble(b, b.Length - 16), 9)
            Assert.Equal(BitConverter.ToDouble(b, 164), BitConverter.ToDouble(b, b.Length - 8), 9)
        End If
    End Sub

    ''' <summary>A second export from the same cShpDeed gives the same header file length as the first.</summary>
    <Fact>
    Public Sub DeedExportedTwiceKeepsItsFileLength()
        Dim folder As String = TestEnv.NewFolder() & IO.Path.DirectorySeparatorChar
        Dim shp As New DeedRunner10.cShpDeed With {.Deed = NewDeed(New DeedRunDLL, 100, 100, Square), .TargetPath = folder, .TargetName = "first", .ShapeType = 3}
        shp.WriteCallsFromDeedRunner()
        shp.TargetName = "second"
        shp.WriteCallsFromDeedRunner()
        Dim b() As Byte = IO.File.ReadAllBytes(folder & "second.shp")
        Assert.Equal(b.Length \ 2, BigEndian(b, 24))
    End Sub

    ''' <summary>A square's export and then a triangle's to the same name: the files hold only the triangle's records.</summary>
    <Theory>
    <InlineData("calls")>
    <InlineData("corners")>
    <InlineData("boundary")>
    Public Sub ShorterDeedExportedOverALongerOneKeepsItsOwnLength(kind As String)
        Dim folder As String = TestEnv.NewFolder() & IO.Path.DirectorySeparatorChar
        Dim dr As New DeedRunDLL
        Dim shp As New DeedRunner10.cShpDeed With {.TargetPath = folder, .TargetName = "lot", .ShapeType = 3}
        For Each aDeed As Deed In {NewDeed(dr, 100, 100, Square), NewDeed(dr, 100, 100, "N 90-00-00 E|100", "N 00-00-00 E|100", "S 45-00-00 W|141.4213562373095")}
            shp.Deed = aDeed
            Select Case kind
                Case "calls" : shp.WriteCallsFromDeedRunner()
                Case "corners" : shp.WriteCornersFromDeedRunner()
                Case Else : shp.WriteShapeFromDeedRunner()
            End Select
        Next
        For Each ext As String In {".shp", ".shx"}
            Dim b() As Byte = IO.File.ReadAllBytes(folder & "lot" & ext)
            Assert.Equal(b.Length \ 2, BigEndian(b, 24))
        Next
    End Sub

    ''' <summary>
    ''' Bearings in the four quadrants, a rotated deed, a deed that falls short (closure and the
    ''' bearing of the gap), and a curve on the square's last side: outward to the right, inward to
    ''' the left, its central angle from the arc length or else from the chord.
    ''' </summary>
    <Fact>
    Public Sub BearingsClosureAndCurves()
        Assert.Equal(45.5, Deed.BearingToAzimuth("N 45-30-00 E"), 9)
        Assert.Equal(134.5, Deed.BearingToAzimuth("S 45-30-00 E"), 9)
        Assert.Equal(225.25, Deed.BearingToAzimuth("S 45-15-00 W"), 9)
        Assert.Equal(350.0, Deed.BearingToAzimuth("N 10°00'00"" W"), 9)
        Assert.Equal("S 44-29-30 W", Deed.AzimuthToBearing(224.4916666666667))

        Dim dr As New DeedRunDLL
        Dim turned As Deed = NewDeed(dr, 0, 0, "N 00-00-00 E|100")
        turned.POB.Rotation = 90
        dr.DeedFileIO.UpdateDeed(turned)
        Assert.Equal(100, turned.DeedCalls(1).endPnt.X, 9)
        Assert.Equal(0, turned.DeedCalls(1).endPnt.Y, 9)

        Dim isShort As Deed = NewDeed(dr, 500, 500, "N 00-00-00 E|100", "N 90-00-00 E|100", "S 00-00-00 E|99", "S 90-00-00 W|99")
        Assert.Equal(Math.Sqrt(2), isShort.DeedStats.Closure, 9)
        Assert.Equal("N 45-00-00 E", isShort.DeedStats.ErrorBearing)

        ' Chord 100 on radius 100: a 60° arc, 104.72 long, the segment off the chord 905.97.
        Dim segment As Double = 100 ^ 2 / 2 * (Math.PI / 3 - Math.Sin(Math.PI / 3))
        Dim outward As Deed = NewDeed(dr, 0, 0, Square(0), Square(1), Square(2), "S 90-00-00 W|100|R|100|" & Str(100 * Math.PI / 3).Trim)
        Assert.Equal(10000 + segment, outward.DeedStats.Area, 6)
        Assert.Equal(300 + 100 * Math.PI / 3, outward.DeedStats.Perimeter, 6)
        Assert.Equal(0, outward.DeedStats.Closure, 9)
        Assert.InRange(outward.Extent.rectBottom, -13.4, -13.3) ' the arc bulges 13.4 below the chord
        Dim inward As Deed = NewDeed(dr, 0, 0, Square(0), Square(1), Square(2), "S 90-00-00 W|100|L|100|0")
        Assert.Equal(10000 - segment, inward.DeedStats.Area, 6)
        Assert.Equal(0, inward.Extent.rectBottom, 9)
    End Sub

End Class

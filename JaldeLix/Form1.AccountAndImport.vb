' Fills the account tab from the signed-in user's plan, starts import and sync runs on background
' workers, and holds test handlers for coordinate transforms. FillAccountTab reads g_Blob.GoUser:
' its plan string picks the plan label and is then split into tokens that override the default
' limits shown. The import and sync handlers copy the checked rows of ListView2 into m_importItems
' and then start m_importWorker or m_importSyncWorker, which both take that list as input. The
' refresh handler reloads the list, and the GPS2GIS handler switches the wait cursor on and off.
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports Projection = DotSpatial.Projections

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snapshot of the checked rows that the import and sync workers read; each click replaces it
    ''' with a new list rather than changing the old one.
    ''' </summary>
    Private m_importItems As List(Of ListViewItem)
    Friend WithEvents pbar_wf As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents labelRunning As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtAcctZToolsCnt As System.Windows.Forms.TextBox
    Friend WithEvents txtStorageUsed As System.Windows.Forms.TextBox
    Friend WithEvents txtFileStorage As System.Windows.Forms.TextBox
    Friend WithEvents txtAcctPointsUsed As System.Windows.Forms.TextBox
    Friend WithEvents txtAcctMaxPoints As System.Windows.Forms.TextBox
    Friend WithEvents txtAcctPublishers As System.Windows.Forms.TextBox
    Friend WithEvents txt3DLicense As System.Windows.Forms.TextBox
    Friend WithEvents txtAcctExpires As System.Windows.Forms.TextBox
    Friend WithEvents txtAcctName As System.Windows.Forms.TextBox
    Friend WithEvents txtAccountID As System.Windows.Forms.TextBox
    Friend WithEvents labelGoPlan As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtAcctWebMap As System.Windows.Forms.TextBox

#Region "Forms Code"

    Private Sub FillAccountTab()
        Dim mArray() As String

        Dim ex As Exception
        Dim mItem As String = ""
        Dim mName As String
        Dim mValue As String

        Dim mDoubleValue As Double

        Dim mColor As Color

        Dim mIsOk As Boolean

        Dim mDate As Date

        Dim mGoContainerEntity As GalveRio.GoContainerEntity

        ' The fields are cleared first, so with no signed-in user they stay empty and the plan
        ' label keeps its previous text.
        Me.txt3DLicense.Text = ""
        Me.txtAccountID.Text = ""  'UID
        Me.txtAcctExpires.Text = ""
        Me.txtAcctName.Text = ""
        Me.txtAcctMaxPoints.Text = ""
        Me.txtAcctPointsUsed.Text = ""
        Me.txtAcctPublishers.Text = ""


        mIsOk = Not (g_Blob.GoUser Is Nothing)
        If mIsOk Then


            mGoContainerEntity = g_Blob.GoUser

            ' The plan string is lowercased and checked for bronze, then silver, then gold, so a
            ' string containing both "bronze" and "gold" shows Bronze. g_IsBronze is only ever set
            ' to True here, never back to False.
            If g_Blob.GoUser.GoPlan.ToLower.Contains("bronze") Then
                Me.labelGoPlan.Text = "Bronze"
                Me.labelGoPlan.BackColor = Color.Brown
                g_IsBronze = True
            Else
                If g_Blob.GoUser.GoPlan.ToLower.Contains("silver") Then
                    Me.labelGoPlan.Text = "Silver"
                    Me.labelGoPlan.BackColor = Color.Silver
                Else
                    If g_Blob.GoUser.GoPlan.ToLower.Contains("gold") Then
                        Me.labelGoPlan.Text = "Gold"
                        Me.labelGoPlan.BackColor = Color.Gold
                    Else
                        ' No plan set
                        Me.labelGoPlan.Text = "Silver"
                        Me.labelGoPlan.BackColor = Color.Silver
                    End If
                End If
            End If

            mItem = mGoContainerEntity.GoPlan
            Me.txtAccountID.Text = mGoContainerEntity.WebID
            Me.txtAcctName.Text = mGoContainerEntity.LastName & " " & mGoContainerEntity.FirstName
            ' These are defaults; a matching token in the plan string below overwrites each of
            ' them.
            Me.txtAcctPublishers.Text = "1"
            Me.txtAcctMaxPoints.Text = "250M"
            Me.txt3DLicense.Text = "Standard"
            Me.txtAcctWebMap.Text = "NO"

            Me.txtAcctExpires.Text = mGoContainerEntity.Expires.ToShortDateString
            Try
                ' Storage is divided by 1,000,000, so 2,500,000 shows as "2.500 MB". On any
                ' exception the field keeps its earlier text.
                Me.txtFileStorage.Text = Format(mGoContainerEntity.Storage / 1000000.0#, "0.000 MB")
                Me.txtStorageUsed.Text = Format(mGoContainerEntity.UsedStorage / 1000000.0#, "0.000 MB")
            Catch ex
            End Try

            Try
                If mGoContainerEntity.Expires < Date.Now Then
                    Me.txtAcctExpires.BackColor = Color.Red
                    Me.txtAcctExpires.Text = Me.txtAcctExpires.Text & " EXPIRED"
                Else
                    ' Copying the back colour of the account ID box clears the red left behind by
                    ' an earlier expired account.
                    Me.txtAcctExpires.BackColor = Me.txtAccountID.BackColor
                End If
            Catch ex

            End Try

            ' The plan is split on hyphens and each token is matched by its prefix. For example,
            ' "gold-zt3-webyes-pc0.25" gives a ZTools count of 3, web map YES and max points
            ' "250M".
            mArray = mItem.ToLower.Split("-"c)
            For Each mName In mArray
                If mName.StartsWith("zt") Then
                    ' Replace removes every "zt", and Val reads only the leading number, so "zt12"
                    ' gives 12 and "ztx" gives 0.
                    mValue = mName.Replace("zt", "")
                    Me.txtAcctZToolsCnt.Text = Val(mValue).ToString
                End If

                If mName.StartsWith("web") Then
                    ' Mid from position 4 is the text after "web"; anything but exactly "yes"
                    ' gives NO.
                    If Mid(mName, 4) = "yes" Then
                        Me.txtAcctWebMap.Text = "YES"
                    Else
                        Me.txtAcctWebMap.Text = "NO"
                    End If

                End If

                If mName.StartsWith("pc") Then
                    mDoubleValue = Val(Mid(mName, 3))
                    ' The value is in thousands of the "M" unit: "pc2" shows "2000M" and "pc0.25"
                    ' shows "250M".
                    Me.txtAcctMaxPoints.Text = (mDoubleValue * 1000).ToString & "M"
                End If


                If mName.StartsWith("3d") Then
                    ' Only a five-character token counts. In "3dp4x", the third character "p"
                    ' marks Professional and the fourth, "4", becomes the publisher count; a
                    ' four-character "3dp4" changes nothing.
                    If mName.Length = 5 Then
                        If Mid(mName, 3, 1) = "p" Then
                            Me.txt3DLicense.Text = "Professional"
                        End If
                        Me.txtAcctPublishers.Text = Mid(mName, 4, 1)
                    End If
                End If

            Next
            mGoContainerEntity = Nothing

        End If

    End Sub


    ' Button1 of the GIS Connect test tab, beside the transform tests, shows the demo chart.
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim frm As New frmChart
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Converts latitude 38, longitude -84 and height 0 to earth-centred X/Y/Z on an ellipsoid with
    ''' semi-axes 6378137 and 6356752.3142. It converts that point straight back into Xb, Yb and Zb
    ''' as a round trip, then applies the Helmert helpers with the local constants. It converts the
    ''' result back to latitude, longitude and height and writes the distance between the original
    ''' and moved points to the debug output.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim Cos_Lat_Degrees As Double
        Dim Cos_Long_Degrees As Double
        Dim Cos_H As Double


        Dim mBeg As modJaldeLix.PNT2D
        Dim mEnd As modJaldeLix.PNT2D
        Dim mPointArray(0 To 1) As modJaldeLix.PNT2D

        Dim mBase_Axis As Double = 6378137
        Dim mBase_Minor As Double = 6356752.3142

        Dim X As Double
        Dim Y As Double
        Dim Z As Double

        Dim Xb As Double
        Dim Yb As Double
        Dim Zb As Double


        Dim Xdot1 As Double = modTransform.Lat_Long_H_to_X(38, -84, 0, mBase_Axis, mBase_Minor)
        Dim Ydot1 As Double = modTransform.Lat_Long_H_to_Y(38, -84, 0, mBase_Axis, mBase_Minor)
        Dim Zdot1 As Double = modTransform.Lat_H_to_Z(38.0, 0, mBase_Axis, mBase_Minor)
        Yb = modTransform.XYZ_to_Lat(Xdot1, Ydot1, Zdot1, mBase_Axis, mBase_Minor)
        Xb = modTransform.XYZ_to_Long(Xdot1, Ydot1)
        Zb = modTransform.XYZ_to_H(Xdot1, Ydot1, Zdot1, mBase_Axis, mBase_Minor)

        Dim Lc_M_Dot_x As Double = 0.00062
        Dim Lc_M_Dot_y As Double = 0.9956
        Dim Lc_M_Dot_z As Double = -1.9013
        Dim Loc_Omega_x As Double = -0.5215
        Dim Loc_Omega_y As Double = -0.025915
        Dim Loc_Omega_z As Double = -0.009426
        Dim Loc_Ds As Double = -0.011599

        X = modTransform.Helmert_X(Xdot1, Ydot1, Zdot1, Lc_M_Dot_y, Loc_Omega_z, Loc_Ds, Lc_M_Dot_x)
        Y = modTransform.Helmert_Y(Xdot1, Ydot1, Zdot1, Lc_M_Dot_z, Loc_Omega_y, Loc_Ds, Lc_M_Dot_x)
        Z = modTransform.Helmert_Z(Xdot1, Ydot1, Zdot1, Loc_Omega_x, Loc_Omega_y, Loc_Omega_z, Lc_M_Dot_x)

        Cos_Lat_Degrees = modTransform.XYZ_to_Lat(X, Y, Z, mBase_Axis, mBase_Minor)
        Cos_Long_Degrees = modTransform.XYZ_to_Long(X, Y)
        Cos_H = modTransform.XYZ_to_H(X, Y, Z, mBase_Axis, mBase_Minor)

        Debug.WriteLine(X & "," & Y & "," & Z)
        Debug.WriteLine(Cos_Lat_Degrees.ToString & "," & Cos_Long_Degrees.ToString)

        ' PNT2D takes longitude as X and latitude as Y, the order MeasureDistanceLL2 receives
        ' here.
        mBeg.X = -84
        mBeg.Y = 38
        mEnd.X = Cos_Long_Degrees
        mEnd.Y = Cos_Lat_Degrees

        mPointArray(0) = mBeg
        mPointArray(1) = mEnd
        Debug.WriteLine(modGeometry.MeasureDistanceLL2(mPointArray).ToString)
    End Sub

    ''' <summary>
    ''' Looks up the NAD83 HARN and WGS84 geographic systems from DotSpatial. It builds a
    ''' seven-parameter datum on the GRS 1980 spheroid with the shift values below, and prints the
    ''' longitude/latitude input pair.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        Dim nad83 As [Projection].ProjectionInfo  'Source
        Dim wgs84 As [Projection].ProjectionInfo  'Dest

        Dim datum As [Projection].Datum

        Dim xy(1) As Double
        xy(0) = -84
        xy(1) = 38

        Dim z(0) As Double
        z(0) = 1

        nad83 = [Projection].KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmerican1983HARN
        wgs84 = [Projection].KnownCoordinateSystems.Geographic.World.WGS1984


        datum = New [Projection].Datum
        datum.DatumType = [Projection].DatumType.Param7
        Dim sph As New [Projection].Spheroid
        sph.KnownEllipsoid = Projection.Proj4Ellipsoid.GRS_1980
        datum.Spheroid = sph

        Dim toWgs(6) As Double

        toWgs(0) = -0.9956 '-DX
        toWgs(1) = 1.9013 ' -DY
        toWgs(2) = 0.5213 ' -DZ
        toWgs(3) = 0.025915
        toWgs(4) = 0.009426
        toWgs(5) = 0.0011599
        toWgs(6) = -0.00062
        datum.ToWGS84 = toWgs


        Debug.Print(CStr(xy(0)) & "," & CStr(xy(1)))
    End Sub


    Private Sub butWFRefresh_Click(sender As Object, e As EventArgs) Handles butRefreshWF.Click
        ' The grid is unbound and the progress bar hidden before FillListViewWF runs on the UI
        ' thread under a wait cursor. The change-check timer is enabled only after the list has
        ' been refilled.
        Me.pbar_wf.Visible = False
        Me.DataGridView2.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        FillListViewWF()

        Me.Cursor = Cursors.Default
        Me.m_TimerCheckforChanges.Enabled = True
    End Sub

    Private Sub butImportWF_Click(sender As Object, e As EventArgs) Handles ImportToGISDatabaseToolStripMenuItem.Click

        Dim mItem As ListViewItem
        Dim mItemNew As ListViewItem
        Dim mGsGoItems As New List(Of ListViewItem)

        ' This check comes before any controls are disabled, so a click during a run leaves the UI
        ' unchanged.
        If Me.m_importWorker.IsBusy Then Exit Sub

        ' Both buttons are disabled because RunWorkerAsync throws if its worker is still busy, and
        ' both workers take their input from m_importItems.
        Me.butSyncWF.Enabled = False
        Me.butImportWF.Enabled = False
        Me.labelRunning.Visible = True
        Me.labelRunning.Text = "Running..."
        Me.labelRunning.ForeColor = Color.Red

        Me.m_importWorker.WorkerReportsProgress = True
        Me.m_importWorker.WorkerSupportsCancellation = True

        For Each mItem In Me.ListView2.CheckedItems

            ' Clones are used so the worker reads copies that do not belong to ListView2, and rows
            ' checked or unchecked after the click do not affect this run. Name is set on each
            ' copy so it carries the same key as the checked row. With no rows checked, the worker
            ' still starts with an empty list.
            mItemNew = mItem.Clone
            mItemNew.Name = mItem.Name
            mGsGoItems.Add(mItemNew)

        Next

        m_importItems = mGsGoItems

        Me.m_importWorker.RunWorkerAsync()

    End Sub

    Private Sub butSyncWF_Click(sender As Object, e As EventArgs) Handles SyncToGISDatabaseToolStripMenuItem.Click
        Dim mItem As ListViewItem
        Dim mItemNew As ListViewItem
        Dim mGsGoItems As New List(Of ListViewItem)

        ' Same guard as the import: no second run can start and no other run can replace
        ' m_importItems while this one is busy.
        Me.butSyncWF.Enabled = False
        Me.butImportWF.Enabled = False
        Me.labelRunning.Visible = True
        Me.labelRunning.Text = "Syncing..."
        Me.labelRunning.ForeColor = Color.Red

        Me.m_importSyncWorker.WorkerReportsProgress = True
        Me.m_importSyncWorker.WorkerSupportsCancellation = True

        ' Builds the snapshot the same way as the import, but m_importSyncWorker is started
        ' without first checking whether it is busy.
        For Each mItem In Me.ListView2.CheckedItems

            mItemNew = mItem.Clone
            mItemNew.Name = mItem.Name
            mGsGoItems.Add(mItemNew)

        Next

        m_importItems = mGsGoItems

        Me.m_importSyncWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Raised by m_GPS2GIS with True while its process runs and False when it ends, switching the
    ''' form's cursor between wait and default.
    ''' </summary>
    Private Sub m_GPS2GIS_ProcessRunning(argTrue As Boolean) Handles m_GPS2GIS.ProcessRunning
        If argTrue Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
#End Region

End Class

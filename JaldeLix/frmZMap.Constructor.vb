' Builds the map form: after the designer controls are created, the constructor calls StartMap,
' turns the shared map-label flag off, fills the state combo box from a resource, and loads any
' saved XYZ tile-source text into a text box. The rest of the class declares fields for layout,
' tile, GPS, alignment, marker-search and rock-wall state.
Option Explicit On
Imports GMap.NET 'Pure C#
Imports GMap.NET.WindowsForms 'Pure C#

Imports System.Xml
Imports ExifLib
Imports DotSpatial.Projections

Imports System
Imports System.IO
Imports System.Drawing
Imports System.Data.SQLite
Imports System.Drawing.Drawing2D


Imports frmMsgBox
Imports modGPS
Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

#Region "Map Load /Unload"
    Private m_LayoutOpen As Boolean = False
    Friend m_lastTile As Tile 'track last tile loaded

    Private TotalTileCount As Integer = 0
    Private TotalTiles As New List(Of modJaldeLix.USGSTiles)

    Private m_maplink As String = "/maps/<map>?layer=<layer>&feature=<feature>"

    Private m_ZoomToGPS As Boolean
    Private m_isDragging As Boolean = False
    Private m_GPSChangeCnt As Integer = 0
    Private m_GPSTracking As Boolean = False

    Private m_AutoRotate As Boolean = False

    Public Sub New()
        InitializeComponent()
        Me.Enabled = True
        StartMap()
        modJaldeLix.g_MapLabelsOn = False

        cboState.Items.Clear()
        Dim TS As String = My.Resources.states
        ' The resource is split into lines on carriage returns, and each line is split on tabs;
        ' only the second field goes into the list, so every line needs at least one tab.
        Dim spt() As String = TS.Split(vbCr)
        Dim S As String
        ' The blank first entry lets the combo box show no state.
        cboState.Items.Add("")
        For Each S In spt
            Dim spt2() As String = S.Split(vbTab)
            cboState.Items.Add(spt2(1))
        Next

        Try
            'moved here from the XML function to fix layer list.
            Dim strXYZTileServers As String = modJaldeLix.g_ZTMapFolder + "\xml\xyz_tile_source.txt"
            ' A missing file, or any read error caught below, leaves the text box unchanged.
            If IO.File.Exists(strXYZTileServers) Then
                txtXYZTiles.Text = System.IO.File.ReadAllText(strXYZTileServers)
            End If

        Catch ex As Exception

        End Try

        butHideTools.Checked = False
        checkBox1.Checked = False

    End Sub

    ''' <summary>
    ''' Markers found by a multi-point search; the index below tracks the current one.
    ''' </summary>
    Dim m_IDMarkersList As New List(Of GMapMarker) 'for multi point search
    Dim m_IDMarkersIndex As Integer = 0

#Region "Start Alignment"

    Private m_StartAlignment As Boolean = False
    Private m_AlignmentCount As Integer = 0
    Friend m_CurrentXMLName As String = "" 'keeps track of the current XML file name.
#End Region

#End Region
#Region "Import XML Layer"
#End Region

#Region "Hot Spot"
#End Region
#Region "CLY ROCK WALL"
    Private m_rws_List As List(Of modLinearNetwork.rw)


    Private m_DrawFilterActive As Boolean = False


#End Region

End Class

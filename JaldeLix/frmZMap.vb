Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports Microsoft.VisualBasic

Imports GMap.NET

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component list throws.
        Try
            ' Only on an explicit Dispose call; when disposing is False other managed objects may
            ' already be finalized, so they are left alone. components stays Nothing when the form
            ' has no container-owned components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Releases the window handle and the child controls declared below.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SaveTempLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panLegend As System.Windows.Forms.Panel
    Friend WithEvents chkFan As System.Windows.Forms.CheckBox
    Friend WithEvents chkPano As System.Windows.Forms.CheckBox
    Friend WithEvents chkPhoto As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoImg As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GetDeedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolBearing As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkBnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkTemp As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lsvDEM As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboAscDEM As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Despite the txt prefix this is a ComboBox.
    ''' </summary>
    Friend WithEvents txtXYZTiles As System.Windows.Forms.ComboBox
    Friend WithEvents linkOpenXMLLayer As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cboReferenceLayer As System.Windows.Forms.ComboBox
    Friend WithEvents linkZoomTileCenter As System.Windows.Forms.LinkLabel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip


    'Set University campus location. This allow us to set initial zoom and position of the map

    Private m_DefLocation As PNT2D
    ''' <summary>
    ''' Starts at 0, which is not a UTM zone number (zones run 1 to 60), until assigned.
    ''' </summary>
    Private m_UTMZone As Integer

    ''' <summary>
    ''' Friend fields can be read and replaced by other code in this assembly. An overlay is drawn
    ''' only once it is added to MainMap.Overlays.
    ''' </summary>
    Friend m_Top As GMapOverlay
    Private m_Center As GMapMarker
    Friend m_PickPnt As GMapMarker 'Return Pick Latlong
    Private m_Location As GMapMarker
    Private m_GPSPnt As GMapMarker

    Private m_CLY As DataSet
    Private m_dsNetwork As DataSet
    Private m_dsFromQ As DataSet
    'This will be the list of the markers add on the maps
    ''' <summary>
    ''' Arrays are Nothing until allocated, so reading Length or an element before that throws.
    ''' </summary>
    Private m_Dups() As Integer
    Private m_SDups() As String
    ''' <summary>
    ''' PointLatLng is a structure, so this is never Nothing; before assignment it holds latitude 0,
    ''' longitude 0.
    ''' </summary>
    Private m_TileCenter As PointLatLng
    Private m_UserDem As clsAsciiDEM
    Private m_HotSpotData As DataSet
    Private m_FIDList As List(Of Integer)


    'Optimization - We will draw all progect contents into
    'pre-configured overlays that can be lighted or hidden
    Friend m_GsOverlay As GMapOverlay 'Main Overlay for current layer
    Friend m_GsExtent As GMapOverlay 'For displaying Project Extents
    Friend m_RefOverlay As GMapOverlay 'For displaying Reference Doc
    Friend m_Ref1Overlay As GMapOverlay 'For displaying Reference Doc
    Friend m_DashOverlay As GMapOverlay 'For displaying Dashboard
    Friend m_SelOverlay As GMapOverlay 'For Selected Image
    Private m_rws As DataRow()
    Private m_XFld As String
    Private m_YFld As String
    ''' <summary>
    ''' These shapes show only while they sit in an overlay's Markers, Routes or Polygons
    ''' collection.
    ''' </summary>
    Private m_MovePnt As GMap.NET.WindowsForms.GMapMarker 'Moving during draw grid 
    Private m_MeasureLine As GMap.NET.WindowsForms.GMapRoute 'Line for measure - move this later
    Private m_MeasurePoly As GMap.NET.WindowsForms.GMapPolygon 'Polygon for measure - move this later

    Private m_TopMeasure As GMapOverlay 'Potential to Manipulate Measurement
    Private m_TopFilter As GMapOverlay 'Potential to Manipulate Filtering


    ''' <summary>
    ''' GPoint holds whole-number X and Y values, not latitude and longitude.
    ''' </summary>
    Private m_DrawGrid() As GPoint

End Class

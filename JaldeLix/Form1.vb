' Declares, as Friend WithEvents fields, a block of Windows Forms controls belonging to Form1:
' tool strip buttons and separators, combo boxes, labels, tab controls and pages, split
' containers, a grid, a list view with column headers, a picture box and status labels. Because
' the class is Partial, these fields merge at compile time with every other Partial Form1
' declaration into one form type. The Imports apply only to this file and let its code use members
' of those namespaces unqualified.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports MapSync.GeoLib
Imports GeoLib
Imports ZalraDor
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports GMap.NET.WindowsForms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Each WithEvents field lets a method of Form1 bind to the control's events through a Handles
    ''' clause. Assigning a new instance to the field moves those bindings to the new instance, and
    ''' assigning Nothing drops them.
    ''' </summary>
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butSSExportJson As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtExportFolder As System.Windows.Forms.TextBox
    Friend WithEvents butExportFolder As System.Windows.Forms.Button
    Friend WithEvents butStartQGIS As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkNoLocalSQL As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A TabPage shows only after it is added to a TabControl's TabPages collection. Declaring both
    ''' here does not place a page on a particular control.
    ''' </summary>
    Friend WithEvents TabControl6 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage29 As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboMediaManageLayer As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboMediaManage As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TabPage30 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Inside Form1, Panel1 and Panel2 name these standalone fields. A split container's own panels
    ''' must be reached through its Panel1 and Panel2 properties, for example
    ''' SplitContainer12.Panel1.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer12 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView8 As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer13 As System.Windows.Forms.SplitContainer
    Friend WithEvents lsvImage2 As System.Windows.Forms.ListView
    ''' <summary>
    ''' A ColumnHeader appears only once it is in a ListView's Columns collection and that list is
    ''' in Details view.
    ''' </summary>
    Friend WithEvents ColumnHeader66 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader67 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader68 As System.Windows.Forms.ColumnHeader
    Friend WithEvents picImage2 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip10 As System.Windows.Forms.ToolStrip
    Friend WithEvents butRefreshMediaReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboMediaManageLabel As System.Windows.Forms.ComboBox
    Friend WithEvents butStartMediaSync As System.Windows.Forms.Button
    Friend WithEvents cboMediaAutoSync As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip3 As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' ToolStripStatusLabel items are drawn only when they belong to a StatusStrip's Items
    ''' collection.
    ''' </summary>
    Friend WithEvents statusLocalCnt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusCloudCnt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusCloudSize As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents butSplitMediaManage As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The menu items below open from this button only if they are added to its DropDownItems
    ''' collection.
    ''' </summary>
    Friend WithEvents ToolStripDropDownButton3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SyncCloudToLocalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SyncLocalToCloudToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MergeLocalAndCloudToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteCloudMediaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip11 As System.Windows.Forms.ToolStrip
    Friend WithEvents butOpenMediaFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents butSaveTags As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage31 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl7 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage32 As System.Windows.Forms.TabPage
    Friend WithEvents butBuildNetwork As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cboNetworkFilter As System.Windows.Forms.ComboBox
    Friend WithEvents cboSourceNode As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboSourcePolyline As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboTargetNetwork As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the last control declared in this block, and no other member follows it in the
    ''' region.
    ''' </summary>
    Friend WithEvents TabPage33 As System.Windows.Forms.TabPage
#End Region

End Class

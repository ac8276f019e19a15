' The partial class of a Windows Forms form declares designer-managed controls (text boxes,
' labels, a combo box, tool strip buttons and menu items, status labels and layout panels),
' private fields for a data set and several strings, and an event that reports when a process is
' running. The constructor calls InitializeComponent before anything else, and Dispose releases
' the designer component container and then the base form.
Imports GeoidHeights
Imports ZalraDor
Imports GsGoApps
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Dac
Imports System.Data.SQLite
Imports DotSpatial.Topology
Imports DotSpatial.Projections
Imports System.Drawing.Drawing2D
Imports System.Web

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRoadsTool
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the component
        ' container throws, so the form's own resources are still released.
        Try
            ' When disposing is False the call comes from finalization, where other managed
            ' objects must not be touched; components is Nothing if the form never created a
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets handlers declared with Handles clauses attach to
    ''' them, and assigning a new control to one of these fields moves those handlers to the new
    ''' control.
    ''' </summary>
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtLT As System.Windows.Forms.TextBox
    Friend WithEvents txtRT As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtRF As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents tLayoutEdit As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents tlUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlOrder As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtOrder As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ReverseSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReverseCheckedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboFlag As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tlOptions As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tlAutoZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlFlagReview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtRUnit As System.Windows.Forms.TextBox
    Friend WithEvents txtLUnit As System.Windows.Forms.TextBox
    Friend WithEvents tlRangeLow As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlRangeHigh As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlRangeUnit As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlStripUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtZipR As System.Windows.Forms.TextBox
    Friend WithEvents txtZipL As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolFlagSelectChecked As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The string fields start as empty strings rather than Nothing, so String member calls on them
    ''' before assignment do not throw, while m_DS stays Nothing until a data set is assigned.
    ''' </summary>
    Private m_DS As DataSet
    Private m_SQL As String = ""
    Private m_Table As String = ""
    Private m_Root As String = ""
    Private m_XGRoads As String = ""

    Private m_SegmentOrderPass As Boolean = False

    ''' <summary>
    ''' Form1 handles this event (m_RoadTool_ProcessRunning) to show the wait cursor. RaiseEvent
    ''' does nothing when no handler is attached, so raising it before one is attached is harmless.
    ''' </summary>
    Friend Event ProcessRunning As ProcessRunningEventHandler

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents control fields refer to real controls
    ''' before any other code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class

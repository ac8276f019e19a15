' Declares part of a dashboard Windows Form. It holds designer-managed controls, including a grid,
' buttons, check boxes, a combo box and menu and tool-strip items, in WithEvents fields. It also
' declares public events that outside code can subscribe to, and keeps a private field for an
' exception.
Imports ZalraDor.frmDashboard
Imports GsGoGenericPrint
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, handler methods can attach to their controls with
    ''' Handles clauses, and assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents RemoveBadGeometryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReporterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer10 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents panLinks As System.Windows.Forms.Panel
    Friend WithEvents butExportLinkCSV As System.Windows.Forms.Button
    Friend WithEvents butLinkReporter As System.Windows.Forms.Button
    Friend WithEvents butLinkMedia As System.Windows.Forms.Button
    Friend WithEvents cboWF As System.Windows.Forms.ComboBox
    Friend WithEvents chkUseInspection As System.Windows.Forms.CheckBox
    Friend WithEvents chkRelatedView As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuildExpression As System.Windows.Forms.CheckBox
    Friend WithEvents butAddtoExpression As System.Windows.Forms.ToolStripButton
    Friend WithEvents butAddRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator

    'panels

    Public Event EditRowEvent As EditRowEventEventHandler
    ''' <summary>
    ''' Each event's delegate type fixes the arguments its subscribers receive.
    ''' </summary>
    Public Event EditRowEventSchema As EditRowEventSchemaEventHandler
    Public Event ZoomToEvent As ZoomToEventEventHandler
    Public Event AddRelateMedia As AddRelateMediaEventHandler
    Public Event LaunchReporter As LaunchReporterEventHandler

    ''' <summary>
    ''' Raising an event that has no subscribers does nothing, so the form also runs when nothing is
    ''' listening.
    ''' </summary>
    Public Event ShowWorking As ShowWorkingEventHandler
    Public Event ToZalraDorSettings As ToZalraDorSettingsEventHandler
    Public Event FromZalraDorSettings As FromZalraDorSettingsEventHandler

    ''' <summary>
    ''' This field stays Nothing until an exception is assigned to it.
    ''' </summary>
    Private m_LastErr As Exception
End Class

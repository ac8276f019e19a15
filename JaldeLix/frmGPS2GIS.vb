' Declares the designer half of a Windows Forms form: the Dispose override, the component
' container, the Friend WithEvents control fields and a few private fields for data held by the
' form. Disposal releases the container only on an explicit dispose call, then always hands off to
' the base Form. The two DataSets and the two string arrays are plain fields shared by every
' member of the partial class. The ProcessRunning event lets subscribers attach handlers of type
' ProcessRunningEventHandler.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components throws, so the
        ' form's own window handle is still released.
        Try
            ' disposing is False when the call comes from the finalizer, and other managed objects
            ' may already be finalized by then, so the container is only touched on an explicit
            ' Dispose. components stays Nothing when no designer component needed it, hence the
            ' null check.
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
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new instance to a
    ''' field moves those handlers to it. Friend exposes the controls to the rest of the assembly.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents butAutoMatch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butOpenLookup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butSaveLookup As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents butExportFolder As System.Windows.Forms.Button
    Friend WithEvents txtExportFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboExportFiles As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboTargetFeature As System.Windows.Forms.ComboBox
    Friend WithEvents butConnect As System.Windows.Forms.Button
    Friend WithEvents butRun As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cboWorkflowTables As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtSHPFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents butSHPFolder As System.Windows.Forms.Button
    Friend WithEvents cboSHPfiles As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkPFOExport As System.Windows.Forms.CheckBox
    Friend WithEvents radWFRunAppend As System.Windows.Forms.RadioButton
    Friend WithEvents radWFUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents radUser As System.Windows.Forms.RadioButton
    Friend WithEvents radSS As System.Windows.Forms.RadioButton
    Friend WithEvents radXML As System.Windows.Forms.RadioButton
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMediaImportPath As System.Windows.Forms.TextBox
    Friend WithEvents chkMediaImportPath As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMediaField As System.Windows.Forms.TextBox
    Friend WithEvents cboUpdateLink As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Dispose above releases only components, so these DataSets are not disposed with the form and
    ''' live as long as something references them.
    ''' </summary>
    Private m_DsGPS As DataSet
    Private m_DsGIS As DataSet
    ''' <summary>
    ''' Form1 handles this event (m_GPS2GIS_ProcessRunning) to show the wait cursor.
    ''' </summary>
    Friend Event ProcessRunning As ProcessRunningEventHandler
    ''' <summary>
    ''' Declared without bounds, so these arrays are Nothing until assigned, and reading Length or
    ''' an element before that throws NullReferenceException.
    ''' </summary>
    Private m_sqLITE() As String
    Private m_postGIS() As String

End Class

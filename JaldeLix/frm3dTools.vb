' Declares the controls, background workers and shared state of a Windows Forms window for 3D
' model and point-cloud tasks: LAS scaling and zipping, cloud upload and refresh, grouping,
' publishing, and local web server settings. Every field here lives at class level, so all
' handlers in this partial class share the same selection, dataset, totals, paths and flags. The
' constructor must build the controls before anything touches them, and Dispose releases the
' designer's component container before the base form tears itself down.
Imports Newtonsoft.Json
Imports JaldeLix.clsGS.Sql
Imports System.Data
Imports System.Drawing
Imports JaldeLix.clsGS.Formating
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.ComponentModel.Design
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic.Devices
Imports JaldeLix.clsGS.General

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses. Friend scope lets designer code in
    ''' the other half of this partial class, and other code in the assembly, reach each control.
    ''' </summary>
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkVolumeVisible As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtVolumeRotation As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtVolumeScale As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtVolumePosition As System.Windows.Forms.TextBox
    Friend WithEvents chkVolume As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents butCloudUpload As System.Windows.Forms.Button
    Friend WithEvents butDownloadRefresh As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents StatusPoints As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents butViewDoc As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents butScaleLAS As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtScaleZ As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtScaleY As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtScaleX As System.Windows.Forms.TextBox
    Friend WithEvents cboLAS2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtOutFile As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents cboPointCloud As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents txtPointCloudList As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents chkListPointclouds As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents treeGroup As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPublishData As System.Windows.Forms.CheckBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents cboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cboReference As System.Windows.Forms.ComboBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtUser1 As System.Windows.Forms.TextBox
    Friend WithEvents cboSource As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents txtHtMax As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtHtMin As System.Windows.Forms.TextBox
    Friend WithEvents txtPointSize As System.Windows.Forms.TextBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtLocalWebPath As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents txtLocalWebURL As System.Windows.Forms.TextBox
    Friend WithEvents chkUseLocalWebServer As System.Windows.Forms.CheckBox
    Friend WithEvents butZipLAS As System.Windows.Forms.Button

    ''' <summary>
    ''' There are four separate BackgroundWorker instances, each created with the form. A single
    ''' BackgroundWorker throws InvalidOperationException if RunWorkerAsync is called while it is
    ''' busy, so separate workers let these jobs run at the same time without blocking one another.
    ''' </summary>
    Private WithEvents m_workerpotree As New System.ComponentModel.BackgroundWorker
    Private WithEvents m_worker3dpulish As New System.ComponentModel.BackgroundWorker
    Private WithEvents m_workertools As New System.ComponentModel.BackgroundWorker
    Private WithEvents m_workeruploads As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' This array starts as Nothing rather than empty, so any code that reads it must check for
    ''' Nothing before taking its Length or indexing it.
    ''' </summary>
    Dim m_UploadFiles() As String = Nothing

    '------------------------------------------------------------------------
    ' 3d Models tab
    '------------------------------------------------------------------------
    Dim m_SelRow As DataRow = Nothing
    ''' <summary>
    ''' These flags start as False, so any check on them sees the not-yet-done state until a handler
    ''' sets them.
    ''' </summary>
    Dim m_Started As Boolean = False
    ''' <summary>
    ''' The dataset stays Nothing until it is filled, and any access before then must guard against
    ''' Nothing.
    ''' </summary>
    Dim m_Data As DataSet = Nothing
    Dim m_3dUser As String = ""
    Dim m_TotalPC As Integer = 0
    ''' <summary>
    ''' The point total is a Long because point counts summed over many clouds can pass the Integer
    ''' ceiling of 2,147,483,647, where an Integer would overflow.
    ''' </summary>
    Dim m_TotalPTs As Long = 0
    Dim m_ChkFolder As Boolean = False
    Dim m_Proj4 As String = ""
    ''' <summary>
    ''' Overwrite starts as True, so until it is changed, existing output is treated as replaceable.
    ''' </summary>
    Dim m_Overwrite As Boolean = True
#Region "STUFF FOR ZONES"
    Dim m_FolderName As String = ""
    ''' <summary>
    ''' Group and reference start as the text "Default" rather than an empty string, so they always
    ''' hold a usable name before the user picks one.
    ''' </summary>
    Dim m_Group As String = "Default"
    Dim m_Reference As String = "Default"
    Dim m_LASFile As String = ""
    Dim m_LocalPath As String = ""
    Dim m_LocalWebServerPath As String = ""
    Dim m_ConvertedPath As String = ""
    ''' <summary>
    ''' These are JavaScript statement templates in which the literal xyz sits in the argument slot.
    ''' Substituting 10,20,5 for xyz in the first would give
    ''' viewer.scene.view.position.set(10,20,5); and in the second would give a lookAt call on new
    ''' THREE.Vector3(10,20,5).
    ''' </summary>
    Dim m_ScenePosition As String = "viewer.scene.view.position.set(xyz);"
    Dim m_SceneLookAt As String = "viewer.scene.view.lookAt(new THREE.Vector3(xyz));"
    Dim m_XMLFolder As String = ""
    Dim m_3dFolder As String = ""
#End Region

    ''' <summary>
    ''' InitializeComponent has to run first, because the WithEvents control fields stay Nothing
    ''' until it creates and wires them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees that the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' Managed components are released only when disposing is True, meaning the call came
            ' from Dispose and not from finalization. The components container may be Nothing if
            ' the designer never created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

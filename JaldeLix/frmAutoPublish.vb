' Designer-generated form declarations: a set of text boxes, labels, buttons, a checked list box,
' a combo box and a check box, plus a project list, a data table and a status event. Its Dispose
' override releases the designer's component container before handing cleanup to the base form.
Imports JaldeLix.GalveRio
Imports Newtonsoft.Json

Imports Microsoft.WindowsAzure.StorageClient
Imports Microsoft.WindowsAzure


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAutoPublish
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Form's Dispose run even if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True), not from a
            ' finaliser, and is skipped when no designer components were ever created.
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
    ''' WithEvents lets a Handles clause attach handlers to each control, and rewires them whenever
    ''' the field is reassigned.
    ''' </summary>
    Friend WithEvents txtSpaceAvailable As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents butProperties As System.Windows.Forms.Button
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblCnt As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents butProperties2 As System.Windows.Forms.Button
    Friend WithEvents butUnchkall2 As System.Windows.Forms.Button
    Friend WithEvents chkAll2 As System.Windows.Forms.Button
    Friend WithEvents txtSpaceAvailable2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtDeleteStatus As System.Windows.Forms.TextBox
    Friend WithEvents butCancelDelete As System.Windows.Forms.Button
    Friend WithEvents butDeleteTiles As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboCloudMaps As System.Windows.Forms.ComboBox
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkSyncMedia As System.Windows.Forms.CheckBox
    Friend WithEvents txtURL2 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label

    Private m_Projects As List(Of GoProjectEntity)

    Private m_DTLast As Data.DataTable
    ''' <summary>
    ''' Listeners attach with AddHandler or a WithEvents Handles clause, and their handler must
    ''' match the PublishStatusEventHandler delegate signature.
    ''' </summary>
    Public Event PublishStatus As PublishStatusEventHandler

End Class

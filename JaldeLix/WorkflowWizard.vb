' Part of a designer-generated Windows form that declares WithEvents input controls and private
' form-level fields shared across its event handlers.
Imports System.Data.SqlClient
Imports DotSpatial.Projections
Imports Newtonsoft
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the partial class attach to these controls, and assigning
    ''' a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents txtReminderWhere As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtReminder As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents butSaveReminder As System.Windows.Forms.Button
    Friend WithEvents cboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtNDays As System.Windows.Forms.TextBox
    Friend WithEvents txtNDays2 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents butClearData As System.Windows.Forms.Button
    Friend WithEvents txtCloudMediaID As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents chkCloudHistoryTracking As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Dim at class level makes these fields Private, and each stays Nothing until assigned, so
    ''' readers must not assume they are set.
    ''' </summary>
    Dim m_ActiveProject As Project
    Dim m_ActiveLayer As ListViewItem
    Dim m_ActiveItem As ListViewItem
    Dim m_WFDs As DataSet
    Dim m_ODBC As ODBCConnectionInfo

    ''' <summary>
    ''' Also starts as Nothing, so it must be assigned before items are added or it is enumerated.
    ''' </summary>
    Dim m_Projects As List(Of GalveRio.GoProjectEntity)

End Class

Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.Win32


''' <summary>
''' Settings dialog. Each browse button updates both its read-only box and mvarReg, and Save
''' Settings writes mvarReg back to storage.
''' </summary>
Public Class frmPFOSettings
    Private Const MODULE_NAME As String = "frmPFOSettings."

    Private mobjPicHandle As IntPtr
    Private mobjPic As System.Drawing.Bitmap

    ''' <summary>
    ''' Stays Nothing if Load's error trap fires before the constructor returns, which is why every
    ''' handler checks it before use.
    ''' </summary>
    Private mvarReg As clsPFORegistry

    Private Sub frmPFOSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The main body of this subroutine can only assume that
        ' everything is functioning correctly. We need to begin a
        ' recovery procedure (to handle an error) if anything goes
        ' wrong.

        ' Set an error trap. While we are in this section of code, any
        ' time an error occurs, execution will jump to the error
        ' handler at the end of this routine (see "With gvarErr" below).

        If gvarErr.Design = True Then
            ' This makes sure that you aren't running a debug version!
            On Error GoTo 0
        Else
            ' In design mode errors are left untrapped so the debugger stops on them. Otherwise
            ' they jump to the label at the end of this routine.
            On Error GoTo Error_in_OnCreate
        End If

        ' Clears any earlier error so the handler below logs only one raised here.
        gvarErr.Clear()

        ' initialize the members of this class
        '
        mvarReg = New clsPFORegistry()
        ' The property reads below come after this call so the boxes show the stored settings.
        mvarReg.GetPFORegistrySettings()

        txtPFO.Text = mvarReg.PFOInstallPath
        txtDataXFer.Text = mvarReg.DataTransferLocation
        txtQuickPlan.Text = mvarReg.QuickPlanLocation
        txtProjectChanger.Text = mvarReg.ProjectChangerLocation
        txtUpdater.Text = mvarReg.PFOUpdaterLocation
        ' Setting optAuto.Checked raises optAuto_CheckedChanged, which writes the same flag back
        ' into mvarReg, so the stored value is left unchanged.
        If mvarReg.OpenProjectChanger = True Then
            optAuto.Checked = True
        Else
            optAuto.Checked = False
        End If
        Exit Sub

        ' ********************************************************
        ' ****** rejoin the error handling loop for this sub
        ' ********************************************************
Error_in_OnCreate:
        ' There is no Resume, so after logging the routine ends. The form still opens, with
        ' whichever boxes were filled before the failure.
        With gvarErr
            ' Force an error condition. (This does nothing if the number
            ' wasn't actually set).
            .LogErr(.Number, MODULE_NAME & "Error_in_OnCreate", 0)
            .SetLastError(.Number)
            ' *************************************************************
        End With
    End Sub

    ''' <summary>
    ''' Saves the values held in mvarReg, not the text boxes. The two agree only because every text
    ''' box is read-only and each browse handler copies its pick into mvarReg as well.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If gvarErr.Design = True Then
            ' This makes sure that you aren't running a debug version!
            On Error GoTo 0
        Else
            On Error GoTo Error_in_cmdSave_Click
        End If

        gvarErr.Clear()
        'at this point the values in the textboxes should be stored in the registry.
        If (mvarReg IsNot Nothing) Then
            mvarReg.SavePFORegistrySettings()
        End If

        Exit Sub

        ' ********************************************************
        ' ****** rejoin the error handling loop for this sub
        ' ********************************************************
Error_in_cmdSave_Click:
        With gvarErr
            ' Force an error condition. (This does nothing if the number
            ' wasn't actually set).
            .LogErr(.Number, MODULE_NAME & "Error_in_cmdSave_Click", 0)
            .SetLastError(.Number)
            ' *************************************************************
        End With
        Exit Sub
    End Sub

    Private Sub cmdProjectChanger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProjectChanger.Click
        If gvarErr.Design = True Then
            ' This makes sure that you aren't running a debug version!
            On Error GoTo 0
        Else
            On Error GoTo Error_in_cmdProjectChanger_Click
        End If

        gvarErr.Clear()
        'Locate the Project Changer utility.
        Dim ofd As Integer = OpenFileDialog1.ShowDialog()
        ' Cancel leaves both the text box and mvarReg unchanged. The DialogResult is held in an
        ' Integer, which Option Strict Off allows.
        If ofd = DialogResult.OK Then
            txtProjectChanger.Text = OpenFileDialog1.FileName
            If (mvarReg IsNot Nothing) Then
                mvarReg.ProjectChangerLocation = txtProjectChanger.Text
            End If
        End If

        Exit Sub

        ' ********************************************************
        ' ****** rejoin the error handling loop for this sub
        ' ********************************************************
Error_in_cmdProjectChanger_Click:
        With gvarErr
            ' Force an error condition. (This does nothing if the number
            ' wasn't actually set).
            .LogErr(.Number, MODULE_NAME & "Error_in_cmdProjectChanger_Click", 0)
            .SetLastError(.Number)
            ' *************************************************************
        End With
    End Sub

    Private Sub cmdPFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPFO.Click
        If gvarErr.Design = True Then
            ' This makes sure that you aren't running a debug version!
            On Error GoTo 0
        Else
            On Error GoTo Error_in_cmdPFO_Click
        End If

        gvarErr.Clear()
        'select the PathFinder Office install location.
        Dim fdb As Integer = FolderBrowserDialog1.ShowDialog
        ' The install path is a folder, so this uses the folder browser rather than
        ' OpenFileDialog1.
        If fdb = DialogResult.OK Then
            txtPFO.Text = FolderBrowserDialog1.SelectedPath
            If (mvarReg IsNot Nothing) Then
                mvarReg.PFOInstallPath = txtPFO.Text
            End If
        End If
        Exit Sub

        ' ********************************************************
        ' ****** rejoin the error handling loop for this sub
        ' ********************************************************
Error_in_cmdPFO_Click:
        With gvarErr
            ' Force an error condition. (This does nothing if the number
            ' wasn't actually set).
            .LogErr(.Number, MODULE_NAME & "Error_in_cmdPFO_Click", 0)
            .SetLastError(.Number)
            ' *************************************************************
        End With
    End Sub

    Private Sub cmdDataXFer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDataXFer.Click
        If gvarErr.Design = True Then
            ' This makes sure that you aren't running a debug version!
            On Error GoTo 0
        Else
            On Error GoTo Error_in_cmdDataXFer_Click
        End If

        gvarErr.Clear()
        'Locate the data transfer utility executable.
        Dim ofd As Integer = OpenFileDialog1.ShowDialog()
        If ofd = DialogResult.OK Then
            txtDataXFer.Text = OpenFileDialog1.FileName
            If (mvarReg IsNot Nothing) Then
                mvarReg.DataTransferLocation = txtDataXFer.Text
            End If
        End If
        Exit Sub

        ' ********************************************************
        ' ****** rejoin the error handling loop for this sub
        ' ********************************************************
Error_in_cmdDataXFer_Click:
        With gvarErr
            ' Force an error condition. (This does nothing if the number
            ' wasn't actually set).
            .LogErr(.Number, MODULE_NAME & "Error_in_cmdDataXFer_Click", 0)
            .SetLastError(.Number)
            ' *************************************************************
        End With

    End Sub

    Private Sub cmdQuickPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuickPlan.Click
        If gvarErr.Design = True Then
            ' This makes sure that you aren't running a debug version!
            On Error GoTo 0
        Else
            On Error GoTo Error_in_cmdQuickPlan_Click
        End If

        gvarErr.Clear()
        'Locate the QuickPlan utility installation location
        Dim ofd As Integer = OpenFileDialog1.ShowDialog()
        If ofd = DialogResult.OK Then
            txtQuickPlan.Text = OpenFileDialog1.FileName
            If (mvarReg IsNot Nothing) Then
                mvarReg.QuickPlanLocation = txtQuickPlan.Text
            End If
        End If
        Exit Sub

        ' ********************************************************
        ' ****** rejoin the error handling loop for this sub
        ' ********************************************************
Error_in_cmdQuickPlan_Click:
        With gvarErr
            ' Force an error condition. (This does nothing if the number
            ' wasn't actually set).
            .LogErr(.Number, MODULE_NAME & "Error_in_cmdQuickPlan_Click", 0)
            .SetLastError(.Number)
            ' *************************************************************
        End With
    End Sub

    Private Sub cmdUpdater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdater.Click
        If gvarErr.Design = True Then
            ' This makes sure that you aren't running a debug version!
            On Error GoTo 0
        Else
            On Error GoTo Error_in_cmdUpdater_Click
        End If

        gvarErr.Clear()
        'Locate the PathFinder Office Updater utility
        Dim ofd As Integer = OpenFileDialog1.ShowDialog()
        If ofd = DialogResult.OK Then
            txtUpdater.Text = OpenFileDialog1.FileName
            If (mvarReg IsNot Nothing) Then
                mvarReg.PFOUpdaterLocation = txtUpdater.Text
            End If
        End If
        Exit Sub

        ' ********************************************************
        ' ****** rejoin the error handling loop for this sub
        ' ********************************************************
Error_in_cmdUpdater_Click:
        With gvarErr
            ' Force an error condition. (This does nothing if the number
            ' wasn't actually set).
            .LogErr(.Number, MODULE_NAME & "Error_in_cmdUpdater_Click", 0)
            .SetLastError(.Number)
            ' *************************************************************
        End With
    End Sub

    Private Sub optAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAuto.CheckedChanged
        ' Any failure while setting the flag is ignored, and the form keeps showing the choice the
        ' user made.
        On Error Resume Next

        If optAuto.Checked = False Then
            If (mvarReg IsNot Nothing) Then
                mvarReg.OpenProjectChanger = False
            End If
        Else
            If (mvarReg IsNot Nothing) Then
                mvarReg.OpenProjectChanger = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' In a radio pair, one click raises both CheckedChanged handlers. Both map the new state to
    ''' the same flag value, so the order they run in does not matter.
    ''' </summary>
    Private Sub optManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optManual.CheckedChanged
        On Error Resume Next

        If optManual.Checked = False Then
            If (mvarReg IsNot Nothing) Then
                mvarReg.OpenProjectChanger = True
            End If
        Else
            If (mvarReg IsNot Nothing) Then
                mvarReg.OpenProjectChanger = False
            End If
        End If
    End Sub
End Class

' Locates the external field-data tools this program launches, and lets callers change those
' locations and persist them. GetPFORegistrySettings fills the current-value fields, using the
' program's own saved settings first and then machine registry keys and fixed file paths. It runs
' lazily from the first property getter. Property setters only stage values in the fields ending
' in 1 and raise a matching dirty flag. SavePFORegistrySettings later copies each flagged staged
' value into its current field and writes it with SaveSetting, under the same application, section
' and key names that GetSetting reads.
Imports Microsoft.Win32
Imports System.IO
Public Class clsPFORegistry

Private Const MODULE_NAME As String = "clsPFORegistry."


''' <summary>
''' Current values that the getters return; only GetPFORegistrySettings and SavePFORegistrySettings
''' assign them.
''' </summary>
Private mvarDataTransferLocation As String
Private mvarQuickPlanLocation As String
Private mvarPFOInstallPath As String

Private mvarExportDirectory As String

Private mvarProjectChangerLocation As String
Private mvarPFOUpdaterLocation As String
''' <summary>
''' Staged values written by the property setters; getters never read them, so a set value is not
''' visible until SavePFORegistrySettings copies it across.
''' </summary>
Private mvarProjectChangerLocation1 As String
Private mvarPFOUpdaterLocation1 As String

Private mvarOpenProjectChanger As Boolean
Private mvarOpenProjectChanger1 As Boolean

Private mvarDataTransferLocation1 As String
Private mvarQuickPlanLocation1 As String
Private mvarPFOInstallPath1 As String

Private mvarExportDirectory1 As String

''' <summary>
''' Set once lookup has run, so later getters return the cached fields instead of repeating the
''' registry and file checks.
''' </summary>
Private mvarInit As Boolean

''' <summary>
''' Each flag belongs to one setter: 1 data transfer, 2 quick plan, 3 install path, 4 export
''' directory, 5 project changer, 6 updater, 7 open-project-changer flag.
''' </summary>
Private mvarDirty1 As Boolean
Private mvarDirty2 As Boolean
Private mvarDirty3 As Boolean
Private mvarDirty4 As Boolean
Private mvarDirty5 As Boolean
Private mvarDirty6 As Boolean
Private mvarDirty7 As Boolean

Friend Function SavePFORegistrySettings() As Integer
' In design mode no handler is installed, so a failing SaveSetting raises straight to the caller
' instead of being logged.
If Not gvarErr.Design Then On Error GoTo Error_Handler

gvarErr.Clear()

' Only flagged settings are copied and written, so properties that were never set keep their
' looked-up values and are not persisted.
If mvarDirty1 Then
    mvarDataTransferLocation = mvarDataTransferLocation1
    SaveSetting("GPS2GIS", "PFOSettings", "DataTransferLocation", mvarDataTransferLocation)
End If
If mvarDirty2 Then
    mvarQuickPlanLocation = mvarQuickPlanLocation1
    SaveSetting("GPS2GIS", "PFOSettings", "QuickPlanLocation", mvarQuickPlanLocation)
End If
If mvarDirty3 Then
    mvarPFOInstallPath = mvarPFOInstallPath1
    SaveSetting("GPS2GIS", "PFOSettings", "PFOInstallPath", mvarPFOInstallPath)
End If
If mvarDirty4 Then
    mvarExportDirectory = mvarExportDirectory1
    SaveSetting("GPS2GIS", "PFOSettings", "ExportDirectory", mvarExportDirectory)
End If
If mvarDirty5 Then
    mvarProjectChangerLocation = mvarProjectChangerLocation1
    SaveSetting("GPS2GIS", "PFOSettings", "ProjectChangerLocation", mvarProjectChangerLocation)
End If
If mvarDirty6 Then
    mvarPFOUpdaterLocation = mvarPFOUpdaterLocation1
    SaveSetting("GPS2GIS", "PFOSettings", "PFOUpdaterLocation", mvarPFOUpdaterLocation)
End If
If mvarDirty7 Then
    mvarOpenProjectChanger = mvarOpenProjectChanger1
    ' The Boolean is stored as the text "0" or "1"; GetPFORegistrySettings treats anything other
    ' than "0" as True.
    If mvarOpenProjectChanger = False Then
        SaveSetting("GPS2GIS", "PFOSettings", "OpenProjectChanger", "0")
    Else
        SaveSetting("GPS2GIS", "PFOSettings", "OpenProjectChanger", "1")
    End If
End If
' Returns 0 when every flagged write finished; the handler below logs the error number and returns
' -1 instead.
SavePFORegistrySettings = 0
Exit Function

Error_Handler:
    With gvarErr
    .LogErr(.Number, "clsPFORegistry.Error_in_SavePFORegistrySettings", 0)
    .SetLastError(.Number)
    End With
    SavePFORegistrySettings = -1
    Exit Function

End Function

''' <summary>
''' Looks up each location in a fixed order: install path first, because the project changer,
''' updater, data transfer and quick plan fallbacks build on it. Returns 0 on both the full path and
''' the early exit.
''' </summary>
Friend Function GetPFORegistrySettings() As Integer

Dim sTemp As String
    
Dim oRegKey As Microsoft.Win32.RegistryKey
Dim oRegBase As Microsoft.Win32.RegistryKey
Dim fiFileCheck As System.IO.FileInfo
Dim sPath As String
    
If Not gvarErr.Design Then On Error GoTo Error_Handler

gvarErr.Clear()

'the first thing we want to do is find out where PFO is installed

'try the way trimble tells us

'open the first key, Software\\Trimble\Pathfinder\Office\Installation
oRegBase = Registry.LocalMachine
oRegKey = oRegBase.OpenSubKey("Software\\Trimble\Pathfinder\Office\Installation", False)
If Not oRegKey Is Nothing Then oRegKey.Close()

'get the value
sTemp = GetSetting("GPS2GIS", "PFOSettings", "PFOInstallPath", "")
' A path saved by this program wins over anything found on the machine.
If sTemp <> "" Then
    mvarPFOInstallPath = sTemp
    ' Normalises the path to end in a backslash, for example C:\PFO becomes C:\PFO\, so file names
    ' can be appended directly below.
    If Not mvarPFOInstallPath.EndsWith("\") Then mvarPFOInstallPath = sTemp & "\"
Else
    ' Only reached when no saved path exists, so sTemp is still empty if the key cannot be opened.
    oRegBase = Registry.LocalMachine
    oRegKey = oRegBase.OpenSubKey("Software\\Trimble\Pathfinder\Office\Installation", False)
    'get the value
    If Not oRegKey Is Nothing Then
        sTemp = oRegKey.GetValue("System Directory", "")
        oRegKey.Close()
    End If
    If sTemp <> "" Then
        mvarPFOInstallPath = sTemp
        'add ending / if it's not there
        If mvarPFOInstallPath.EndsWith("\") Then
        Else
            mvarPFOInstallPath = sTemp & "\"
        End If
    Else
        'still blank, check for the executable
        fiFileCheck = New System.IO.FileInfo("C:\Program Files\GPS Pathfinder Office 3.10\pfoffice.exe")
        ' Last fallback for the install path is one fixed folder, accepted only if its executable
        ' is actually present.
        If fiFileCheck.Exists Then
            mvarPFOInstallPath = "C:\Program Files\GPS Pathfinder Office 3.10\"
        Else
            ' With no install path the dependent locations are cleared and the method returns
            ' early. The export directory is left as it was, and mvarInit stays False.
            mvarPFOInstallPath = ""
            mvarDataTransferLocation = ""
            mvarQuickPlanLocation = ""
            mvarPFOUpdaterLocation = ""
            mvarProjectChangerLocation = ""
            mvarOpenProjectChanger = False
            mvarInit = False
    
            GetPFORegistrySettings = 0
            Exit Function
        End If
    End If
End If

'now do the project's changer location

sPath = mvarProjectChangerLocation

' A saved project changer path is used as-is; otherwise one is built from the install path without
' checking that the file exists.
sTemp = GetSetting("GPS2GIS", "PFOSettings", "ProjectChangerLocation", "")
If sTemp <> "" Then
    mvarProjectChangerLocation = sTemp
Else
    'try to infer the project changer's location
    If mvarPFOInstallPath <> "" Then
        ' Example: install path D:\Apps\PFO\ gives D:\Apps\PFO\PfPjChgr.exe.
        mvarProjectChangerLocation = mvarPFOInstallPath & "PfPjChgr.exe"
    Else
        mvarProjectChangerLocation = ""
    End If
End If

'now do the updater location

sPath = mvarPFOUpdaterLocation

sTemp = GetSetting("GPS2GIS", "PFOSettings", "PFOUpdaterLocation", "")
If sTemp <> "" Then
    mvarPFOUpdaterLocation = sTemp
Else
    'try to infer the updater's location
    If mvarPFOInstallPath <> "" Then
        mvarPFOUpdaterLocation = mvarPFOInstallPath & "updater.exe"
    Else
        mvarPFOUpdaterLocation = ""
    End If
End If


sPath = mvarOpenProjectChanger

' Defaults to "0", so a missing value reads as False.
sTemp = GetSetting("GPS2GIS", "PFOSettings", "OpenProjectChanger", "0")
If sTemp = "0" Then
    mvarOpenProjectChanger = False
Else
    mvarOpenProjectChanger = True
End If


'now do the datatransfer location
sPath = mvarPFOInstallPath

' The value name differs in case from the one SaveSetting writes, which still matches because
' registry value names are case-insensitive.
sTemp = GetSetting("GPS2GIS", "PFOSettings", "DatatransferLocation", "")
If sTemp <> "" Then
    mvarDataTransferLocation = sTemp
Else
    oRegBase = Registry.LocalMachine
    oRegKey = oRegBase.OpenSubKey("Software\\Microsoft\Windows\CurrentVersion\App Paths\dataxfer.exe", False)
    'get the value
    If Not oRegKey Is Nothing Then
        ' An empty name reads the key's default value, which under App Paths holds the
        ' executable's full path.
        sTemp = oRegKey.GetValue("", "")
        oRegKey.Close()
    End If

    If sTemp <> "" Then
        mvarDataTransferLocation = sTemp
    Else
        'trimble office has always put it here
        fiFileCheck = New System.IO.FileInfo("C:\Program Files\Common Files\Trimble\Data Transfer\DataXFer.exe")
        ' Fixed candidate folders are tried in order, and the first file that exists is used; if
        ' none exists the location ends up empty.
        If fiFileCheck.Exists Then
            mvarDataTransferLocation = "C:\Program Files\Common Files\Trimble\Data Transfer\DataXFer.exe"
        Else
            'trimble office has also put it here
            fiFileCheck = New System.IO.FileInfo("C:\Program Files\Common Files\Trimble\GPSComms\DataXFer.exe")
            If fiFileCheck.Exists Then
                mvarDataTransferLocation = "C:\Program Files\Common Files\Trimble\GPSComms\DataXFer.exe"
            Else
                fiFileCheck = New System.IO.FileInfo("C:\Program Files (x86)\Common Files\Trimble\Data Transfer\DataXFer.exe")
                If fiFileCheck.Exists Then
                    mvarDataTransferLocation = "C:\Program Files (x86)\Common Files\Trimble\Data Transfer\DataXFer.exe"
                Else
                    'somewhere in with pfo (unlikely)
                    sPath = mvarPFOInstallPath & "DataXFer.exe"
                    ' If the install path were empty this would test a relative DataXFer.exe
                    ' against the current directory.
                    fiFileCheck = New System.IO.FileInfo(sPath)
                    If fiFileCheck.Exists Then
                        mvarDataTransferLocation = sPath
                    Else
                        mvarDataTransferLocation = ""
                    End If
                End If
            End If
        End If
    End If
End If


'same as the above for quick plan
sPath = mvarPFOInstallPath

' Same search order as data transfer: saved setting, then App Paths, then a fixed folder, then the
' install folder.
sTemp = GetSetting("GPS2GIS", "PFOSettings", "QuickPlanLocation", "")
If sTemp <> "" Then
    mvarQuickPlanLocation = sTemp
Else
    oRegBase = Registry.LocalMachine
    oRegKey = oRegBase.OpenSubKey("Software\\Microsoft\Windows\CurrentVersion\App Paths\plan.exe", False)
    'get the value
    If Not oRegKey Is Nothing Then
        sTemp = oRegKey.GetValue("", "")
        oRegKey.Close()
    End If
    If sTemp <> "" Then
        mvarQuickPlanLocation = sTemp
    Else
        'trimble office has always put it here
        fiFileCheck = New System.IO.FileInfo("C:\Program Files\Common Files\Trimble\Plan\plan.exe")
        If fiFileCheck.Exists Then
            mvarQuickPlanLocation = "C:\Program Files\Common Files\Trimble\Plan\plan.exe"
        Else
            'somewhere in with pfo
            sPath = mvarPFOInstallPath & "plan.exe"
            fiFileCheck = New System.IO.FileInfo(sPath)
            If fiFileCheck.Exists Then
                mvarQuickPlanLocation = sPath
            Else
                mvarQuickPlanLocation = ""
            End If
        End If
    End If
End If


'get the export directory
sPath = mvarPFOInstallPath

sTemp = GetSetting("GPS2GIS", "PFOSettings", "ExportDirectory", "")
If sTemp <> "" Then
    mvarExportDirectory = sTemp
Else
    'trimble puts it in the registry
    oRegBase = Registry.CurrentUser
    ' Unlike the other keys this one is read from the current user's hive, not the local machine.
    oRegKey = oRegBase.OpenSubKey("Software\\Trimble\Pathfinder\Common\Office Export", False)

    If Not oRegKey Is Nothing Then
        sTemp = oRegKey.GetValue("Output Directory", "")
        oRegKey.Close()
    End If
    If sTemp <> "" Then
        ' A backslash is added here when missing, so names can be joined straight onto the export
        ' folder.
        If sTemp.EndsWith("\") Then
            mvarExportDirectory = sTemp
        Else
            mvarExportDirectory = sTemp & "\"
        End If
    Else
        ' An empty export directory means neither the saved setting nor the registry value was
        ' found.
        mvarExportDirectory = ""
    End If
End If

' Marks lookup complete so getters stop calling this method.
mvarInit = True

GetPFORegistrySettings = 0
Exit Function

Error_Handler:
    With gvarErr
    .SetLastError(.Number)
    End With
    ' Resume Next continues with the statement after the one that failed, so a failing lookup step
    ' is recorded through SetLastError and the method still reaches the end and returns 0.
    Resume Next
End Function

''' <summary>
''' Every getter follows this pattern: on first access it runs the lookup and sets mvarInit itself.
''' After the early exit for a missing install path it still sets mvarInit, so the cleared values
''' stay cached for later calls.
''' </summary>
Friend Property ProjectChangerLocation() As String
    Get
        If mvarInit = False Then
            If Me.GetPFORegistrySettings() = 0 Then
                mvarInit = True
                ProjectChangerLocation = mvarProjectChangerLocation
            Else
                Err.Raise(-1, Me, "Error reading registry settings.")
            End If
        Else
            ProjectChangerLocation = mvarProjectChangerLocation
        End If
    End Get
    Set(ByVal vData As String)
        ' Only stages the value; the getter keeps returning the old location until
        ' SavePFORegistrySettings runs.
        mvarProjectChangerLocation1 = vData
        mvarDirty5 = True
    End Set
End Property

Friend Property PFOUpdaterLocation() As String
    Get
        If mvarInit = False Then
            If Me.GetPFORegistrySettings() = 0 Then
                mvarInit = True
                PFOUpdaterLocation = mvarPFOUpdaterLocation
            Else
                Err.Raise(-1, Me, "Error reading registry settings.")
            End If
        Else
            PFOUpdaterLocation = mvarPFOUpdaterLocation
        End If
    End Get
    Set(ByVal vData As String)
        ' Staged like the other setters; a later save stores it under PFOUpdaterLocation, which
        ' the lookup then prefers over the install-path guess.
        mvarPFOUpdaterLocation1 = vData
        mvarDirty6 = True
    End Set
End Property

Friend Property OpenProjectChanger() As Boolean
    Get
        If mvarInit = False Then
            If Me.GetPFORegistrySettings() = 0 Then
                mvarInit = True
                OpenProjectChanger = mvarOpenProjectChanger
            Else
                Err.Raise(-1, Me, "Error reading registry settings.")
            End If
        Else
            OpenProjectChanger = mvarOpenProjectChanger
        End If
    End Get
    Set(ByVal vData As Boolean)
        ' Staged Boolean; the save converts it to "0" or "1".
        mvarOpenProjectChanger1 = vData
        mvarDirty7 = True
    End Set
End Property


Friend Property DataTransferLocation() As String
    Get
        If mvarInit = False Then
            If Me.GetPFORegistrySettings() = 0 Then
                mvarInit = True
                DataTransferLocation = mvarDataTransferLocation
            Else
                Err.Raise(-1, Me, "Error reading registry settings.")
            End If
        Else
            DataTransferLocation = mvarDataTransferLocation
        End If
    End Get
    Set(ByVal vData As String)
        ' Once saved, this path takes priority over App Paths and the fixed folders on the next
        ' lookup.
        mvarDataTransferLocation1 = vData
        mvarDirty1 = True
    End Set
End Property

Friend Property QuickPlanLocation() As String
    Get
        If mvarInit = False Then
            If Me.GetPFORegistrySettings() = 0 Then
                mvarInit = True
                QuickPlanLocation = mvarQuickPlanLocation
            Else
                Err.Raise(-1, Me, "Error reading registry settings.")
            End If
        Else
            QuickPlanLocation = mvarQuickPlanLocation
        End If
    End Get
    Set(ByVal vData As String)
        mvarQuickPlanLocation1 = vData
        mvarDirty2 = True
    End Set
End Property

Friend Property PFOInstallPath() As String
    Get
        If mvarInit = False Then
            If Me.GetPFORegistrySettings() = 0 Then
                mvarInit = True
                PFOInstallPath = mvarPFOInstallPath
            Else
                Err.Raise(-1, Me, "Error reading registry settings.")
            End If
        Else
            PFOInstallPath = mvarPFOInstallPath
        End If
    End Get
    Set(ByVal vData As String)
        ' Changing the install path here does not update the inferred project changer or updater
        ' paths; those are only rebuilt by a later lookup that finds no saved value for them.
        mvarPFOInstallPath1 = vData
        mvarDirty3 = True
    End Set
End Property

Friend Property ExportDirectory() As String
    Get
        If mvarInit = False Then
            If Me.GetPFORegistrySettings() = 0 Then
                mvarInit = True
                ExportDirectory = mvarExportDirectory
            Else
                Err.Raise(-1, Me, "Error reading registry settings.")
            End If
        Else
            ExportDirectory = mvarExportDirectory
        End If
    End Get
    Set(ByVal vData As String)
        ' A saved export directory is returned exactly as given; only the registry fallback adds a
        ' trailing backslash.
        mvarExportDirectory1 = vData
        mvarDirty4 = True
    End Set
End Property



End Class

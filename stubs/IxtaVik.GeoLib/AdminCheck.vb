' Stand-in for IxtaVik.GeoLib's AdminCheck, which no package serves. modJaldeLix.CanElevate asks
' it whether the user may run the program as administrator, and Form1 shows the answer in the
' check box chkCanElevate. On Linux and macOS (Mono) that is the superuser, or a member of a group
' that may use sudo (sudo, wheel, admin); on Windows, a member of the Administrators group.
Imports System.IO
Imports System.Security.Principal

Namespace IxtaVik.GeoLib

    Public Class AdminCheck

        Private Shared ReadOnly AdminGroups As String() = {"root", "sudo", "wheel", "admin"}

        Public ReadOnly Property CanElevateToAdmin As Boolean
            Get
                If Environment.OSVersion.Platform = PlatformID.Unix OrElse Environment.OSVersion.Platform = PlatformID.MacOSX Then
                    Return UnixUserCanElevate(Environment.UserName)
                End If
                Return New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
            End Get
        End Property

        ''' <summary>
        ''' True for root, or when the user belongs to one of AdminGroups, as a listed member in
        ''' /etc/group or through the primary group in /etc/passwd.
        ''' </summary>
        Private Shared Function UnixUserCanElevate(userName As String) As Boolean
            If userName = "root" Then Return True
            Dim primaryGroupID As String = Nothing
            If File.Exists("/etc/passwd") Then
                For Each line In File.ReadAllLines("/etc/passwd")
                    Dim parts = line.Split(":"c)
                    If parts.Length > 3 AndAlso parts(0) = userName Then
                        If parts(2) = "0" Then Return True
                        primaryGroupID = parts(3)
                    End If
                Next
            End If
            If File.Exists("/etc/group") Then
                For Each line In File.ReadAllLines("/etc/group")
                    Dim parts = line.Split(":"c)
                    If parts.Length > 3 AndAlso AdminGroups.Contains(parts(0)) Then
                        If parts(2) = primaryGroupID OrElse parts(3).Split(","c).Contains(userName) Then Return True
                    End If
                Next
            End If
            Return False
        End Function

    End Class

End Namespace

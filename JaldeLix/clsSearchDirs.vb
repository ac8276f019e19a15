' Recursively walks folders depth first, adding the full path of every file in each subfolder to a
' list that is never cleared between calls.
Imports System.IO
Class clsSearchDirs
    Private m_DirList As New List(Of String)
    Friend ReadOnly Property DirList() As List(Of String)
        Get
            Return m_DirList
        End Get
    End Property
    Friend Sub SearchDirs(ByVal sDir As String)
        Dim sSubDir As String
        Dim sFile As String
        Try
            ' Files directly in the starting folder are not added. An exception ends only this
            ' level, and paths already added stay in the list.
            For Each d As String In Directory.GetDirectories(sDir)
                sSubDir = d
                For Each file As String In Directory.GetFiles(sSubDir)
                    sFile = file
                    m_DirList.Add(sFile)
                Next
                SearchDirs(d)
            Next
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub
End Class

' Stand-in for DacFx's BacPackage, which cannot start under Mono. frmBacPac loads a .bacpac file
' with it before importing. A .bacpac is a zip package holding the schema as model.xml; Load
' checks that much and keeps the path for the import.
Imports System.IO
Imports System.IO.Compression

Namespace Microsoft.SqlServer.Dac

    Public Class BacPackage

        Public ReadOnly Property FileName As String

        Private Sub New(fileName As String)
            Me.FileName = fileName
        End Sub

        Public Shared Function Load(fileName As String) As BacPackage
            Using zip As ZipArchive = ZipFile.OpenRead(fileName)
                If zip.GetEntry("model.xml") Is Nothing Then
                    Throw New DacServicesException("'" & fileName & "' is not a bacpac package: it holds no model.xml.", Nothing)
                End If
            End Using
            Return New BacPackage(fileName)
        End Function

    End Class

End Namespace

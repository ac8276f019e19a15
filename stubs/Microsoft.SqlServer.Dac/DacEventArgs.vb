' Stand-in for DacFx's event data, which cannot start under Mono: frmBacPac logs
' DacProgressEventArgs.Message and DacMessageEventArgs.Message.Message.
Namespace Microsoft.SqlServer.Dac

    Public Class DacProgressEventArgs
        Inherits EventArgs

        Public ReadOnly Property Message As String

        Friend Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class DacMessageEventArgs
        Inherits EventArgs

        Public ReadOnly Property Message As DacMessage

        Friend Sub New(message As DacMessage)
            Me.Message = message
        End Sub
    End Class

    Public Class DacMessage

        Public ReadOnly Property Message As String

        Friend Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

End Namespace

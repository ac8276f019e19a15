''' <summary>
''' Small window showing what is in progress, in Label1, while its owner is disabled.
''' </summary>
Friend Class frmWorking

End Class

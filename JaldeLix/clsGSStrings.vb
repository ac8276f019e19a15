''' <summary>
''' Keeps a list of strings in an array that grows by one slot on each Add. When Unique is on, Add
''' first checks for a case-insensitive match and returns False instead of storing a duplicate.
''' ListCnt and GetValue give read access by position.
''' </summary>
Class clsGSStrings
    Private mList() As String
    Private mListCnt As Integer
    Private mUnique As Boolean

    Friend Property Unique As Boolean
        Get
            Unique = mUnique
        End Get
        Set(value As Boolean)
            mUnique = value
        End Set
    End Property
    Friend ReadOnly Property ListCnt As Integer
        Get
            ListCnt = mListCnt
        End Get
    End Property

    Friend Function Add(ByVal argString As String) As Boolean
        If mUnique = True Then
            If IsUnique(argString) = True Then
                mListCnt += 1
                ' ReDim Preserve copies the array into one a slot longer, so valid indices always
                ' run from 0 to ListCnt - 1.
                ReDim Preserve mList(0 To mListCnt - 1)
                mList(mListCnt - 1) = argString
                Add = True
            Else
                Add = False
            End If
        Else
            mListCnt += 1
            ReDim Preserve mList(0 To mListCnt - 1)
            mList(mListCnt - 1) = argString
            Add = True
        End If
    End Function
    Private Function IsUnique(ByVal argString As String) As Boolean
        Dim idx As Integer

        IsUnique = True
        For idx = 0 To mListCnt - 1
            ' Comparing with UCase makes "Main" and "MAIN" count as the same entry.
            If UCase(mList(idx)) = UCase(argString) Then
                IsUnique = False
                Exit For
            End If
        Next
    End Function
    Friend Function GetValue(ByVal argIndex As Integer) As String
        ' Index must be 0 to ListCnt - 1. Before the first Add, mList has not been allocated.
        GetValue = mList(argIndex)
    End Function
End Class

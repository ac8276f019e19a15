''' <summary>
''' Keeps a growable list of strings in insertion order, optionally refusing any value already
''' present without regard to case, and returns items by zero-based index.
''' </summary>
Class clsGSStrings
    Private mList() As String
    Private mListCnt As Integer
    Private mUnique As Boolean

    Friend Property Unique As Boolean
        Get
            Return mUnique
        End Get
        Set(value As Boolean)
            mUnique = value
        End Set
    End Property

    Friend ReadOnly Property ListCnt As Integer
        Get
            Return mListCnt
        End Get
    End Property

    ''' <summary>
    ''' Each accepted add grows the array by one with ReDim Preserve, copying the existing items. In
    ''' Unique mode a duplicate returns False and leaves the list unchanged; switching Unique on
    ''' later does not remove earlier duplicates.
    ''' </summary>
    Friend Function Add(ByVal argString As String) As Boolean
        Dim _X As Integer

        If mUnique Then
            If IsUnique(argString) Then
                mListCnt = mListCnt + 1
                ReDim Preserve mList(mListCnt - 1)
                mList(mListCnt - 1) = argString
                Return True
            Else : Return False
            End If
        Else
            mListCnt = mListCnt + 1
            ReDim Preserve mList(mListCnt - 1)
            mList(mListCnt - 1) = argString
            Return True
        End If

    End Function
    Private Function IsUnique(ByVal argString As String) As Boolean
        Dim _X As Integer
        IsUnique = True
        For _X = 0 To mListCnt - 1
            ' UCase makes "abc" and "ABC" count as the same value.
            If UCase(mList(_X)) = UCase(argString) Then
                IsUnique = False
                Exit Function
            End If
        Next _X
    End Function
    ''' <summary>
    ''' Valid indexes run from 0 to ListCnt − 1; before the first Add the array is Nothing, so any
    ''' call throws.
    ''' </summary>
    Friend Function GetValue(ByVal argIndex As Integer) As String
        GetValue = mList(argIndex)
    End Function
End Class

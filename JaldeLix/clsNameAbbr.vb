''' <summary>
''' Splits free-text street addresses into house number, leading directional, street name, street
''' type and trailing directional. At construction it loads three tab-separated lookup tables from
''' embedded resources: suffixes, suffix directions and prefixes. SplitAddress then matches tokens
''' against those tables through the three IsValid functions. Each table is matched only on its
''' fourth column, without regard to case. The constructor fills the lists, so they are ready before
''' any SplitAddress call.
''' </summary>
Class clsNameAbbr
    ''' <summary>
    ''' Filled once in New and only read after that, by the IsValid lookups.
    ''' </summary>
    Friend SuffixList As List(Of Suffix911)
    Friend SuffixDirList As List(Of SuffixDir911)
    Friend PrefixList As List(Of Prefix911)
    Friend Structure Suffix911
        Dim SuffixName As String
        Dim SuffixAlias As String
        Dim Suffix As String
    End Structure
    Friend Structure SuffixDir911
        Dim SuffixDirAlias As String
        Dim SuffixDirName As String
        Dim SuffixDir As String
    End Structure
    Friend Structure Prefix911
        Dim PrefixName As String
        Dim PrefixAlias As String
        Dim Prefix As String
    End Structure
    ''' <summary>
    ''' Every field is a string, so AddNum holds the first token's text when the address starts with
    ''' a number.
    ''' </summary>
    Public Structure StandardAddress
        Dim StrDir As String
        Dim StrName As String
        Dim StrType As String
        Dim StrPostDir As String
        Dim AddNum As String
        Dim FullName As String
    End Structure
    Sub New()
        SuffixList = New List(Of Suffix911)
        SuffixDirList = New List(Of SuffixDir911)
        PrefixList = New List(Of Prefix911)
        FillSuffixList()
        FillPrefixList()
        FillSuffixDirList()
    End Sub
    ''' <summary>
    ''' Splits the resource into rows on carriage returns and into columns on tabs. The first row
    ''' (ctr = 0) is skipped as a header, and column 0 is ignored. Every later row needs at least
    ''' four columns, or the tstr(3) index throws.
    ''' </summary>
    Private Sub FillSuffixList()
        Dim ctr As Integer
        Dim contents As String = My.Resources.suffix

        For Each suffix As String In contents.Split(vbCr)
            If ctr > 0 Then
                Dim tstr() As String = suffix.Split(vbTab)
                Dim tS As New Suffix911
                tS.SuffixName = tstr(1)
                tS.SuffixAlias = tstr(2)
                tS.Suffix = tstr(3)
                SuffixList.Add(tS)
            End If
            ctr += 1
        Next
    End Sub
    ''' <summary>
    ''' Uses the same row and column layout as FillSuffixList. Column 1 goes to the name field and
    ''' column 2 to the alias field.
    ''' </summary>
    Private Sub FillSuffixDirList()
        Dim ctr As Integer
        Dim contents As String = My.Resources.suffix_dir

        For Each suffix As String In contents.Split(vbCr)
            If ctr > 0 Then
                Dim tstr() As String = suffix.Split(vbTab)
                Dim tS As New SuffixDir911
                tS.SuffixDirName = tstr(1)
                tS.SuffixDirAlias = tstr(2)
                tS.SuffixDir = tstr(3)
                SuffixDirList.Add(tS)
            End If
            ctr += 1
        Next
    End Sub

    ''' <summary>
    ''' Uses the same layout again. Only the Prefix column (index 3) is used later, by
    ''' IsValidPrefix.
    ''' </summary>
    Private Sub FillPrefixList()
        Dim ctr As Integer
        Dim contents As String = My.Resources.prefix

        For Each suffix As String In contents.Split(vbCr)
            If ctr > 0 Then
                Dim tstr() As String = suffix.Split(vbTab)
                Dim tS As New Prefix911
                tS.PrefixName = tstr(1)
                tS.PrefixAlias = tstr(2)
                tS.Prefix = tstr(3)
                PrefixList.Add(tS)
            End If
            ctr += 1
        Next
    End Sub

    ''' <summary>
    ''' Removes the empty entries that repeated spaces leave after Split. Each outer pass removes at
    ''' most one empty entry, and the outer loop runs once per original entry, so all of them go.
    ''' For example, "MAIN  ST" splits to {"MAIN","","ST"} and comes back as {"MAIN","ST"}.
    ''' </summary>
    Private Function CheckSplit(ByVal argSplit() As String) As String()
        Dim tList As List(Of String)
        tList = argSplit.ToList
        For A = 0 To tList.Count - 1
            For B = 0 To tList.Count - 1
                If tList(B) = "" Then
                    tList.RemoveAt(B)
                    Exit For
                End If
            Next
        Next
        CheckSplit = tList.ToArray
    End Function

    Friend Function SplitAddress(ByVal argAddress As String) As StandardAddress
        Dim Idx, nIdx As Integer
        Dim tS As String
        ' These defaults stay in place for any part that no branch below fills in. Empty input
        ' leaves everything at these defaults.
        SplitAddress.AddNum = -1
        SplitAddress.FullName = ""
        SplitAddress.StrDir = ""
        SplitAddress.StrName = ""
        SplitAddress.StrType = ""
        SplitAddress.StrPostDir = ""
        Dim tAddress As String = argAddress
        Dim tSplit() As String = argAddress.Split(" ")
        tSplit = CheckSplit(tSplit)
        SplitAddress.FullName = tAddress
        ' Val reads the leading number, so "123A OAK ST" gives 123 and "OAK ST" gives 0. Only
        ' addresses that start with a positive number strip their first token.
        If Val(argAddress) > 0 Then
            SplitAddress.AddNum = Val(argAddress)
            ' Overwrites the Val result with the raw first token, so "123A" keeps its letter.
            SplitAddress.AddNum = tSplit(0)
            tS = ""
            ' Rejoins the remaining tokens with single spaces, so FullName becomes the address
            ' without its number.
            For nIdx = 1 To tSplit.Length - 1
                tS += tSplit(nIdx) & " "
            Next
            tS = tS.Trim
            SplitAddress.FullName = tS
        End If
        ' Splits the remainder again and chooses a pattern by its token count.
        tSplit = SplitAddress.FullName.Split(" ")
        tSplit = CheckSplit(tSplit)
        ' A lone token is always taken as the name, even if it matches a table.
        If tSplit.Length = 1 Then
            SplitAddress.StrName = SplitAddress.FullName
        ElseIf tSplit.Length = 2 Then
            ' With two tokens, a prefix match on the first token is tested before the type and
            ' trailing-direction tests on the second.
            If IsValidPrefix(tSplit(0)) = True Then
                SplitAddress.StrDir = tSplit(0)
                SplitAddress.StrName = tSplit(1)
            ElseIf IsValidSuffix(tSplit(1)) = True Then
                SplitAddress.StrName = tSplit(0)
                SplitAddress.StrType = tSplit(1)
            ElseIf IsValidSuffixDir(tSplit(1)) = True Then
                SplitAddress.StrName = tSplit(0)
                SplitAddress.StrPostDir = tSplit(1)
            Else
                SplitAddress.StrName = tSplit(0) & " " & tSplit(1)
            End If
        ElseIf tSplit.Length = 3 Then
            ' For example, with "N OAK ST": if N is in the prefix table and ST in the suffix
            ' table, StrDir is "N", StrName "OAK" and StrType "ST".
            If IsValidPrefix(tSplit(0)) = True Then
                SplitAddress.StrDir = tSplit(0)
                If IsValidSuffix(tSplit(2)) = True Then
                    SplitAddress.StrName = tSplit(1)
                    SplitAddress.StrType = tSplit(2)
                ElseIf IsValidSuffixDir(tSplit(2)) = True Then
                    SplitAddress.StrName = tSplit(1)
                    SplitAddress.StrPostDir = tSplit(2)
                Else
                    SplitAddress.StrName = tSplit(1) & " " & tSplit(2)
                End If
            Else
                If IsValidSuffix(tSplit(2)) = True Then
                    SplitAddress.StrName = tSplit(0) & " " & tSplit(1)
                    SplitAddress.StrType = tSplit(2)
                ElseIf IsValidSuffixDir(tSplit(2)) = True Then
                    ' This covers forms like "OAK ST N": the last token becomes StrPostDir, then
                    ' the middle token is tested as the type.
                    SplitAddress.StrPostDir = tSplit(2)
                    If IsValidSuffix(tSplit(1)) = True Then
                        SplitAddress.StrName = tSplit(0)
                        SplitAddress.StrType = tSplit(1)
                    Else
                        SplitAddress.StrName = tSplit(0) & " " & tSplit(1)
                    End If
                Else
                    SplitAddress.StrName = tSplit(0) & " " & tSplit(1) & " " & tSplit(2)
                End If

            End If
        ElseIf tSplit.Length <> 0 Then
            ' With four or more tokens, the last token is tested as a trailing direction, then the
            ' one before it as a type, then the first as a prefix. Whatever lies between becomes
            ' the name.
            If IsValidSuffixDir(tSplit(tSplit.Length - 1)) = True Then
                SplitAddress.StrPostDir = tSplit(tSplit.Length - 1)
                If IsValidSuffix(tSplit(tSplit.Length - 2)) = True Then
                    SplitAddress.StrType = tSplit(tSplit.Length - 2)
                    If IsValidPrefix(tSplit(0)) = True Then
                        SplitAddress.StrDir = tSplit(0)
                        ' The range skips the prefix at index 0 and the last two tokens (type and
                        ' trailing direction). For "N MARTIN LUTHER KING BLVD W" it takes indices
                        ' 1 to 3, giving "MARTIN LUTHER KING".
                        For Idx = 1 To tSplit.Length - 3
                            SplitAddress.StrName &= tSplit(Idx) & " "
                        Next
                        SplitAddress.StrName = SplitAddress.StrName.Trim
                    Else
                        For Idx = 0 To tSplit.Length - 3
                            SplitAddress.StrName &= tSplit(Idx) & " "
                        Next
                        SplitAddress.StrName = SplitAddress.StrName.Trim
                    End If
                Else
                    If IsValidPrefix(tSplit(0)) = True Then
                        SplitAddress.StrDir = tSplit(0)
                        For Idx = 1 To tSplit.Length - 2
                            SplitAddress.StrName &= tSplit(Idx) & " "
                        Next
                        SplitAddress.StrName = SplitAddress.StrName.Trim
                    Else
                        For Idx = 0 To tSplit.Length - 2
                            SplitAddress.StrName &= tSplit(Idx) & " "
                        Next
                        SplitAddress.StrName = SplitAddress.StrName.Trim
                    End If
                End If
            ElseIf IsValidSuffix(tSplit(tSplit.Length - 1)) = True Then
                SplitAddress.StrType = tSplit(tSplit.Length - 1)
                If IsValidPrefix(tSplit(0)) = True Then
                    SplitAddress.StrDir = tSplit(0)
                    For Idx = 1 To tSplit.Length - 2
                        SplitAddress.StrName &= tSplit(Idx) & " "
                    Next
                    SplitAddress.StrName = SplitAddress.StrName.Trim
                Else
                    For Idx = 0 To tSplit.Length - 2
                        SplitAddress.StrName &= tSplit(Idx) & " "
                    Next
                    SplitAddress.StrName = SplitAddress.StrName.Trim
                End If
            Else
                ' When neither a type nor a trailing direction is found, every token after an
                ' optional prefix becomes the name.
                If IsValidPrefix(tSplit(0)) = True Then
                    SplitAddress.StrDir = tSplit(0)
                    For Idx = 1 To tSplit.Length - 1
                        SplitAddress.StrName &= tSplit(Idx) & " "
                    Next
                    SplitAddress.StrName = SplitAddress.StrName.Trim
                Else
                    For Idx = 0 To tSplit.Length - 1
                        SplitAddress.StrName &= tSplit(Idx) & " "
                    Next
                    SplitAddress.StrName = SplitAddress.StrName.Trim

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Walks the whole list and compares only the SuffixDir column, lowercased on both sides.
    ''' </summary>
    Private Function IsValidSuffixDir(ByVal argS As String) As Boolean
        Dim tSuffixDir As SuffixDir911
        For Each tSuffixDir In SuffixDirList
            If tSuffixDir.SuffixDir.ToLower = argS.ToLower Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Same scan as IsValidSuffixDir, against the Suffix column of SuffixList.
    ''' </summary>
    Private Function IsValidSuffix(ByVal argS As String) As Boolean
        Dim tSuffix As Suffix911
        For Each tSuffix In SuffixList
            If tSuffix.Suffix.ToLower = argS.ToLower Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Same scan, against the Prefix column of PrefixList.
    ''' </summary>
    Private Function IsValidPrefix(ByVal argS As String) As Boolean
        Dim tPrefix As Prefix911
        For Each tPrefix In PrefixList
            If tPrefix.Prefix.ToLower = argS.ToLower Then Return True
        Next
        Return False
    End Function
End Class

' Stateless helpers for string slicing, invariant-culture number text, simple list and array
' operations, and paths relative to the application folder. NumToStr and StrToNum both use the
' invariant culture, so a value written by one reads back through the other on any locale.
Imports System.Globalization

Friend Module Utils
    Function GetStringPart(ByVal str As String, ByVal begin As Integer, ByVal lastIndex As Integer) As String
        ' lastIndex is inclusive, so begin 2 and lastIndex 4 return three characters.
        Return str.Substring(begin, lastIndex - begin + 1)
    End Function

    Function GetStringAfter(ByVal str As String, ByVal part As String) As String
        Return str.Substring(str.IndexOf(part, StringComparison.InvariantCultureIgnoreCase) + part.Length)
    End Function

    ''' <summary>
    ''' Matches part case-insensitively and returns the text up to, but not including, the next
    ''' endChar, or to the end of the string; for "a=Key:val;x", "key:" and ';' the start is 2+4=6,
    ''' the ';' is at 9, so GetStringPart(6, 8) gives "val".
    ''' </summary>
    Function GetStringAfter(ByVal str As String, ByVal part As String, ByVal endChar As Char) As String
        Dim beginIndex = str.IndexOf(part, StringComparison.InvariantCultureIgnoreCase) + part.Length
        Dim indexOfEndChar = str.IndexOf(endChar, beginIndex)

        Dim endIndex As Integer

        If indexOfEndChar <> -1 Then
            endIndex = indexOfEndChar - 1
        Else
            endIndex = str.Length - 1
        End If

        Return GetStringPart(str, beginIndex, endIndex)
    End Function

    Function NumToStr(ByVal val As Double) As String
        ' F6 always writes six decimals with a '.' separator, so 1.5 becomes "1.500000".
        Return val.ToString("F6", CultureInfo.InvariantCulture)
    End Function

    Function StrToNum(ByVal str As String) As Double
        Return Double.Parse(str, CultureInfo.InvariantCulture)
    End Function

    Function StringToByteArray(ByVal str As String) As Byte()
        Dim result(str.Length - 1) As Byte

        For i As Integer = 0 To str.Length - 1
            ' One byte per character through Asc, so codes outside 0–255 make CByte throw
            ' OverflowException.
            result(i) = CByte(Asc(str.Chars(i)))
        Next

        Return result
    End Function

    Function ArrayContains(Of T)(ByVal arr() As T, ByVal value As T) As Boolean
        For i As Integer = 0 To arr.GetUpperBound(0)
            If arr(i).Equals(value) Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Keeps the list free of duplicates by a linear Equals scan on each call.
    ''' </summary>
    Sub AddIfNotPresent(Of T)(ByVal list As List(Of T), ByVal value As T)
        For i As Integer = 0 To list.Count - 1
            If list(i).Equals(value) Then Exit Sub
        Next

        list.Add(value)
    End Sub

    Function StrEq(ByVal s1 As String, ByVal s2 As String) As Boolean
        Return String.Equals(s1, s2, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' remove(i) flags theList(i), so remove needs at least theList.Count entries; the survivors
    ''' are copied out first and then put back.
    ''' </summary>
    Sub RemoveListElements(Of T)(ByVal remove() As Boolean, ByVal theList As List(Of T))
        Dim itemsToKeep As New List(Of T)

        For i As Integer = 0 To theList.Count - 1
            If Not remove(i) Then itemsToKeep.Add(theList(i))
        Next

        theList.Clear()
        theList.AddRange(itemsToKeep)
    End Sub

    Sub ListSwap(Of T)(ByVal list As List(Of T), ByVal index1 As Integer, ByVal index2 As Integer)
        Dim temp As T = list(index1)
        list(index1) = list(index2)
        list(index2) = temp
    End Sub

    Function InMyDir(ByVal path As String) As String
        ' Resolves against the application's folder, not the working directory; Path.Combine
        ' returns an absolute path unchanged.
        Return IO.Path.Combine(My.Application.Info.DirectoryPath, path)
    End Function
End Module

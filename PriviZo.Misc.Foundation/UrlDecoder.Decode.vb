Partial Public Class UrlDecoder

    ''' <summary>
    ''' Splits a link such as 91mobile:action=install&amp;id=12 into its keys, URL-decoding each
    ''' value (the first of a repeated key wins). A link without the 91mobile: mark holds no keys.
    ''' </summary>
    Private Sub DecodeUrl(ByVal url As String)
        colKeys = New Collection
        If url IsNot Nothing AndAlso url.StartsWith(IDENTIFICATION_MARK, StringComparison.OrdinalIgnoreCase) Then
            For Each pair As String In url.Substring(IDENTIFICATION_MARK.Length).TrimStart("/"c, "?"c).Split("&"c)
                Dim i As Integer = pair.IndexOf("="c)
                If i <= 0 OrElse colKeys.Contains(pair.Substring(0, i)) Then Continue For
                colKeys.Add(Uri.UnescapeDataString(pair.Substring(i + 1).Replace("+", " ")), pair.Substring(0, i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' The value of a key of the link (keys ignore case), or "" when the link does not hold it.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As String) As String
        Get
            If colKeys.Contains(key) Then Return CStr(colKeys(key))
            Return ""
        End Get
    End Property

End Class

' Stand-in for the library's string table. The text of its entries is hidden and is not part of
' this source, so every id gives an empty string.
Friend NotInheritable Class StringTable

    Public Shared Function At(ByVal id As Integer) As String

        Return String.Empty

    End Function

End Class

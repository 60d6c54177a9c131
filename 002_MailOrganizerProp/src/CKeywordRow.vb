''' <summary>
''' One keyword rule: its key, its comma-separated keywords and the names of its folders.
''' </summary>
Public Class CKeywordRow

    Public Key As String
    Public Keywords As String
    Public FolderNames As New Collection

    Public Function FolderCount() As Integer
        Return FolderNames.Count
    End Function

End Class

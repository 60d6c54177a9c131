''' <summary>
''' One contact rule: its key, the contact names it matches and the names of its folders.
''' </summary>
Public Class CAssociateRow

    Public Key As String
    Public ContactNames As New Collection
    Public FolderNames As New Collection

    Public Function ContactCount() As Integer
        Return ContactNames.Count
    End Function

    Public Function FolderCount() As Integer
        Return FolderNames.Count
    End Function

End Class

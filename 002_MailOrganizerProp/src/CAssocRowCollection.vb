Imports ElnetoShared

''' <summary>
''' The contact rules kept in the MailOrganizer settings: one row for each key with a
''' "&lt;key&gt;AssocContactCount" setting, with its contact names and folders. Rows count from 1, in key
''' order.
''' </summary>
Public Class CAssocRowCollection

    Private m_rows As New List(Of CAssociateRow)

    Public Sub Initialize()
        Dim row As CAssociateRow

        m_rows = New List(Of CAssociateRow)
        For Each key As String In RuleKeys("AssocContactCount")
            row = New CAssociateRow
            row.Key = key
            For n As Integer = 1 To CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocContactCount", "0"))
                row.ContactNames.Add(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocContactName" & n, ""))
            Next
            For n As Integer = 1 To CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocFolderCount", "0"))
                row.FolderNames.Add(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocFolderName" & n, ""))
            Next
            m_rows.Add(row)
        Next
    End Sub

    Public Function count() As Integer
        Return m_rows.Count
    End Function

    Public Function Item(ByVal index As Integer) As CAssociateRow
        Return m_rows(index - 1)
    End Function

End Class

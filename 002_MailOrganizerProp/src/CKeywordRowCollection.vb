Imports ElnetoShared

''' <summary>
''' The keyword rules kept in the MailOrganizer settings: one row for each "&lt;key&gt;Keywords"
''' setting, with its folders. Rows count from 1, in key order.
''' </summary>
Public Class CKeywordRowCollection

    Private m_rows As New List(Of CKeywordRow)

    Public Sub Initialize()
        Dim row As CKeywordRow

        m_rows = New List(Of CKeywordRow)
        For Each key As String In RuleKeys("Keywords")
            row = New CKeywordRow
            row.Key = key
            row.Keywords = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "Keywords", "")
            For n As Integer = 1 To CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "KeywordFolderCount", "0"))
                row.FolderNames.Add(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "KeywordFolderName" & n, ""))
            Next
            m_rows.Add(row)
        Next
    End Sub

    Public Function count() As Integer
        Return m_rows.Count
    End Function

    Public Function Item(ByVal index As Integer) As CKeywordRow
        Return m_rows(index - 1)
    End Function

End Class

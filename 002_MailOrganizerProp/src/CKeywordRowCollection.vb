Imports ElnetoShared

''' <summary>
''' The keyword rules kept in the MailOrganizer settings: one row for each "&lt;key&gt;Keywords"
''' setting, with its folders. Rows count from 1, in key order.
''' </summary>
Public Class CKeywordRowCollection

    Private m_rows As New List(Of CKeywordRow)

    Public Sub Initialize()
        Dim settings As Object = GetAllSettings(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
        Dim row As CKeywordRow
        Dim i As Integer

        m_rows = New List(Of CKeywordRow)
        If settings Is Nothing Then Exit Sub
        For i = 0 To UBound(settings, 1)
            If CStr(settings(i, 0)).EndsWith("Keywords") Then
                row = New CKeywordRow
                row.Key = Strings.Left(settings(i, 0), Len(settings(i, 0)) - Len("Keywords"))
                row.Keywords = settings(i, 1)
                For n As Integer = 1 To CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", row.Key & "KeywordFolderCount", "0"))
                    row.FolderNames.Add(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", row.Key & "KeywordFolderName" & n, ""))
                Next
                m_rows.Add(row)
            End If
        Next
        m_rows.Sort(Function(a, b) String.CompareOrdinal(a.Key, b.Key))
    End Sub

    Public Function count() As Integer
        Return m_rows.Count
    End Function

    Public Function Item(ByVal index As Integer) As CKeywordRow
        Return m_rows(index - 1)
    End Function

End Class

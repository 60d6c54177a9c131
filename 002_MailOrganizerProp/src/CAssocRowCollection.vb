Imports ElnetoShared

''' <summary>
''' The contact rules kept in the MailOrganizer settings: one row for each key with a
''' "&lt;key&gt;AssocContactCount" setting, with its contact names and folders. Rows count from 1, in key
''' order.
''' </summary>
Public Class CAssocRowCollection

    Private m_rows As New List(Of CAssociateRow)

    Public Sub Initialize()
        Dim settings As Object = GetAllSettings(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
        Dim row As CAssociateRow
        Dim i As Integer

        m_rows = New List(Of CAssociateRow)
        If settings Is Nothing Then Exit Sub
        For i = 0 To UBound(settings, 1)
            If CStr(settings(i, 0)).EndsWith("AssocContactCount") Then
                row = New CAssociateRow
                row.Key = Strings.Left(settings(i, 0), Len(settings(i, 0)) - Len("AssocContactCount"))
                For n As Integer = 1 To CInt(settings(i, 1))
                    row.ContactNames.Add(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", row.Key & "AssocContactName" & n, ""))
                Next
                For n As Integer = 1 To CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", row.Key & "AssocFolderCount", "0"))
                    row.FolderNames.Add(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", row.Key & "AssocFolderName" & n, ""))
                Next
                m_rows.Add(row)
            End If
        Next
        m_rows.Sort(Function(a, b) String.CompareOrdinal(a.Key, b.Key))
    End Sub

    Public Function count() As Integer
        Return m_rows.Count
    End Function

    Public Function Item(ByVal index As Integer) As CAssociateRow
        Return m_rows(index - 1)
    End Function

End Class

Imports ElnetoShared
Imports MAPI = Microsoft.Office.Interop.Outlook

''' <summary>
''' Adds or edits one keyword rule: its comma-separated keywords and the folder it files into.
''' </summary>
Friend Class frmKeyword

    ''' <summary>
    ''' Each prefix is appended to m_key to form a value name under the app title's "MailOrganizer"
    ''' section. The folder names also end in "1" because only one folder is kept.
    ''' </summary>
    Const m_RowPrefFolderCount As String = "KeywordFolderCount"
    Const m_RowPrefFolderName As String = "KeywordFolderName"
    Const m_RowPrefFolderEntryId As String = "KeywordFolderEntryId"
    Const m_RowPrefFolderStoreId As String = "KeywordFolderStoreId"
    Const m_RowPrefKeywords As String = "Keywords"

    Private m_viewType As String
    Private m_key As String
    Private m_Folders As String
    Private m_Keywords As String
    Private m_returnVal As Boolean

    ''' <summary>
    ''' Key, Folders and Keywords are written back after the dialog closes; in ADD mode Key comes
    ''' back as the new random key.
    ''' </summary>
    Function ShowMe(ByRef row As Short, ByRef ViewType As String, ByRef Key As String, ByRef Folders As String, ByRef Keywords As String) As Boolean
        m_viewType = ViewType
        m_key = Key
        m_Folders = Folders
        m_Keywords = Keywords

        If m_viewType = "ADD" Then
            Randomize()
            ' Rnd() is below 1, so Int(999999 * Rnd()) lies in 0 to 998999 and the key in 1 to
            ' 999999; e.g. Rnd() = 0.5 gives Int(499999.5) = 499999, so the key is "500000".
            m_key = CStr(CInt(Int(999999 * Rnd()) + 1))
        Else
            ' Only edit mode fills the text boxes from the arguments; in ADD mode they start as
            ' designed.
            txtKeywords.Text = Keywords
            txtFolderNames.Text = Folders
        End If

        ' ShowDialog blocks until cmdOK or cmdCancel closes the form, so the ByRef arguments are
        ' written back only once the user is done. Closing by the title bar leaves m_returnVal
        ' unchanged, which is False on a new instance.
        Me.ShowDialog()

        ShowMe = m_returnVal
        Key = m_key
        Folders = m_Folders
        Keywords = m_Keywords
    End Function

    Private Sub ChooseFolderButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChooseFolderButton.Click
        Dim app As MAPI.Application = MailOrganizerPropRoutines.m_host.OutlookApplication
        Dim selectedFolder As MAPI.MAPIFolder = app.GetNamespace("MAPI").PickFolder()

        If Not selectedFolder Is Nothing Then
            ' A single folder is kept, written at pick time as frmAssociateContact does.
            m_Folders = GetFullOutlookPath(app.Version, selectedFolder)
            ' The folder values are saved when picked, not on OK, so they stay stored even if the
            ' dialog is then cancelled; SetDirty marks the property page as changed.
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefFolderCount, CStr(1))
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefFolderName & "1", m_Folders)
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefFolderEntryId & "1", selectedFolder.EntryID)
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefFolderStoreId & "1", selectedFolder.StoreID)
            txtFolderNames.Text = m_Folders
            MailOrganizerPropRoutines.SetDirty()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        m_returnVal = False
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' The empty-field checks apply only in ADD mode.
        If (m_viewType = "ADD") Then
            If txtKeywords.Text = "" Then
                MsgBox("Please enter at least one keyword")
                Exit Sub
            End If

            If txtFolderNames.Text = "" Then
                MsgBox("Please choose at least one folder.")
                Exit Sub
            End If
        End If

        m_Keywords = txtKeywords.Text
        ' Only the keywords are saved here, because the folder was saved when it was picked.
        ' Outside ADD mode an empty keyword box is saved as it is.
        SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefKeywords, m_Keywords)

        m_returnVal = True
        Me.Close()
    End Sub

End Class

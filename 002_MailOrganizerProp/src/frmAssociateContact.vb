' The form edits one association between a contact list and a mail folder, stored as settings in
' the "MailOrganizer" section under a numeric key. ShowMe fills the fields from its by-reference
' arguments, shows the dialog modally, then writes the key, folder text and contact text back
' through those arguments and returns whether OK closed it. The folder and contact buttons set
' fields that the OK handler reads: m_pickedFolder, m_Folders, m_Contacts and
' m_ChooseContactClicked. The contact picker saves its settings at once, OK saves typed contacts
' and the picked folder, and Cancel saves nothing itself.
Imports ElnetoShared
Imports MAPI = Microsoft.Office.Interop.Outlook

Friend Class frmAssociateContact

    ''' <summary>
    ''' Setting names are built as association key, then one of these suffixes, then a 1-based slot
    ''' number; key "42" and slot 1 give "42AssocFolderName1".
    ''' </summary>
    Const m_RowPrefFolderCount As String = "AssocFolderCount"
    Const m_RowPrefFolderName As String = "AssocFolderName"
    Const m_RowPrefFolderEntryId As String = "AssocFolderEntryId"
    Const m_RowPrefFolderStoreId As String = "AssocFolderStoreId"
    Const m_RowPrefContactName As String = "AssocContactName"
    Const m_RowPrefContactTag As String = "AssocContactTag"

    ''' <summary>
    ''' Filled only in EDIT mode, with one CFolder per listed folder name.
    ''' </summary>
    Private m_synchronizeFolderList As Collection
    Private m_rowSelected As Short
    ''' <summary>
    ''' Compared against "ADD" and "EDIT"; any other value skips both ShowMe branches and the OK
    ''' validation.
    ''' </summary>
    Private m_viewType As String
    Private m_key As String
    Private m_Folders As String
    Private m_Contacts As String
    Private m_returnVal As Boolean
    Private m_ChooseContactClicked As Boolean
    ''' <summary>
    ''' Stays Nothing until a folder is picked, and OK writes folder settings only when it is set.
    ''' </summary>
    Private m_pickedFolder As MAPI.MAPIFolder

    ''' <summary>
    ''' Backed by a shared field in MailOrganizerPropRoutines, so every instance reads and writes
    ''' the same host.
    ''' </summary>
    Public Property Host() As Object
        Get
            Return MailOrganizerPropRoutines.m_host
        End Get
        Set(ByVal Value As Object)
            MailOrganizerPropRoutines.m_host = Value
        End Set
    End Property

    ''' <summary>
    ''' Rnd is in [0, 1), so the product is in [0, High-Low+1) and flooring then adding Low gives
    ''' Low to High inclusive; for 1 and 999999 with Rnd 0.5, 499999.5 floors to 499999, plus 1
    ''' gives 500000.
    ''' </summary>
    Function Rand(ByVal Low As Integer, ByVal High As Integer) As Integer
        Rand = CInt(Int((High - Low + 1) * Rnd()) + Low)
    End Function

    Private Function FolderPath(ByRef olFolderItem As Object) As String
        Dim path As String
        On Error GoTo ErrorHandler

        ' Set first so the name still comes back if a later step raises an error.
        FolderPath = olFolderItem.Name
        If olFolderItem.Class = Microsoft.Office.Interop.Outlook.OlObjectClass.olFolder Then
            ' When the application version string starts with "1", the folder's own path is used
            ' with every leading backslash removed, so "\\Mailbox\Inbox" becomes "Mailbox\Inbox".
            If Strings.Left(MailOrganizerPropRoutines.m_host.OutlookApplication.Version, 1) = "1" Then
                path = olFolderItem.FolderPath
                Do While Strings.Left(path, 1) = "\"
                    path = Strings.Right(path, Len(path) - 1)
                Loop
                FolderPath = path
            Else
                ' Otherwise the path is built by recursing up through parents, stopping at the
                ' first ancestor whose parent is not a folder.
                If olFolderItem.parent.Class = Microsoft.Office.Interop.Outlook.OlObjectClass.olFolder Then
                    FolderPath = FolderPath(olFolderItem.parent) & "\" & olFolderItem.Name
                Else
                    FolderPath = olFolderItem.Name
                End If
            End If
        End If
        Exit Function
ErrorHandler:
        ' After the message the function returns whatever value had been assigned before the
        ' error.
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.FolderPath")
        Err.Clear()
    End Function

    Function ShowMe(ByRef row As Short, ByRef ViewType As String, ByRef Key As String, ByRef Folders As String, ByRef Contacts As String) As Object
        Dim Lower As Integer
        Dim Upper As Integer
        Dim FolderEntryId As String

        Dim i As Short
        Dim FolderStoreId As String

        txtFolderNames.Text = ""
        m_rowSelected = row
        m_viewType = ViewType
        m_key = Key
        m_Folders = Folders
        m_Contacts = Contacts

        m_ChooseContactClicked = False

        ' A new association gets a random key, which is written back to the caller through Key.
        If m_viewType = "ADD" Then
            Randomize()
            m_key = Rand(1, 999999)
        End If

        If (m_viewType = "EDIT") Then
            ContactName.Text = Contacts

            ' The loop starts at Lower + 1, so the element at the lower bound is not used as a
            ' folder name.
            Dim pieces() As Object = MailOrganizerPropRoutines.Parse(Folders, ";")

            Lower = LBound(pieces)
            Upper = UBound(pieces)

            m_synchronizeFolderList = New Collection

            Dim myFolder As CFolder
            For i = Lower + 1 To Upper
                ' Uses the Key argument, which equals m_key in EDIT mode.
                FolderEntryId = Key & m_RowPrefFolderEntryId & CStr(i)
                FolderStoreId = Key & m_RowPrefFolderStoreId & CStr(i)

                ' Each pass overwrites the text box, so it ends showing only the last folder name.
                txtFolderNames.Text = pieces(i)

                myFolder = New CFolder
                myFolder.Name = pieces(i)
                ' A missing setting yields "0" for both ids.
                myFolder.EntryId = GetSetting(YSUtil_GetAppTitle, "MailOrganizer", FolderEntryId, "0")
                myFolder.StoreId = GetSetting(YSUtil_GetAppTitle, "MailOrganizer", FolderStoreId, "0")

                m_synchronizeFolderList.Add(myFolder)

                myFolder = Nothing

            Next i

        End If

        ' Blocks until OK or Cancel calls Close.
        Me.ShowDialog()

        ShowMe = m_returnVal
        ' Copied back even after Cancel, so the caller sees any key, folder or contact text the
        ' buttons changed.
        Key = m_key
        Folders = m_Folders
        Contacts = m_Contacts

    End Function

    Private Sub ChooseFolderButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChooseFolderButton.Click
        Dim app As MAPI.Application
        Dim ns As MAPI.NameSpace
        Dim selectedFolder As MAPI.MAPIFolder
        Dim FolderText As String

        ' Marks the state dirty before the picker opens, even if the pick is then cancelled.
        MailOrganizerPropRoutines.SetDirty()

        app = MailOrganizerPropRoutines.m_host.OutlookApplication
        ns = app.GetNamespace("MAPI")
        ' Returns Nothing when the picker is cancelled, which leaves the current folder untouched.
        selectedFolder = ns.PickFolder()

        If Not selectedFolder Is Nothing Then
            'just overwrite what is currently in the text box, rather than append

            txtFolderNames.Text = ""

            ' A single folder is kept: on OK the count is forced to 1 and slot 1 is overwritten, so
            ' Cancel leaves the stored folder as it was.
            FolderText = FolderPath(selectedFolder)
            m_Folders = FolderText
            m_pickedFolder = selectedFolder

            txtFolderNames.Text = FolderText

            MailOrganizerPropRoutines.SetDirty()

        End If

        ' Focus goes back to the button whether or not a folder was picked.
        ChooseFolderButton.Focus()

        selectedFolder = Nothing
        ns = Nothing
        app = Nothing

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        m_returnVal = False

        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        Dim pieces() As Object
        Dim i As Short
        Dim Lower As Integer
        Dim Upper As Integer
        Dim RowCount As Integer
        Dim FolderEntryId As String
        Dim FolderStoreId As String

        ' Only a new association must have a contact and a folder; an edit can be saved with
        ' either field empty.
        If (m_viewType = "ADD") Then

            If ContactName.Text = "" Then
                MsgBox("Please enter at least one name for a contact")
                Exit Sub
            End If

            If txtFolderNames.Text = "" Then
                MsgBox("Please choose at least one folder.")
                Exit Sub
            End If
        End If

        MailOrganizerPropRoutines.WriteToLog("cmdOK", "m_chooseContactClicked: " & m_ChooseContactClicked)

        ' Typed names are parsed only when the address picker was not used; each name is then
        ' saved as both its name and its tag.
        If Not m_ChooseContactClicked Then
            MailOrganizerPropRoutines.WriteToLog("cmdOK", "ContactName.Text: " & ContactName.Text)

            pieces = MailOrganizerPropRoutines.Parse(ContactName.Text, ";")

            m_Contacts = ContactName.Text

            Lower = LBound(pieces)
            Upper = UBound(pieces)

            MailOrganizerPropRoutines.WriteToLog("cmdOK", "UpperVal: " & Upper)

            ' The stored count is Upper, which matches the slots written from Lower + 1 when the
            ' array starts at 0.
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & "AssocContactCount", CStr(Upper))

            For i = Lower + 1 To Upper
                MailOrganizerPropRoutines.WriteToLog("cmdOK", "Name: " & pieces(i))
                MailOrganizerPropRoutines.WriteToLog("cmdOK", "Tag: " & pieces(i))

                Dim keyname As String

                keyname = m_key & m_RowPrefContactName & CStr(i)
                SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", keyname, Trim(pieces(i)))

                keyname = m_key & m_RowPrefContactTag & CStr(i)
                SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", keyname, Trim(pieces(i)))
            Next i
        End If

        ' Folder settings change only when a folder was picked in this session; slot 1 is
        ' overwritten and the count forced to 1.
        If Not m_pickedFolder Is Nothing Then
            RowCount = 1
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefFolderCount, CStr(1))
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefFolderName & CStr(RowCount), m_Folders)
            FolderEntryId = m_pickedFolder.EntryID
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefFolderEntryId & CStr(RowCount), FolderEntryId)
            FolderStoreId = m_pickedFolder.StoreID
            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefFolderStoreId & CStr(RowCount), FolderStoreId)
        End If

        m_returnVal = True

        Me.Close()


    End Sub

    Private Sub ContactButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ContactButton.Click
        Dim existingNames() As Object
        Dim existingTags() As String
        Dim j As Integer
        Dim existingName As String

        Dim RowCount As Integer
        Dim Recipient As Redemption.SafeRecipient
        Dim SafeRecips As Redemption.SafeRecipients
        Dim x As Integer
        Dim mapiUtils As Redemption.MAPIUtils

        Dim ContactNameText As String
        Dim ContactTagText As String
        Dim bHaveExistingValues As Boolean

        ContactNameText = ""
        ContactTagText = ""

        bHaveExistingValues = False
        If ContactName.Text <> "" Then
            existingNames = MailOrganizerPropRoutines.Parse(ContactName.Text, ";")
            bHaveExistingValues = True
            ' The address stored for each listed entry, found by its name before the picked entries
            ' take the first slots; a typed name stands as its own address.
            ReDim existingTags(UBound(existingNames))
            For j = 1 To UBound(existingNames)
                existingTags(j) = Trim(existingNames(j))
                ' Counts down over the stored slots, and each match overwrites the tag, so the
                ' lowest matching slot wins; if slots 1 and 3 are both "Ann", slot 1's address is
                ' kept.
                For x = CInt(GetSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & "AssocContactCount", "0")) To 1 Step -1
                    If GetSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefContactName & x, "") = Trim(existingNames(j)) Then existingTags(j) = GetSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefContactTag & x, existingTags(j))
                Next x
            Next j
        End If

        mapiUtils = CreateObject("SSOutlook.SSMAPIUtils")
        ' The address book dialog returns the chosen entries or Nothing.
        SafeRecips = mapiUtils.AddressBook(, "Select addresses to associate")
        If SafeRecips IsNot Nothing Then

            If SafeRecips.Count > 0 Then
                ' Set once the picker returns entries, so OK then skips parsing the text box; a
                ' cancelled picker leaves the typed names to OK.
                m_ChooseContactClicked = True
                ' The new text starts from the current text, so picked entries are appended to the
                ' list already shown.
                ContactNameText = ContactName.Text
                ContactTagText = CStr(ContactName.Tag)

            End If

            ' Cleared even when nothing is picked, though the OK handler then reloads it from the
            ' text box.
            m_Contacts = ""

            ' Picked entries take slots 1 to Count, overwriting whatever those slots held; an
            ' entry without a display name uses its address as its name.
            For x = 1 To SafeRecips.Count

                Recipient = SafeRecips.Item(x)
                If Recipient.Name = "" Then
                    SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefContactName & x, Recipient.Address)
                Else
                    SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefContactName & x, Recipient.Name)
                End If

                If ContactNameText <> "" Then
                    ContactNameText = ContactNameText & "; "
                    ContactTagText = ContactTagText & "; "
                End If

                If Recipient.Name = "" Then
                    ContactNameText = ContactNameText & Recipient.Address
                Else
                    ContactNameText = ContactNameText & Recipient.Name
                End If
                ContactTagText = ContactTagText & Recipient.Address

                SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefContactTag & x, Recipient.Address)

                Recipient = Nothing

            Next x

            m_Contacts = ContactNameText

            If SafeRecips.Count > 0 Then
                ContactName.Text = ContactNameText
                ContactName.Tag = ContactTagText
            End If

            ' After the loop x is Count + 1, so RowCount is the number picked, or 0 when none
            ' were.
            RowCount = x - 1

            If bHaveExistingValues Then
                ' The existing names are saved again after the picked ones; with 2 picked and 2
                ' existing, they go to slots 3 and 4 and the count becomes 4.
                RowCount = RowCount + UBound(existingNames)

                For j = 1 To UBound(existingNames)
                    existingName = Trim(existingNames(j))
                    SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefContactName & CStr(j + (x - 1)), existingName)
                    SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & m_RowPrefContactTag & CStr(j + (x - 1)), existingTags(j))
                Next j

            End If

            SaveSetting(YSUtil_GetAppTitle, "MailOrganizer", m_key & "AssocContactCount", CStr(RowCount))

            SafeRecips = Nothing

        End If

        ' Runs whenever the picker object was created, including when the picker returned Nothing.
        mapiUtils.Cleanup()
        mapiUtils = Nothing

    End Sub

End Class

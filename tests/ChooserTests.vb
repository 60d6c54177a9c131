' The folder chooser's jobs: confirmation mode on new mail (M5), Close And File (M6) and the
' chooser's own parts (M7), driven as a user would.
Imports System.IO
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Each test runs inside Ui.Run and scripts every dialog through WhenShown or WhenMessageBox
''' handlers. The handlers are set up before the step that opens the dialog. The outcome is then
''' checked through folder contents (Subjects) and saved settings.
''' </summary>
Public Class ChooserTests

  ''' <summary>
  ''' Delivering one message with PromptOutlookFolder on opens the chooser. The chooser shows the
  ''' sender as "name [address]" and the subject. Picking Projects files the mail there and saves it
  ''' as MRU entry 1, both by path and by entry ID, with "0" as the last tab shown.
  ''' </summary>
  <Fact>
  Public Sub M5_ConfirmationMode_FilesIntoThePickedFolderShowingSenderAndSubject()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 1)
             Setting("PromptOutlookFolder", "True")
             Dim projects = MakeFolder(engine, "\\Mailbox\Inbox\Projects")
             Dim shownFrom As String = Nothing, shownSubject As String = Nothing
             WhenShown(Chooser.Name, Sub(dialog)
                                        shownFrom = Find(Of TextBox)(dialog, "txtEmailFrom").Text
                                        shownSubject = Find(Of TextBox)(dialog, "txtSubject").Text
                                        PickFolder(dialog, "Mailbox\Inbox\Projects")
                                      End Sub)
             Deliver(engine, "Plans")
             ' The sender text proves the chooser combines the display name and SMTP address into
             ' one field rather than showing either alone.
             Assert.Equal({"Ann Smith [ann@example.com]", "Plans"}, {shownFrom, shownSubject})
             Assert.Equal({"Plans"}, Subjects(projects))
             Assert.Equal("\\Mailbox\Inbox\Projects", Setting("MRUFolder1"))
             Assert.Equal(projects.EntryID, Setting("MRUEntryId1"))
             Assert.Equal("0", Setting("LastFolderTabShown"))
           End Sub)
  End Sub

  ''' <summary>
  ''' Cancel on invoice 1 still lets the mail reach Invoices through the keyword rule. Picking the
  ''' Inbox for invoice 2 leaves it in the Inbox, and the rule does not move it.
  ''' </summary>
  <Fact>
  Public Sub M5_ConfirmationMode_CancelOrInboxLeavesTheMessageForTheNextSlot()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 1, 2)
             Setting("PromptOutlookFolder", "True")
             Dim invoices = MakeFolder(engine, "\\Mailbox\Invoices")
             KeywordRule("7", "invoice", invoices)
             ' Each WhenShown call replaces the steps for the next showing, so the two deliveries
             ' get different answers.
             WhenShown(Chooser.Name, Sub(dialog) Click(dialog, "cmdCancel"))
             Deliver(engine, "invoice 1")
             WhenShown(Chooser.Name, Sub(dialog) PickFolder(dialog, "Mailbox\Inbox"))
             Deliver(engine, "invoice 2")
             Assert.Equal({"invoice 1"}, Subjects(invoices))
             Assert.Equal({"invoice 2"}, Subjects(Inbox(engine)))
           End Sub)
  End Sub

  ''' <summary>
  ''' A report with MessageClass REPORT.IPM.Note.NDR gives exactly one message box and stays in the
  ''' Inbox. No chooser handler exists until after it is delivered, so the report must not open the
  ''' chooser. The ordinary message after it must still get the chooser and be filed.
  ''' </summary>
  <Fact>
  Public Sub M5_ConfirmationMode_AReportWithoutSenderLeavesTheChooserForTheNextMessage()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 1)
             Setting("PromptOutlookFolder", "True")
             Dim projects = MakeFolder(engine, "\\Mailbox\Projects")
             Dim errors = 0
             WhenMessageBox(Sub(box)
                              errors += 1
                              box.Close()
                            End Sub)
             ' The headers argument adds a raw header line, which is what marks this message as a
             ' non-delivery report.
             Deliver(engine, "Undeliverable: Plans", headers:="MessageClass: REPORT.IPM.Note.NDR")
             WhenShown(Chooser.Name, Sub(dialog) PickFolder(dialog, "Mailbox\Projects"))
             Deliver(engine, "Plans")
             Assert.Equal(1, errors)
             Assert.Equal({"Plans"}, Subjects(projects))
             Assert.Equal({"Undeliverable: Plans"}, Subjects(Inbox(engine)))
           End Sub)
  End Sub

  ''' <summary>
  ''' cmdModule1 is the Close And File button on the item window. A cancelled chooser leaves the
  ''' window open and the mail in the Inbox. A picked folder moves the mail there and disposes the
  ''' window.
  ''' </summary>
  <Fact>
  Public Sub M6_CloseAndFile_FilesTheMailAndClosesItsWindow()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             engine.ExplorerOpen()
             Dim projects = MakeFolder(engine, "\\Mailbox\Projects")
             Dim mail = Deliver(engine, "Plans")
             Dim window As New ElnetoEngine.InspectorForm(engine, mail)
             ' The window must be shown so that its inspector is Outlook's active one, which the
             ' next assert checks before the button is used.
             window.Show()
             Assert.Same(window.Inspector, engine.olApp.ActiveInspector())
             WhenShown(Chooser.Name, Sub(dialog) Click(dialog, "cmdCancel"))
             Click(window, "cmdModule1")
             Assert.True(window.Visible)
             Assert.Equal({"Plans"}, Subjects(Inbox(engine)))
             WhenShown(Chooser.Name, Sub(dialog) PickFolder(dialog, "Mailbox\Projects"))
             Click(window, "cmdModule1")
             Assert.True(window.IsDisposed)
             Assert.Equal({"Plans"}, Subjects(projects))
             Assert.Empty(Subjects(Inbox(engine)))
           End Sub)
  End Sub

  ''' <summary>
  ''' An item delivered into the Calendar folder gets no cmdModule1 at all, while plain mail gets a
  ''' button reading Close And File. A meeting request (IPM.Schedule.Meeting.Request) is still
  ''' offered the button, and it is filed and closed like mail.
  ''' </summary>
  <Fact>
  Public Sub M6_CloseAndFile_IsOfferedOnlyForMailAndFilesAMeetingRequest()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim calendar = MakeFolder(engine, "\\Mailbox\Calendar")
             Dim window As New ElnetoEngine.InspectorForm(engine, Deliver(engine, "Meeting", folder:=calendar))
             Assert.Empty(window.Controls.Find("cmdModule1", True))
             ' This second window is never shown; only its button text is read.
             Assert.Equal("Close And File", Find(Of Button)(New ElnetoEngine.InspectorForm(engine, Deliver(engine, "Mail")), "cmdModule1").Text)
             Dim projects = MakeFolder(engine, "\\Mailbox\Projects")
             Dim meeting As New ElnetoEngine.InspectorForm(engine, Deliver(engine, "Review", headers:="MessageClass: IPM.Schedule.Meeting.Request"))
             meeting.Show()
             WhenShown(Chooser.Name, Sub(dialog) PickFolder(dialog, "Mailbox\Projects"))
             Click(meeting, "cmdModule1")
             Assert.True(meeting.IsDisposed)
             Assert.Equal({"Review"}, Subjects(projects))
           End Sub)
  End Sub

  ''' <summary>Opens the chooser the way Close And File does, runs the steps on it, and gives
  ''' the folder it returned.</summary>
  Private Function Choose(engine As ElnetoEngine.Engine, steps As Action(Of Form)) As ElnetoShared.CFolder
    ' Each call delivers a new "Plans" message, so two calls in one test work on two separate
    ' mails.
    WhenShown(Chooser.Name, steps)
    Return MailOrganizer.IncomingMailOrganizerShared.GlobalShared.PickOutlookFolder(engine.olApp, Deliver(engine, "Plans"))
  End Function

  ''' <summary>
  ''' The tree's roots are the stores, Mailbox then Public. A store's subfolders are not loaded
  ''' until it is expanded. Before Expand, Public holds only the placeholder node "Expanding
  ''' Subfolders...", and after it holds the real 2025 node. The Inbox node is drawn bold, and
  ''' picking Public\2025\Q1 returns that folder.
  ''' </summary>
  <Fact>
  Public Sub M7_ExploreTree_ShowsStoresLoadsOnExpandAndMarksTheInbox()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             MakeFolder(engine, "\\Public\2025\Q1")
             MakeFolder(engine, "\\Mailbox\Inbox\Projects")
             Dim roots As String() = Nothing, archiveBefore As String() = Nothing, archiveAfter As String() = Nothing, bold As Boolean
             Dim folder = Choose(engine, Sub(dialog)
                                           Dim tree = Find(Of TreeView)(dialog, "TreeView1")
                                           roots = tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                                           Dim archive = tree.Nodes(1)
                                           archiveBefore = archive.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                                           archive.Expand()
                                           archiveAfter = archive.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                                           Dim inbox = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Inbox")
                                           bold = inbox.NodeFont IsNot Nothing AndAlso inbox.NodeFont.Bold
                                           PickFolder(dialog, "Public\2025\Q1")
                                         End Sub)
             Assert.Equal({"Mailbox", "Public"}, roots)
             Assert.Equal({"Expanding Subfolders..."}, archiveBefore)
             Assert.Equal({"2025"}, archiveAfter)
             Assert.True(bold)
             Assert.Equal("Q1", folder.Name)
             ' Calling MakeFolder again on an existing path gives the same folder, so its entry ID
             ' can be compared with the one returned.
             Assert.Equal(MakeFolder(engine, "\\Public\2025\Q1").EntryID, folder.EntryId)
           End Sub)
  End Sub

  ''' <summary>
  ''' MRU slot 1 names a folder that is gone before the chooser opens. That entry is dropped and
  ''' slot 2 moves up, so txtMRUFolder1 shows Projects and double-clicking it returns Projects. The
  ''' settings are saved back with Projects first and no second entry.
  ''' </summary>
  <Fact>
  Public Sub M7_MruList_DoubleClickReturnsTheFolderAndDeadEntriesCloseUp()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim projects = MakeFolder(engine, "\\Mailbox\Projects")
             Dim gone = MakeFolder(engine, "\\Mailbox\Gone")
             Setting("MRUFolder1", "\\Mailbox\Gone")
             Setting("MRUEntryId1", gone.EntryID)
             Setting("MRUFolder2", "\\Mailbox\Projects")
             Setting("MRUEntryId2", projects.EntryID)
             Setting("MRUStoreId2", projects.StoreID)
             ' Folders are directories under MailboxRoot, so deleting the directory leaves the
             ' saved MRU entry pointing at nothing.
             Directory.Delete(Path.Combine(MailboxRoot, "Mailbox", "Gone"))
             Dim shown As String = Nothing
             Dim folder = Choose(engine, Sub(dialog)
                                           shown = Find(Of TextBox)(dialog, "txtMRUFolder1").Text
                                           ' OnDoubleClick is protected, so it is invoked by
                                           ' reflection to raise DoubleClick as a user's
                                           ' double-click would.
                                           Find(Of TextBox)(dialog, "txtMRUFolder1").GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of TextBox)(dialog, "txtMRUFolder1"), {EventArgs.Empty})
                                         End Sub)
             Assert.Equal("\\Mailbox\Projects", shown)
             Assert.Equal(projects.EntryID, folder.EntryId)
             ' If(..., "") lets a missing MRUFolder2 setting compare equal to an empty one.
             Assert.Equal({"\\Mailbox\Projects", ""}, {Setting("MRUFolder1"), If(Setting("MRUFolder2"), "")})
             ' A listed folder that is gone by the time it is picked: the user is told, and the
             ' dialog stays open for another choice.
             Dim errors = 0, stayedOpen As Boolean
             folder = Choose(engine, Sub(dialog)
                                       Directory.Delete(Path.Combine(MailboxRoot, "Mailbox", "Projects"))
                                       ' Two message boxes come in a row. The second handler is
                                       ' registered from inside the first so that each box is
                                       ' answered in turn, and errors ends at 2.
                                       WhenMessageBox(Sub(box)
                                                        errors += 1
                                                        WhenMessageBox(Sub(second)
                                                                         errors += 1
                                                                         second.Close()
                                                                       End Sub)
                                                        box.Close()
                                                      End Sub)
                                       Find(Of TextBox)(dialog, "txtMRUFolder1").GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of TextBox)(dialog, "txtMRUFolder1"), {EventArgs.Empty})
                                       stayedOpen = dialog.Visible
                                       PickFolder(dialog, "Mailbox\Inbox")
                                     End Sub)
             Assert.Equal(2, errors)
             Assert.True(stayedOpen)
             Assert.Equal(Inbox(engine).EntryID, folder.EntryId)
           End Sub)
  End Sub

  ''' <summary>
  ''' MyFolderList.xml in the app-data folder is a rowset XML file whose z:row FolderPath values
  ''' fill the Search tab's list. The apostrophe in Bob's is written in the file as the text
  ''' Chr$(39), yet the list must show a plain apostrophe. Typing narrows the list, clearing it
  ''' restores every entry, and matching ignores case: "'S PROJ" keeps only Bob's Projects. OK on
  ''' the selected entry files the mail there and records tab "1" as the last shown.
  ''' </summary>
  <Fact>
  Public Sub M7_SearchTab_ListsTheSavedFoldersNarrowsThemAsTypedAndFilesIntoThePickedOne()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 1)
             Setting("PromptOutlookFolder", "True")
             Dim projects = MakeFolder(engine, "\\Mailbox\Bob's Projects")
             File.WriteAllText(Path.Combine(ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder(False), "MyFolderList.xml"),
               "<xml xmlns:s='uuid:BDC6E3F0-6DA3-11d1-A2A3-00AA00C14882' xmlns:rs='urn:schemas-microsoft-com:rowset' xmlns:z='#RowsetSchema'>" &
               "<rs:data><z:row FolderPath='\\Mailbox\Inbox'/><z:row FolderPath='\\Mailbox\BobChr$(39)s Projects'/><z:row FolderPath='\\Mailbox\Invoices'/></rs:data></xml>")
             Dim listed As String() = Nothing, narrowed As String() = Nothing, cleared As String() = Nothing
             WhenShown(Chooser.Name, Sub(dialog)
                                       Find(Of TabControl)(dialog, "vsIndexTab1").SelectedIndex = 1
                                       Dim list = Find(Of ListBox)(dialog, "lstSearchResults")
                                       Dim searchFor = Find(Of TextBox)(dialog, "txtSearchFor")
                                       listed = list.Items.Cast(Of String)().ToArray()
                                       searchFor.Text = "in"
                                       searchFor.Text = ""
                                       cleared = list.Items.Cast(Of String)().ToArray()
                                       ' Upper case on purpose, to show the match ignores case
                                       ' against "Bob's Projects".
                                       searchFor.Text = "'S PROJ"
                                       narrowed = list.Items.Cast(Of String)().ToArray()
                                       list.SelectedIndex = 0
                                       Click(dialog, "cmdOK")
                                     End Sub)
             Deliver(engine, "Plans")
             Assert.Equal({"\\Mailbox\Inbox", "\\Mailbox\Bob's Projects", "\\Mailbox\Invoices"}, listed)
             Assert.Equal(listed, cleared)
             Assert.Equal({"\\Mailbox\Bob's Projects"}, narrowed)
             Assert.Equal({"Plans"}, Subjects(projects))
             Assert.Equal({"\\Mailbox\Bob's Projects", "1"}, {Setting("MRUFolder1"), Setting("LastFolderTabShown")})
           End Sub)
  End Sub

  ''' <summary>
  ''' cmdNewFolder opens frmNewOutlookFolder, and with no node picked first its parent reads Inbox
  ''' and its kind Mail Items. Naming it Receipts makes Mailbox\Inbox\Receipts and selects the new
  ''' node in the tree, so OK returns the new folder.
  ''' </summary>
  <Fact>
  Public Sub M7_NewFolder_IsMadeUnderTheInboxInTheStoreAndTheTree()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim labels As String() = Nothing
             Dim folder = Choose(engine, Sub(dialog)
                                           ' This handler is registered inside the chooser's steps
                                           ' because the naming dialog can only open from the
                                           ' chooser.
                                           WhenShown("frmNewOutlookFolder", Sub(named)
                                                                              labels = {Find(Of Label)(named, "lblNewOutlookFolderParent").Text, Find(Of Label)(named, "lblNewOutlookFolderHolds").Text}
                                                                              Find(Of TextBox)(named, "txtNewOutlookFolderName").Text = "Receipts"
                                                                              Click(named, "cmdOk")
                                                                            End Sub)
                                           Click(dialog, "cmdNewFolder")
                                           Assert.Equal("Receipts", Find(Of TreeView)(dialog, "TreeView1").SelectedNode.Text)
                                           Click(dialog, "cmdOK")
                                         End Sub)
             Assert.Equal({"Inbox", "Mail Items"}, labels)
             Assert.Equal(MakeFolder(engine, "\\Mailbox\Inbox\Receipts").EntryID, folder.EntryId)
           End Sub)
  End Sub

  <Fact>
  Public Sub M7_DeleteTheEmail_FilesIntoDeletedItemsAndCancelReturnsNothing()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             ' cmdDeleteTheEmail returns Outlook's default Deleted Items folder as the choice.
             Dim deleted = Choose(engine, Sub(dialog) Click(dialog, "cmdDeleteTheEmail"))
             Assert.Equal(engine.olApp.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems).EntryID, deleted.EntryId)
             ' With no saved folder list, typing in Search For changes nothing (no error box).
             Assert.Null(Choose(engine, Sub(dialog)
                                          Find(Of TextBox)(dialog, "txtSearchFor").Text = "x"
                                          Click(dialog, "cmdCancel")
                                        End Sub))
           End Sub)
  End Sub

  ''' <summary>
  ''' A chooser the caller creates, with SingleFolderOnly False, is shown twice through ShowIt. Each
  ''' time, checking Q2 in the tree makes it the only returned CFolder. listed is 1 on both
  ''' showings, so showing again does not add the saved folder list a second time.
  ''' </summary>
  <Fact>
  Public Sub M7_AChooserItsCallerMakes_ShowsAgainWithItsListsAndReturnsTheCheckedFolders()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             MakeFolder(engine, "\\Mailbox\Inbox\Q1")
             MakeFolder(engine, "\\Mailbox\Inbox\Q2")
             File.WriteAllText(Path.Combine(ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder(False), "MyFolderList.xml"),
               "<xml xmlns:rs='urn:schemas-microsoft-com:rowset' xmlns:z='#RowsetSchema'><rs:data><z:row FolderPath='\\Mailbox\Inbox\Q1'/></rs:data></xml>")
             Dim dialog As New MailOrganizer.IncomingMailOrganizerShared.frmChooseOutlookFolders4 With {.Application = engine.olApp, .SingleFolderOnly = False}
             For showing = 1 To 2
               ' This starts at -1 so that a showing whose handler never ran fails the count
               ' assert.
               Dim listed = -1
               WhenShown(Chooser.Name, Sub(shown)
                                         listed = Find(Of ListBox)(shown, "lstSearchResults").Items.Count
                                         Dim inbox = Find(Of TreeView)(shown, "TreeView1").Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Inbox")
                                         inbox.Expand()
                                         inbox.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Q2").Checked = True
                                         Click(shown, "cmdOK")
                                       End Sub)
               Assert.Equal({"Q2"}, dialog.ShowIt().Cast(Of ElnetoShared.CFolder)().Select(Function(f) f.Name).ToArray())
               Assert.Equal(1, listed)
             Next
           End Sub)
  End Sub

  ''' <summary>
  ''' With UseNativeOutlookPickFolders set to 1 under the settings key given as the third argument,
  ''' a dialog titled Select Folder is shown instead of the chooser. The folder picked in its list
  ''' is the one returned.
  ''' </summary>
  <Fact>
  Public Sub M7_NativePick_UsesOutlooksPickFolderWhenSet()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim projects = MakeFolder(engine, "\\Mailbox\Projects")
             Setting("UseNativeOutlookPickFolders", "1", "ElnetoSoftware")
             WhenShown("Select Folder", Sub(dialog) PickInList(dialog, "\\Mailbox\Projects"))
             Assert.Equal(projects.EntryID, MailOrganizer.IncomingMailOrganizerShared.GlobalShared.PickOutlookFolder(engine.olApp, Deliver(engine, "Plans")).EntryId)
           End Sub)
  End Sub

End Class

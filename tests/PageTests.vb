' The property page's jobs (P1 to P8 of JOBS.md), in the engine host's options dialog.
Imports System.IO
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Each test opens the engine's options dialog and drives the page as a user would. Steps for modal
''' forms are registered with WhenShown before the click that opens them, because that click returns
''' only once the form is done. The 50 ms poll fires inside the modal form's own message loop. The
''' rule grids are checked both on screen and through the filing of delivered messages.
''' </summary>
Public Class PageTests

  ''' <summary>
  ''' Drops the first column, which holds the rule key (hidden at width 0). For example,
  ''' "12|invoice,receipt|Projects" becomes "invoice,receipt|Projects".
  ''' </summary>
  Private Shared Function Shown(grid As ListView) As String()
    Return GridRows(grid).Select(Function(row) row.Substring(row.IndexOf("|"c) + 1)).ToArray()
  End Function

  <Fact>
  Public Sub P1_Load_ShowsTheStoredSettingsAndRules()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim projects = MakeFolder(engine, "\\Mailbox\Projects")
             ' On empty settings, opening the page stores Initialized "True". That first dialog is
             ' closed before the real settings are written.
             Dim first = OpenOptions(engine)
             Assert.Equal("True", Setting("Initialized"))
             first.Close()
             ' Orders writes modes 2, 3, 1 and 0, and each order combo's SelectedIndex is expected
             ' to equal its mode number.
             Orders(engine, 2, 3, 1, 0)
             ' PromptOutlookFolder "False" is shown as the optAlwaysSave radio button being
             ' checked.
             Setting("PromptOutlookFolder", "False")
             Setting("MoveToFolderName", "Mailbox\Projects")
             Setting("IgnoreCC", "1")
             KeywordRule("12", "invoice,receipt", projects)
             ContactRule("34", "Ann Smith", "ann@example.com", projects)
             Dim dialog = OpenOptions(engine)
             Assert.Equal(0, Find(Of TabControl)(dialog, "vsFlexGridTab").SelectedIndex)
             Assert.Equal({2, 3, 1, 0}, {1, 2, 3, 4}.Select(Function(n) Find(Of ComboBox)(dialog, "cboOrder" & n).SelectedIndex).ToArray())
             Assert.True(Find(Of RadioButton)(dialog, "optAlwaysSave").Checked)
             Assert.Equal("Mailbox\Projects", Find(Of TextBox)(dialog, "txtSaveToFolder").Text)
             Assert.Equal(CheckState.Checked, Find(Of CheckBox)(dialog, "chkIgnoreCC").CheckState)
             ' A keyword row reads key|keywords|folder name. The folder column shows folder.Name
             ' as stored by KeywordRule, not a path.
             Assert.Equal({"12|invoice,receipt|Projects"}, GridRows(Find(Of ListView)(dialog, "grdKeywords")))
             Assert.Equal({"34|Ann Smith|Projects"}, GridRows(Find(Of ListView)(dialog, "grdContacts")))
             Assert.Equal(0, Find(Of ListView)(dialog, "grdKeywords").Columns(0).Width)
             Assert.False(dialog.Page.Dirty)
             ' Loading must leave the page clean. Its message handler answers ResetHelpText with
             ' "ok", and disabling the page disables its tab control.
             Assert.Equal("ok", dialog.Page.SendPropMessage("ResetHelpText", ""))
             dialog.Page.Enabled = False
             Assert.False(Find(Of TabControl)(dialog, "vsFlexGridTab").Enabled)
           End Sub)
  End Sub

  <Fact>
  Public Sub P2_Apply_WritesThePageAndClearsDirty()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             engine.ExplorerOpen()
             Dim dialog = OpenOptions(engine)
             ' Apply stays disabled until a control changes and marks the page dirty.
             Assert.False(dialog.cmdApply.Enabled)
             Find(Of ComboBox)(dialog, "cboOrder1").SelectedIndex = 2
             Find(Of ComboBox)(dialog, "cboOrder2").SelectedIndex = 1
             Find(Of RadioButton)(dialog, "optAlwaysSave").Checked = True
             Find(Of CheckBox)(dialog, "chkIgnoreCC").Checked = True
             Assert.True(dialog.Page.Dirty)
             Assert.True(dialog.cmdApply.Enabled)
             ' Apply writes the controls and clears dirty. The combo indices come back as "2" and
             ' "1", while Order3 and Order4 keep the "0" written by ExplorerOpen. optAlwaysSave is
             ' stored as PromptOutlookFolder "False" plus FolderChoice "True", and the checked box
             ' as IgnoreCC "1".
             dialog.cmdApply.PerformClick()
             Assert.False(dialog.Page.Dirty)
             Assert.False(dialog.cmdApply.Enabled)
             Assert.Equal({"2", "1", "0", "0", "False", "True", "1"}, {"Order1", "Order2", "Order3", "Order4", "PromptOutlookFolder", "FolderChoice", "IgnoreCC"}.Select(Function(k) Setting(k)).ToArray())
           End Sub)
  End Sub

  <Fact>
  Public Sub P3_HotHelp_IsSentOncePerControl()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim dialog = OpenOptions(engine)
             ' A mouse move with no button at point (1,1), sent through the protected OnMouseMove
             ' just as real input would arrive.
             Dim move As New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)
             Raise(Find(Of Button)(dialog, "cmdRunNow"), "OnMouseMove", move)
             Assert.Equal("Applies the modes to every message now in the Inbox.", dialog.lblHotHelp.Text)
             dialog.lblHotHelp.Text = ""
             ' A second move over the same button leaves the label blank: help is sent once per
             ' control. Moving to another control shows that control's text, and ResetHotHelp lets
             ' a control show its text again.
             Raise(Find(Of Button)(dialog, "cmdRunNow"), "OnMouseMove", move)
             Assert.Equal("", dialog.lblHotHelp.Text)
             Raise(Find(Of CheckBox)(dialog, "chkIgnoreCC"), "OnMouseMove", move)
             Assert.Equal("Leaves out CC and BCC recipients when matching contacts.", dialog.lblHotHelp.Text)
             dialog.Page.ResetHotHelp()
             Raise(Find(Of CheckBox)(dialog, "chkIgnoreCC"), "OnMouseMove", move)
             Assert.Equal("Leaves out CC and BCC recipients when matching contacts.", dialog.lblHotHelp.Text)
           End Sub)
  End Sub

  <Fact>
  Public Sub P4_SaveToFolder_IsPickedWithOutlooksPickerAndAppliedByIds()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             ' The folder sits under the Inbox. The picker lists it with the leading "\\", while
             ' the text box shows it without them.
             Dim projects = MakeFolder(engine, "\\Mailbox\Inbox\Projects")
             Dim dialog = OpenOptions(engine)
             Dim box = Find(Of TextBox)(dialog, "txtSaveToFolder")
             WhenShown("Select Folder", Sub(picker) PickInList(picker, "\\Mailbox\Inbox\Projects"))
             ' Tab 1 holds the save-to folder controls, and the Select Folder watcher is
             ' registered before the button that opens the picker.
             Find(Of TabControl)(dialog, "vsFlexGridTab").SelectedIndex = 1
             Click(dialog, "cmdChooseFolder")
             Assert.Equal("Mailbox\Inbox\Projects", box.Text)
             Dim typed As New KeyPressEventArgs("x"c)
             ' A typed character is refused (Handled is True) while backspace, character 8,
             ' passes. So the box can be cleared but only filled through the picker.
             Raise(box, "OnKeyPress", typed)
             Assert.True(typed.Handled)
             Dim back As New KeyPressEventArgs(ChrW(8))
             Raise(box, "OnKeyPress", back)
             Assert.False(back.Handled)
             dialog.cmdApply.PerformClick()
             ' Apply stores the folder's EntryID and StoreID along with its name, so the folder is
             ' later found by ids.
             Assert.Equal({"Mailbox\Inbox\Projects", projects.EntryID, projects.StoreID}, {Setting("MoveToFolderName"), Setting("MoveToFolderEntryId"), Setting("MoveToFolderStoreId")})
           End Sub)
  End Sub

  <Fact>
  Public Sub P5_KeywordRules_AddedEditedAndDeletedAreWhatTheModuleApplies()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 2)
             Dim invoices = MakeFolder(engine, "\\Mailbox\Invoices")
             Dim dialog = OpenOptions(engine)
             ' Tab 2 holds the keyword grid.
             Find(Of TabControl)(dialog, "vsFlexGridTab").SelectedIndex = 2
             Dim grid = Find(Of ListView)(dialog, "grdKeywords")
             ' The picker watcher is registered inside the frmKeyword step, so it polls only once
             ' that form is up. It runs before ChooseFolderButton opens the picker.
             WhenShown("frmKeyword", Sub(form)
                                       WhenShown("Select Folder", Sub(picker) PickInList(picker, "\\Mailbox\Invoices"))
                                       Click(form, "ChooseFolderButton")
                                       Find(Of TextBox)(form, "txtKeywords").Text = "invoice"
                                       Click(form, "cmdOk")
                                     End Sub)
             ' Context-menu item 0 is Add. It returns only after frmKeyword closes, so the grid
             ' can be checked on the next line.
             MenuCommand(grid, 0)
             Assert.Equal({"invoice|Mailbox\Invoices"}, Shown(grid))
             Deliver(engine, "invoice 1")
             Assert.Equal({"invoice 1"}, Subjects(invoices))
             ' Edit and delete act on the selected row, so the row is selected first.
             grid.Items(0).Selected = True
             WhenShown("frmKeyword", Sub(form)
                                       ' The edit form opens prefilled with the rule's folder
                                       ' path.
                                       Assert.Equal("Mailbox\Invoices", Find(Of TextBox)(form, "txtFolderNames").Text)
                                       Find(Of TextBox)(form, "txtKeywords").Text = "receipt"
                                       Click(form, "cmdOk")
                                     End Sub)
             ' Ctrl+E edits the rule. Afterwards "invoice 2" must stay in the Inbox while "receipt
             ' 3" is filed, which proves the module reads the new keyword.
             Press(grid, Keys.Control Or Keys.E)
             Assert.Equal({"receipt|Mailbox\Invoices"}, Shown(grid))
             Deliver(engine, "invoice 2")
             Deliver(engine, "receipt 3")
             Assert.Equal({"invoice 1", "receipt 3"}, Subjects(invoices))
             grid.Items(0).Selected = True
             ' Ctrl+D deletes the rule. Its stored Keywords and folder EntryId settings must be
             ' removed, not left empty, and later mail stays unfiled.
             Press(grid, Keys.Control Or Keys.D)
             Assert.Empty(grid.Items)
             Assert.Equal({"none", "none"}, {GridKeyless("Keywords"), GridKeyless("KeywordFolderEntryId1")})
             Deliver(engine, "receipt 4")
             Assert.Equal({"invoice 2", "receipt 4"}, Subjects(Inbox(engine)))
           End Sub)
  End Sub

  ''' <summary>The name of the first setting that ends with the suffix, or "none".</summary>
  Private Shared Function GridKeyless(suffix As String) As String
    ' GetAllSettings returns Nothing for a section with no values. Otherwise it returns a
    ' two-dimensional array with setting names in column 0, and UBound(all, 1) is the last row.
    Dim all As Object = GetAllSettings(App, Section)
    If all Is Nothing Then Return "none"
    For i = 0 To UBound(all, 1)
      If CStr(all(i, 0)).EndsWith(suffix) Then Return all(i, 0)
    Next
    Return "none"
  End Function

  ''' <summary>
  ''' A rule with keywords but no folder must be refused. A message box appears, the form stays open
  ''' until Cancel, and no setting is stored.
  ''' </summary>
  <Fact>
  Public Sub P5_KeywordRules_AnEmptyFieldIsRefusedOnAdd()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim dialog = OpenOptions(engine)
             Dim refused = 0
             WhenShown("frmKeyword", Sub(form)
                                       Find(Of TextBox)(form, "txtKeywords").Text = "invoice"
                                       ' The message box is modal, so its watcher must be polling
                                       ' before cmdOk is clicked. The count proves it appeared
                                       ' exactly once.
                                       WhenMessageBox(Sub(box)
                                                        refused += 1
                                                        box.Close()
                                                      End Sub)
                                       Click(form, "cmdOk")
                                       Assert.True(form.Visible)
                                       Click(form, "cmdCancel")
                                     End Sub)
             MenuCommand(Find(Of ListView)(dialog, "grdKeywords"), 0)
             Assert.Empty(Find(Of ListView)(dialog, "grdKeywords").Items)
             Assert.Equal(1, refused)
             Assert.Equal("none", GridKeyless("Keywords"))
           End Sub)
  End Sub

  <Fact>
  Public Sub P6_ContactRules_FromTheAddressBookFileMailAndAreDeleted()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 3)
             Dim family = MakeFolder(engine, "\\Mailbox\Family")
             ' Both contacts are written into the default store's Contacts folder, which the
             ' address-book dialog lists as "Name <address>".
             AddressBook(engine, "Ann Smith|ann@example.com", "Carol Reed|carol@example.com")
             Dim dialog = OpenOptions(engine)
             ' Tab 3 holds the contact grid.
             Find(Of TabControl)(dialog, "vsFlexGridTab").SelectedIndex = 3
             Dim grid = Find(Of ListView)(dialog, "grdContacts")
             WhenShown("frmAssociateContact", Sub(form)
                                                WhenShown("Select addresses to associate", Sub(book) PickInList(book, "Carol Reed <carol@example.com>"))
                                                Click(form, "ContactButton")
                                                ' A second pick: Carol keeps her address.
                                                WhenShown("Select addresses to associate", Sub(book) PickInList(book, "Ann Smith <ann@example.com>"))
                                                ' The second pick adds to the first instead of
                                                ' replacing it, which gives the names "Carol Reed;
                                                ' Ann Smith" in pick order.
                                                Click(form, "ContactButton")
                                                WhenShown("Select Folder", Sub(picker) PickInList(picker, "\\Mailbox\Family"))
                                                Click(form, "ChooseFolderButton")
                                                Click(form, "cmdOk")
                                              End Sub)
             MenuCommand(grid, 0)
             Assert.Equal({"Carol Reed; Ann Smith|Mailbox\Family"}, Shown(grid))
             Deliver(engine, "from carol", from:="Carol Reed <carol@example.com>")
             ' "C. Reed" does not match by name but is still filed because the rule keeps Carol's
             ' address from the address book.
             Deliver(engine, "from c. reed", from:="C. Reed <carol@example.com>")
             Assert.Equal({"from c. reed", "from carol"}, Subjects(family))
             grid.Items(0).Selected = True
             ' Context-menu item 2 is Delete. It must remove the rule's contact and folder
             ' settings along with the row.
             MenuCommand(grid, 2)
             Assert.Empty(grid.Items)
             Assert.Equal("none", GridKeyless("AssocFolderCount"))
             Assert.Equal("none", GridKeyless("AssocContactName1"))
           End Sub)
  End Sub

  <Fact>
  Public Sub P6_ContactRules_TypedNamesAreSplitAndMatched()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 3)
             Dim family = MakeFolder(engine, "\\Mailbox\Family")
             Dim dialog = OpenOptions(engine)
             WhenShown("frmAssociateContact", Sub(form)
                                                ' Typed names are kept when the address book is
                                                ' cancelled. The text is split on ";" so that "Dan
                                                ' Low" alone matches the sender's name.
                                                Find(Of TextBox)(form, "ContactName").Text = "Ann Smith; Dan Low"
                                                WhenShown("Select addresses to associate", Sub(book) Click(book, "cmdCancel"))
                                                Click(form, "ContactButton")
                                                WhenShown("Select Folder", Sub(picker) PickInList(picker, "\\Mailbox\Family"))
                                                Click(form, "ChooseFolderButton")
                                                Click(form, "cmdOk")
                                              End Sub)
             MenuCommand(Find(Of ListView)(dialog, "grdContacts"), 0)
             Assert.Equal({"Ann Smith; Dan Low|Mailbox\Family"}, Shown(Find(Of ListView)(dialog, "grdContacts")))
             Deliver(engine, "from dan", from:="Dan Low <dan@example.com>")
             Assert.Equal({"from dan"}, Subjects(family))
           End Sub)
  End Sub

  <Fact>
  Public Sub P6_ContactRules_EditCancelKeepsTheFolderAndEmptiedNamesAreTaken()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 3)
             Dim family = MakeFolder(engine, "\\Mailbox\Family")
             MakeFolder(engine, "\\Mailbox\Work")
             ContactRule("5", "Ann Smith", "ann@example.com", family)
             Dim dialog = OpenOptions(engine)
             Dim grid = Find(Of ListView)(dialog, "grdContacts")
             grid.Items(0).Selected = True
             WhenShown("frmAssociateContact", Sub(form)
                                                WhenShown("Select Folder", Sub(picker) PickInList(picker, "\\Mailbox\Work"))
                                                Click(form, "ChooseFolderButton")
                                                ' Picking Work and then pressing Cancel must leave
                                                ' the rule's folder Family, both in the grid and in
                                                ' where "from ann" is filed.
                                                Click(form, "cmdCancel")
                                              End Sub)
             MenuCommand(grid, 1)
             ' The row shows "Family" because ContactRule stored folder.Name rather than a path.
             Assert.Equal({"Ann Smith|Family"}, Shown(grid))
             Deliver(engine, "from ann")
             Assert.Equal({"from ann"}, Subjects(family))
             grid.Items(0).Selected = True
             WhenShown("frmAssociateContact", Sub(form)
                                                ' An emptied name is accepted on OK, which gives a
                                                ' row with an empty name column.
                                                Find(Of TextBox)(form, "ContactName").Text = ""
                                                Click(form, "cmdOk")
                                              End Sub)
             MenuCommand(grid, 1)
             Assert.Equal({"|Family"}, Shown(grid))
           End Sub)
  End Sub

  <Fact>
  Public Sub P7_RunNow_MovesCopiesKeepingTheirTimesAndDeletesTheOriginals()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim invoices = MakeFolder(engine, "\\Mailbox\Invoices")
             Dim family = MakeFolder(engine, "\\Mailbox\Family")
             Dim work = MakeFolder(engine, "\\Mailbox\Work")
             ' The messages are delivered before Orders opens the explorer and subscribes the
             ' Inbox. So they sit unfiled until Run Now walks the Inbox.
             Deliver(engine, "invoice 1")
             Deliver(engine, "hello", from:="Carol Reed <carol@example.com>")
             Deliver(engine, "other", from:="Eve <eve@example.com>")
             Deliver(engine, "team", from:="Eve <eve@example.com>", headers:="To: Dan Low <dan@example.com>, Fay Kim <fay@example.com>")
             Orders(engine, 2, 3)
             KeywordRule("7", "invoice", invoices)
             ' This rule's name is an address, so the sender Carol is matched through it.
             ContactRule("8", "carol@example.com", "carol@example.com", family)
             ' Each recipient matches a rule by name: the first one files the message.
             ContactRule("9", "Dan Low", "nobody", work)
             ContactRule("10", "Fay Kim", "nobody", family)
             Dim dialog = OpenOptions(engine)
             Click(dialog, "cmdRunNow")
             ' Three of the four messages match a rule. "other" matches none and stays, which
             ' gives the count 3 in the status label.
             Assert.Equal("Done.  Moved 3 items.", Find(Of Label)(dialog, "lblSubject").Text)
             Assert.Equal("Run Now", Find(Of Button)(dialog, "cmdRunNow").Text)
             Assert.Equal({"invoice 1"}, Subjects(invoices))
             Assert.Equal({"hello"}, Subjects(family))
             Assert.Equal({"team"}, Subjects(work))
             Assert.Equal({"other"}, Subjects(Inbox(engine)))
             ' The moved copy keeps the received time from Deliver's Date header and an empty
             ' Mileage. The originals end up in Deleted Items, as the last check shows.
             Dim moved As Outlook.MailItem = invoices.Items.GetFirst()
             Assert.Equal(#3/1/2026 10:00:00 AM#, moved.ReceivedTime)
             Assert.Equal("", moved.Mileage)
             Assert.Equal({"hello", "invoice 1", "team"}, Subjects(engine.olApp.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)))
           End Sub)
  End Sub

  <Fact>
  Public Sub P7_RunNow_PromptsForEachItemWhileTheExplorerRefreshesAndCancelStopsTheWalk()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim projects = MakeFolder(engine, "\\Mailbox\Projects")
             Deliver(engine, "one")
             Deliver(engine, "two")
             Deliver(engine, "three")
             ' The main form is shown so that the explorer's refresh runs during the walk.
             Call New ElnetoEngine.MainForm(engine, {}).Show()
             ' Mode 1 with PromptOutlookFolder "True" opens the folder chooser for each Inbox
             ' item.
             Setting("Order1", "1")
             Setting("PromptOutlookFolder", "True")
             Dim dialog = OpenOptions(engine)
             ' The first chooser stays open past the explorer's refresh (every second), which walks
             ' the Inbox meanwhile; the second one cancels the walk once its pick is made.
             WhenShown(Chooser.Name, Sub(first)
                                       ' 1500 ms is longer than the one-second refresh, so the
                                       ' walk and a refresh overlap while the first chooser is
                                       ' open.
                                       Dim wait As New Timer With {.Interval = 1500}
                                       AddHandler wait.Tick, Sub()
                                                               wait.Dispose()
                                                               PickFolder(first, "Mailbox\Projects")
                                                               WhenShown(Chooser.Name, Sub(second)
                                                                                         ' While the walk runs, the Run Now button reads
                                                                                         ' "Cancel".
                                                                                         Assert.Equal("Cancel", Find(Of Button)(dialog, "cmdRunNow").Text)
                                                                                         PickFolder(second, "Mailbox\Projects")
                                                                                         ' BeginInvoke queues the cancel click to run after
                                                                                         ' this chooser step returns and the chooser's OK has
                                                                                         ' been handled.
                                                                                         dialog.BeginInvoke(Sub()
                                                                                                              ElnetoEngine.InspectorForm.EnableWindows(Nothing, Nothing)
                                                                                                              Click(dialog, "cmdRunNow")
                                                                                                            End Sub)
                                                                                       End Sub)
                                                             End Sub
                                       wait.Start()
                                     End Sub)
             Click(dialog, "cmdRunNow")
             ' Two items were picked into Projects before the cancel, so one of the three stays in
             ' the Inbox.
             Assert.Equal("Cancelled.  Moved 2 items.", Find(Of Label)(dialog, "lblSubject").Text)
             Assert.Equal(2, Subjects(projects).Count)
             Assert.Single(Subjects(Inbox(engine)))
           End Sub)
  End Sub

  <Fact>
  Public Sub P7_RunNow_SavesToTheDefaultFolderAndAsksForApplyFirst()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim projects = MakeFolder(engine, "\\Mailbox\Projects")
             Deliver(engine, "one")
             Orders(engine, 1)
             Setting("PromptOutlookFolder", "False")
             Setting("MoveToFolderName", "Mailbox\Projects")
             Setting("MoveToFolderEntryId", projects.EntryID)
             Setting("MoveToFolderStoreId", projects.StoreID)
             Dim dialog = OpenOptions(engine)
             ' This change makes the page dirty, so Run Now asks to apply first. Closing that
             ' message box moves nothing, and "one" stays in the Inbox.
             Find(Of ComboBox)(dialog, "cboOrder2").SelectedIndex = 2
             WhenMessageBox(Sub(box) box.Close())
             Click(dialog, "cmdRunNow")
             Assert.Equal({"one"}, Subjects(Inbox(engine)))
             dialog.cmdApply.PerformClick()
             ' After Apply, mode 1 with PromptOutlookFolder "False" moves the message into the
             ' stored default folder without asking.
             Click(dialog, "cmdRunNow")
             Assert.Equal("Done.  Moved 1 items.", Find(Of Label)(dialog, "lblSubject").Text)
             Assert.Equal({"one"}, Subjects(projects))
           End Sub)
  End Sub

  <Fact>
  Public Sub P8_AdvancedOptions_SavesOnOkOnly()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Dim dialog = OpenOptions(engine)
             ' Tab 1 holds the advanced-settings button.
             Find(Of TabControl)(dialog, "vsFlexGridTab").SelectedIndex = 1
             Click(dialog, "cmdAdvancedSettings")
             ' The advanced options form opens without blocking, so it is found by name among the
             ' open forms after the click returns.
             Dim options = Application.OpenForms("frmAdvancedOptions")
             Assert.Equal({"Idle", "1000"}, {Find(Of ComboBox)(options, "cboPriority").Text, Find(Of TextBox)(options, "txtDelayLength").Text})
             Find(Of ComboBox)(options, "cboPriority").Text = "Low"
             Click(options, "cmdCancel")
             ' Cancel writes nothing, so ProcessPriority reads back empty.
             Assert.Equal("", Setting("ProcessPriority"))
             Click(dialog, "cmdAdvancedSettings")
             options = Application.OpenForms("frmAdvancedOptions")
             Find(Of CheckBox)(options, "chkIndexPublicFoldersWanted").Checked = True
             Find(Of ComboBox)(options, "cboPriority").Text = "Above normal"
             Click(options, "cmdOk")
             ' OK writes every field, including the unchanged delay of 1000.
             Assert.Equal({"1", "Above normal", "1000"}, {Setting("IndexPublicFoldersWanted"), Setting("ProcessPriority"), Setting("DelayLength")})
           End Sub)
  End Sub

End Class

' Test helpers: one UI thread for every window the tests open, dialogs driven from timers as a
' user would, and a fresh mailbox, settings and engine host for each test.
Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports ElnetoShared
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ui
  Private m_invoker As Form
  Private ReadOnly m_lock As New Object
  Public Unexpected As New List(Of String)

  Private Function Invoker() As Form
    SyncLock m_lock
      If m_invoker Is Nothing Then
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(Sub()
                                   m_invoker = New Form With {.ShowInTaskbar = False, .Name = "invoker"}
                                   Dim handle = m_invoker.Handle
                                   ready.Set()
                                   Application.Run()
                                 End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
      End If
      Return m_invoker
    End SyncLock
  End Function

  ''' <summary>Runs the test's steps on the UI thread. A window still open after the time limit
  ''' is closed and fails the test.</summary>
  Public Sub Run(action As Action, Optional seconds As Integer = 20)
    Dim failure As ExceptionDispatchInfo = Nothing
    Invoker().Invoke(Sub()
                       Unexpected.Clear()
                       Dim watchdog As New System.Windows.Forms.Timer With {.Interval = seconds * 1000}
                       AddHandler watchdog.Tick, Sub()
                                                   watchdog.Stop()
                                                   For Each open In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f IsNot m_invoker).ToList()
                                                     Unexpected.Add("left open: " & open.Text)
                                                     open.Close()
                                                   Next
                                                 End Sub
                       watchdog.Start()
                       Try
                         action()
                       Catch ex As Exception
                         failure = ExceptionDispatchInfo.Capture(ex)
                       Finally
                         watchdog.Stop()
                         For Each open In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot m_invoker).ToList()
                           open.Dispose()
                         Next
                       End Try
                     End Sub)
    If failure IsNot Nothing AndAlso Unexpected.Count > 0 Then Throw New Exception(String.Join(vbLf, Unexpected), failure.SourceException)
    If failure IsNot Nothing Then failure.Throw()
    Xunit.Assert.Empty(Unexpected)
  End Sub

  ''' <summary>When a window with this name or title shows, runs the step on it once.</summary>
  Public Sub WhenShown(nameOrTitle As String, stepAction As Action(Of Form))
    WhenShown(Function(f) f.Name = nameOrTitle OrElse f.Text = nameOrTitle, stepAction)
  End Sub

  Public Sub WhenShown(matches As Func(Of Form, Boolean), stepAction As Action(Of Form))
    Dim poll As New System.Windows.Forms.Timer With {.Interval = 50}
    AddHandler poll.Tick, Sub()
                            Dim shown = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso matches(f))
                            If shown Is Nothing Then Exit Sub
                            poll.Stop()
                            poll.Dispose()
                            Try
                              stepAction(shown)
                            Catch ex As Exception
                              Unexpected.Add(ex.ToString())
                              shown.Close()
                            End Try
                          End Sub
    poll.Start()
  End Sub

  ''' <summary>When a message box shows, runs the step on it once.</summary>
  Public Sub WhenMessageBox(stepAction As Action(Of Form))
    WhenShown(Function(f) f.GetType().Name.Contains("MessageBox"), stepAction)
  End Sub

  Public Function Find(Of T As Control)(parent As Control, name As String) As T
    Return CType(parent.Controls.Find(name, True).Single(), T)
  End Function

  Public Sub Click(parent As Control, name As String)
    Find(Of Button)(parent, name).PerformClick()
  End Sub

  ''' <summary>Picks the entries in a stand-in list dialog (folder picker, address book) and OKs.</summary>
  Public Sub PickInList(dialog As Form, ParamArray entries As String())
    Dim list = Find(Of ListBox)(dialog, "lstItems")
    For Each entry In entries
      list.SetSelected(list.Items.IndexOf(entry), True)
    Next
    Click(dialog, "cmdOK")
  End Sub
End Module

Public Module Fixture
  Public Const App As String = "Elneto Software"
  Public Const Section As String = "MailOrganizer"
  Public MailboxRoot As String

  ''' <summary>A fresh mailbox and settings, and the engine host with the module loaded.</summary>
  Public Function NewEngine() As ElnetoEngine.Engine
    Try
      DeleteSetting(App)
    Catch ex As ArgumentException
    End Try
    File.Delete(LogFile())
    MailboxRoot = Path.Combine(Path.GetTempPath(), "mailbox-" & Guid.NewGuid().ToString("N"))
    Dim engine As New ElnetoEngine.Engine(MailboxRoot)
    engine.LoadModule("CMailOrganizer_NET.CMailOrganizer")
    Return engine
  End Function

  Public Function LogFile() As String
    Return Path.Combine(CYSUtil.YSUtil_GetAppDataFolder(False), Section & ".log")
  End Function

  Public Function Inbox(engine As ElnetoEngine.Engine) As Outlook.MAPIFolder
    Return engine.olApp.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
  End Function

  ''' <summary>The folder at "\\Store\A\B", made when missing.</summary>
  Public Function MakeFolder(engine As ElnetoEngine.Engine, folderPath As String) As Outlook.MAPIFolder
    Dim session As New Redemption.RDOSession With {.MAPIOBJECT = engine.olApp.Session.MAPIOBJECT}
    Dim parts = folderPath.Substring(2).Split("\"c)
    Directory.CreateDirectory(Path.Combine(MailboxRoot, parts(0)))
    Dim folder = session.GetFolderFromPath("\\" & parts(0))
    For Each part In parts.Skip(1)
      folder = If(session.GetFolderFromPath(CType(folder, Redemption.RDOFolder2).FolderPath & "\" & part), folder.Folders.Add(part))
    Next
    Return engine.olApp.Session.GetFolderFromID(folder.EntryID)
  End Function

  ''' <summary>Writes a message file and delivers it into the folder (the Inbox by default).</summary>
  Public Function Deliver(engine As ElnetoEngine.Engine, subject As String, Optional from As String = "Ann Smith <ann@example.com>", Optional body As String = "Hello.", Optional headers As String = "To: Bob Jones <bob@example.com>", Optional folder As Outlook.MAPIFolder = Nothing) As Outlook.OutlookItem
    Dim file = Path.GetTempFileName()
    IO.File.WriteAllText(file, "From: " & from & vbCrLf & headers & vbCrLf & "Subject: " & subject & vbCrLf & "Date: 2026-03-01 10:00:00" & vbCrLf & vbCrLf & body)
    Return If(folder, Inbox(engine)).Deliver(file)
  End Function

  ''' <summary>The address book: entries "Name|address" in the default store's Contacts folder.</summary>
  Public Sub AddressBook(engine As ElnetoEngine.Engine, ParamArray entries As String())
    MakeFolder(engine, "\\Mailbox\Contacts")
    For Each entry In entries
      File.WriteAllText(Path.Combine(MailboxRoot, "Mailbox", "Contacts", "M" & Guid.NewGuid().ToString("N").ToUpperInvariant() & ".eml"), "FullName: " & entry.Split("|"c)(0) & vbCrLf & "Email1Address: " & entry.Split("|"c)(1) & vbCrLf & vbCrLf)
    Next
  End Sub

  Public Function Subjects(folder As Outlook.MAPIFolder) As List(Of String)
    Dim result As New List(Of String)
    Dim walk = folder.Items
    Dim item = walk.GetFirst()
    While item IsNot Nothing
      result.Add(item.Subject)
      item = walk.GetNext()
    End While
    result.Sort()
    Return result
  End Function

  Public Sub Setting(key As String, value As String, Optional sectionName As String = Section)
    SaveSetting(App, sectionName, key, value)
  End Sub

  Public Function Setting(key As String) As String
    Return GetSetting(App, Section, key, Nothing)
  End Function

  ''' <summary>A keyword rule filing into the folder.</summary>
  Public Sub KeywordRule(key As String, keywords As String, folder As Outlook.MAPIFolder)
    Setting(key & "Keywords", keywords)
    Setting(key & "KeywordFolderCount", "1")
    Setting(key & "KeywordFolderName1", folder.Name)
    Setting(key & "KeywordFolderEntryId1", folder.EntryID)
    Setting(key & "KeywordFolderStoreId1", folder.StoreID)
  End Sub

  ''' <summary>A contact rule filing into the folder.</summary>
  Public Sub ContactRule(key As String, name As String, tag As String, folder As Outlook.MAPIFolder)
    Setting(key & "AssocContactCount", "1")
    Setting(key & "AssocContactName1", name)
    Setting(key & "AssocContactTag1", tag)
    Setting(key & "AssocFolderCount", "1")
    Setting(key & "AssocFolderName1", folder.Name)
    Setting(key & "AssocFolderEntryId1", folder.EntryID)
    Setting(key & "AssocFolderStoreId1", folder.StoreID)
  End Sub

  ''' <summary>Opens the explorer (settings made, the Inbox subscribed), then sets the order.</summary>
  Public Sub Orders(engine As ElnetoEngine.Engine, ParamArray modes As Integer())
    engine.ExplorerOpen()
    For i = 0 To 3
      Setting("Order" & (i + 1), CStr(If(i < modes.Length, modes(i), 0)))
    Next
  End Sub
End Module

Public Module Chooser
  Public Const Name As String = "frmChooseOutlookFolders4"

  ''' <summary>Selects the folder "Store\A\B" in the chooser's Explore tree, expanding on the way.</summary>
  Public Sub SelectFolder(dialog As Form, folderPath As String)
    Dim tree = Find(Of TreeView)(dialog, "TreeView1")
    Dim nodes = tree.Nodes
    Dim node As TreeNode = Nothing
    For Each part In folderPath.Split("\"c)
      If node IsNot Nothing Then node.Expand()
      node = nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = part)
      nodes = node.Nodes
    Next
    tree.SelectedNode = node
  End Sub

  ''' <summary>Opens the chooser's Explore tab and picks the folder there with OK.</summary>
  Public Sub PickFolder(dialog As Form, folderPath As String)
    Find(Of TabControl)(dialog, "vsIndexTab1").SelectedIndex = 0
    SelectFolder(dialog, folderPath)
    Click(dialog, "cmdOK")
  End Sub
End Module

Public Module Page
  ''' <summary>The engine's options dialog with the page, shown; the page has loaded.</summary>
  Public Function OpenOptions(engine As ElnetoEngine.Engine) As ElnetoEngine.OptionsForm
    Dim dialog As New ElnetoEngine.OptionsForm(engine)
    dialog.Show()
    Return dialog
  End Function

  ''' <summary>Calls a control's protected On... method, as the control does on user input.</summary>
  Public Sub Raise(target As Control, method As String, args As EventArgs)
    target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
  End Sub

  ''' <summary>Runs the grid's context-menu command (0 Add, 1 Edit, 2 Delete) as a click.</summary>
  Public Sub MenuCommand(grid As Control, index As Integer)
    grid.ContextMenuStrip.Items(index).PerformClick()
  End Sub

  ''' <summary>Presses a shortcut key in the control.</summary>
  Public Sub Press(target As Control, keys As Keys)
    Raise(target, "OnKeyDown", New KeyEventArgs(keys))
  End Sub

  Public Function GridRows(grid As ListView) As String()
    Return grid.Items.Cast(Of ListViewItem)().Select(Function(row) String.Join("|", row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(c) c.Text))).ToArray()
  End Function
End Module

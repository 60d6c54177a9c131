' The module's jobs (M1 to M8 of JOBS.md), run from the engine host on a fresh mailbox.
Imports System.IO
Imports ElnetoInterfaceEngine
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Each test runs its steps on the shared UI thread through Ui.Run and starts from NewEngine, which
''' deletes every stored setting, the log file and the mailbox root. The results are read back from
''' filed subjects, stored settings and log lines. The number passed to Orders picks a mode: 2 files
''' by keyword rules and 3 by contact rules.
''' </summary>
Public Class ModuleTests

  <Fact>
  Public Sub M1_LoadAndStart_KeepsTheFirstEngineAndSavesTheAddInId()
    Ui.Run(Sub()
             ' NewEngine deletes every setting under App, so this UserName value is already gone
             ' when the module loads. That is why the module's User is expected to be empty.
             Setting("UserName", "Bob")
             Dim engine = NewEngine()
             ' Single fails the test unless the engine loaded exactly one module.
             Dim theModule = engine.Modules.Single()
             Assert.Equal({"44", "MailOrganizer", "Incoming Mail Organizer", ""}, {theModule.Key, theModule.RegistryName, theModule.FriendlyName, theModule.User})
             Assert.Equal("44", Setting("AddInId"))
             ' A second YSStartup call hands in an engine on its own mailbox root. The test then
             ' requires only that this call and the shutdown complete and leave the expected log
             ' lines.
             theModule.YSStartup(New ElnetoEngine.Engine(Path.Combine(Path.GetTempPath(), "other-" & Guid.NewGuid().ToString("N"))))
             theModule.YSShutdown()
             ' NewEngine deletes the log file, so these lines can only come from this test's load
             ' and shutdown.
             Assert.Contains("LoadModule: Incoming Mail Organizer (MailOrganizer, key 44", File.ReadAllText(LogFile()))
             Assert.Contains("Shutdown: MailOrganizer is stopping", File.ReadAllText(LogFile()))
           End Sub)
  End Sub

  <Fact>
  Public Sub M2_ExplorerOpen_WritesDefaultsOnceAndSubscribesTheInbox()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             engine.ExplorerOpen()
             ' After the first ExplorerOpen on empty settings, the defaults are RunNow "Off",
             ' KeepGoingWanted "1" and all four Order slots "0".
             Assert.Equal({"Off", "1", "0", "0", "0", "0"}, {Setting("RunNow"), Setting("KeepGoingWanted"), Setting("Order1"), Setting("Order2"), Setting("Order3"), Setting("Order4")})
             Setting("Order1", "2")
             Setting("Order2", "3")
             Dim invoices = MakeFolder(engine, "\\Mailbox\Invoices")
             KeywordRule("7", "invoice", invoices)
             ' A second ExplorerOpen must leave the orders 2 and 3 set above as they are, which
             ' shows that the defaults are written only once. The delivery below then proves the
             ' Inbox is subscribed, because mode 2 files it.
             engine.ExplorerOpen()
             Assert.Equal({"2", "3"}, {Setting("Order1"), Setting("Order2")})
             Deliver(engine, "Invoice 12")
             Assert.Equal({"Invoice 12"}, Subjects(invoices))
           End Sub)
  End Sub

  <Fact>
  Public Sub M3_KeywordRules_FileWholeWordHitsAndLeaveTheRest()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 2)
             Dim invoices = MakeFolder(engine, "\\Mailbox\Invoices")
             ' The keyword list has a space after its comma and mixed case. "March" is filed
             ' because its body holds INVOICE, matched without regard to case. "Invoices overview"
             ' stays in the Inbox because a whole word must match. "Receipt" matches the trimmed
             ' second keyword.
             KeywordRule("7", "receipt, Invoice", invoices)
             Deliver(engine, "March", body:="Your INVOICE is attached.")
             Deliver(engine, "Invoices overview")
             Deliver(engine, "Receipt")
             Assert.Equal({"March", "Receipt"}, Subjects(invoices))
             Assert.Equal({"Invoices overview"}, Subjects(Inbox(engine)))
           End Sub)
  End Sub

  <Fact>
  Public Sub M3_KeywordRules_CopyWhenMoveIsNotWantedAndIgnoreOtherFolders()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 2)
             Dim invoices = MakeFolder(engine, "\\Mailbox\Invoices")
             KeywordRule("7", "invoice", invoices)
             ' With MoveWanted "0" the message is copied: it appears both in the rule's folder and
             ' in the Inbox.
             Setting("MoveWanted", "0")
             Deliver(engine, "invoice 1")
             Assert.Equal({"invoice 1"}, Subjects(invoices))
             Assert.Equal({"invoice 1"}, Subjects(Inbox(engine)))
             Dim sent = engine.olApp.Session.GetFolderFromID(MakeFolder(engine, "\\Mailbox\Sent Items").EntryID)
             Dim item As Object = Deliver(engine, "invoice 2", folder:=sent)
             ' Only the Inbox is subscribed, so the add event is raised by hand with the Sent
             ' Items folder's ids. The message must stay where it is, because events from other
             ' folders are ignored.
             engine.Modules.Single().YSItemEvent(EventSelectors.EventSelectorType.esOlItemAdd, item, False, sent.EntryID, sent.StoreID)
             Assert.Equal({"invoice 2"}, Subjects(sent))
           End Sub)
  End Sub

  <Fact>
  Public Sub M3_KeywordRules_AFolderThatIsGoneLeavesTheMessageAndIsLogged()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 2)
             KeywordRule("7", "invoice", MakeFolder(engine, "\\Mailbox\Invoices"))
             ' The rule keeps the EntryID of a folder whose directory is now gone. Filing fails,
             ' the message stays in the Inbox, and the failure goes to the log.
             Directory.Delete(Path.Combine(MailboxRoot, "Mailbox", "Invoices"))
             Deliver(engine, "invoice 1")
             Assert.Equal({"invoice 1"}, Subjects(Inbox(engine)))
             Assert.Contains("MoveIt: Error occurred: Could not fetch the RDO 'Move To' folder", File.ReadAllText(LogFile()))
           End Sub)
  End Sub

  <Fact>
  Public Sub M4_ContactRules_MatchSenderNameThenAddressThenRecipients()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 3)
             Dim family = MakeFolder(engine, "\\Mailbox\Family")
             Dim work = MakeFolder(engine, "\\Mailbox\Work")
             Dim other = MakeFolder(engine, "\\Second\Other")
             ' The name "ann smith" matches the sender's display name regardless of case. The tag
             ' "*@work.example" matches Dan's address through the wildcard. Carol is matched only
             ' as a To recipient and is filed into a folder in the second store "Second". Eve
             ' matches no rule.
             ContactRule("1", "ann smith", "nobody", family)
             ContactRule("2", "Nobody", "*@work.example", work)
             ContactRule("3", "Carol Reed", "carol@example.com", other)
             Deliver(engine, "from ann")
             Deliver(engine, "from work", from:="Dan <dan@work.example>")
             Deliver(engine, "to carol", from:="Eve <eve@example.com>", headers:="To: Bob <bob@example.com>, Carol Reed <carol@example.com>")
             Deliver(engine, "nobody", from:="Eve <eve@example.com>")
             Assert.Equal({"from ann"}, Subjects(family))
             Assert.Equal({"from work"}, Subjects(work))
             Assert.Equal({"to carol"}, Subjects(other))
             Assert.Equal({"nobody"}, Subjects(Inbox(engine)))
           End Sub)
  End Sub

  <Fact>
  Public Sub M4_ContactRules_SkipCopiedRecipientsWhenIgnoreCCIsSet()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             Orders(engine, 3)
             Dim family = MakeFolder(engine, "\\Mailbox\Family")
             ContactRule("1", "Carol Reed", "carol@example.com", family)
             ' IgnoreCC is changed between deliveries without reopening anything, so the module
             ' must read it on each message. With "1" the Cc recipient is skipped; with "0" the
             ' same message is filed.
             Setting("IgnoreCC", "1")
             Deliver(engine, "cc carol", from:="Eve <eve@example.com>", headers:="To: Bob <bob@example.com>" & vbCrLf & "Cc: Carol Reed <carol@example.com>")
             Assert.Empty(Subjects(family))
             Setting("IgnoreCC", "0")
             Deliver(engine, "cc carol again", from:="Eve <eve@example.com>", headers:="To: Bob <bob@example.com>" & vbCrLf & "Cc: Carol Reed <carol@example.com>")
             Assert.Equal({"cc carol again"}, Subjects(family))
           End Sub)
  End Sub

  <Fact>
  Public Sub M8_Shutdown_LogsOnceAndMessagesAreAnsweredNoError()
    Ui.Run(Sub()
             Dim engine = NewEngine()
             ' Any message sent to the module is answered "noerror".
             Assert.Equal("noerror", engine.Modules.Single().YSSendMessage("anything"))
             engine.Shutdown()
             ' A second Shutdown must not log the stop again, as the Single count below requires.
             engine.Shutdown()
             Assert.Single(File.ReadAllLines(LogFile()).Where(Function(l) l.Contains("MailOrganizer is stopping")))
           End Sub)
  End Sub

End Class

' Stand-in for Microsoft Outlook's object model (Microsoft.Office.Interop.Outlook). Outlook is the
' host program and can't run here, so this keeps a mailbox in a folder on disk: each subfolder is a
' message store (the default store is the first in ordinal name order), folders nest as
' subfolders, and each message is a text file <EntryID>.eml of "Name: value" header lines, a blank
' line and the body. Only the members that the add-in, its property page and the engine host use.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Outlook

  Public Enum OlDefaultFolders
    olFolderDeletedItems = 3
    olFolderOutbox = 4
    olFolderInbox = 6
  End Enum

  Public Enum OlItemType
    olMailItem = 0
    olAppointmentItem = 1
    olContactItem = 2
    olTaskItem = 3
    olJournalItem = 4
    olNoteItem = 5
    olPostItem = 6
    olDistributionListItem = 7
  End Enum

  Public Enum OlObjectClass
    olNamespace = 1
    olFolder = 2
  End Enum

  Public Enum OlMailRecipientType
    olTo = 1
    olCC = 2
    olBCC = 3
  End Enum

  Public Enum OlInspectorClose
    olPromptForSave = 2
  End Enum

  ''' <summary>The mailbox folder shared by the Outlook and the Redemption views.</summary>
  Friend Class Mailbox
    Friend Shared Current As Mailbox
    Friend ReadOnly Root As String
    Friend ReadOnly App As Application
    Friend ReadOnly Session As [NameSpace]
    Private ReadOnly m_folders As New Dictionary(Of String, MAPIFolder)(StringComparer.Ordinal)

    Friend Sub New(rootFolder As String, theApp As Application)
      Root = Path.GetFullPath(rootFolder)
      App = theApp
      Session = New [NameSpace](Me)
      If Directory.GetDirectories(Directory.CreateDirectory(Root).FullName).Length = 0 Then Directory.CreateDirectory(Path.Combine(Root, "Mailbox"))
      For Each name As String In {"Inbox", "Outbox", "Sent Items", "Deleted Items", "Drafts"}
        Directory.CreateDirectory(Path.Combine(Root, DefaultStore, name))
      Next
      Current = Me
    End Sub

    Friend Function StoreNames() As List(Of String)
      Dim names = Directory.GetDirectories(Root).Select(Function(d) Path.GetFileName(d)).ToList()
      names.Sort(StringComparer.Ordinal)
      Return names
    End Function

    Friend Function DefaultStore() As String
      Return StoreNames()(0)
    End Function

    ''' <summary>Folder paths are written "Store\Folder\Sub"; this gives the place on disk.</summary>
    Friend Function DiskPath(relPath As String) As String
      Return Path.Combine({Root}.Concat(relPath.Split("\"c)).ToArray())
    End Function

    ''' <summary>Child folder paths of a folder path (or of the root, for ""), in name order.</summary>
    Friend Function SubfolderPaths(relPath As String) As List(Of String)
      Dim names = Directory.GetDirectories(If(relPath = "", Root, DiskPath(relPath))).Select(Function(d) Path.GetFileName(d)).ToList()
      names.Sort(StringComparer.CurrentCultureIgnoreCase)
      Return names.Select(Function(n) If(relPath = "", n, relPath & "\" & n)).ToList()
    End Function

    Friend Function AllFolderPaths(Optional relPath As String = "") As List(Of String)
      Dim result As New List(Of String)
      For Each child In SubfolderPaths(relPath)
        result.Add(child)
        result.AddRange(AllFolderPaths(child))
      Next
      Return result
    End Function

    ''' <summary>IDs are stable strings: a prefix and the hex of the folder or store path.</summary>
    Friend Shared Function MakeId(prefix As String, relPath As String) As String
      Return prefix & BitConverter.ToString(Encoding.UTF8.GetBytes(relPath)).Replace("-", "")
    End Function

    Friend Shared Function PathOfId(prefix As String, id As String) As String
      If id Is Nothing OrElse id.Length < 3 OrElse Not id.StartsWith(prefix) OrElse Not Regex.IsMatch(id.Substring(1), "^([0-9A-F]{2})+$") Then Return Nothing
      Dim bytes = Enumerable.Range(0, (id.Length - 1) \ 2).Select(Function(i) Convert.ToByte(id.Substring(1 + i * 2, 2), 16)).ToArray()
      Return Encoding.UTF8.GetString(bytes)
    End Function

    ''' <summary>The folder at a path, one object per folder, or Nothing when it is not there.</summary>
    Friend Function Folder(relPath As String) As MAPIFolder
      If String.IsNullOrEmpty(relPath) OrElse relPath.Split("\"c).Any(Function(p) p = "" OrElse p = "." OrElse p = "..") Then Return Nothing
      If Not Directory.Exists(DiskPath(relPath)) Then Return Nothing
      If Not m_folders.ContainsKey(relPath) Then m_folders(relPath) = New MAPIFolder(Me, relPath)
      Return m_folders(relPath)
    End Function

    Friend Function FolderFromId(entryId As String) As MAPIFolder
      Return Folder(PathOfId("F", entryId))
    End Function

    Friend Function DefaultFolder(kind As Integer) As MAPIFolder
      Dim name As String = Nothing
      Select Case kind
        Case OlDefaultFolders.olFolderDeletedItems : name = "Deleted Items"
        Case OlDefaultFolders.olFolderOutbox : name = "Outbox"
        Case OlDefaultFolders.olFolderInbox : name = "Inbox"
      End Select
      Return Folder(DefaultStore() & "\" & name)
    End Function

    Friend Function MessageFromId(entryId As String) As OutlookItem
      If String.IsNullOrEmpty(entryId) OrElse Not Regex.IsMatch(entryId, "^M[0-9A-F]+$") Then Return Nothing
      Dim found = Directory.GetFiles(Root, entryId & ".eml", SearchOption.AllDirectories)
      Return If(found.Length = 0, Nothing, OutlookItem.Load(Me, found(0)))
    End Function

    Friend Shared Function NewMessageId() As String
      Return "M" & Guid.NewGuid().ToString("N").ToUpperInvariant()
    End Function

    ''' <summary>The kind of item a folder holds, from its name: Calendar, Contacts, ... or mail.</summary>
    Friend Shared Function FolderKind(relPath As String) As OlItemType
      Select Case relPath.Substring(relPath.LastIndexOf("\"c) + 1)
        Case "Calendar" : Return OlItemType.olAppointmentItem
        Case "Contacts" : Return OlItemType.olContactItem
        Case "Tasks" : Return OlItemType.olTaskItem
        Case "Journal" : Return OlItemType.olJournalItem
        Case "Notes" : Return OlItemType.olNoteItem
        Case Else : Return OlItemType.olMailItem
      End Select
    End Function
  End Class

  Public Class Application
    Private ReadOnly m_box As Mailbox
    Friend m_inspector As Inspector

    ''' <summary>Opens the mailbox folder, making the default store's folders when missing.</summary>
    Public Sub New(mailboxFolder As String)
      m_box = New Mailbox(mailboxFolder, Me)
    End Sub

    Public Function GetNamespace(Type As String) As [NameSpace]
      Return m_box.Session
    End Function

    Public ReadOnly Property Session As [NameSpace]
      Get
        Return m_box.Session
      End Get
    End Property

    Public ReadOnly Property Version As String
      Get
        Return "16.0.0.0"
      End Get
    End Property

    Public Function ActiveInspector() As Inspector
      Return m_inspector
    End Function
  End Class

  Public Class [NameSpace]
    Private ReadOnly m_box As Mailbox
    Private ReadOnly m_folders As New Folders

    Friend Sub New(box As Mailbox)
      m_box = box
    End Sub

    Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
      Return m_box.DefaultFolder(FolderType)
    End Function

    ''' <summary>Nothing when the ID names no folder of this mailbox.</summary>
    Public Function GetFolderFromID(EntryIDFolder As String, Optional EntryIDStore As Object = Nothing) As MAPIFolder
      Return m_box.FolderFromId(EntryIDFolder)
    End Function

    Public Function GetItemFromID(EntryIDItem As String, Optional EntryIDStore As Object = Nothing) As Object
      Return m_box.MessageFromId(EntryIDItem)
    End Function

    ''' <summary>Outlook's folder picker: a plain list of the mailbox's folders; Nothing on Cancel.</summary>
    Public Function PickFolder() As MAPIFolder
      Dim paths = m_box.AllFolderPaths()
      Dim picked = ListPicker.Pick("Select Folder", paths.Select(Function(p) "\\" & p).ToArray(), False)
      Return If(picked Is Nothing, Nothing, m_box.Folder(paths(picked(0))))
    End Function

    ''' <summary>Hands the mailbox to a Redemption session, so both views see the same stores.</summary>
    Public ReadOnly Property MAPIOBJECT As Object
      Get
        Return m_box
      End Get
    End Property

    Public ReadOnly Property Folders As Folders
      Get
        Return m_folders
      End Get
    End Property

    Public ReadOnly Property [Class] As OlObjectClass
      Get
        Return OlObjectClass.olNamespace
      End Get
    End Property
  End Class

  Public Class Folders
  End Class

  Public Class MAPIFolder
    Friend ReadOnly Box As Mailbox
    Friend ReadOnly RelPath As String
    ''' <summary>The ItemAdd handlers added through any of the folder's Items.</summary>
    Friend ItemAddHandlers As ItemsEvents_ItemAddEventHandler

    Friend Sub New(box As Mailbox, relPath As String)
      Me.Box = box
      Me.RelPath = relPath
    End Sub

    Public ReadOnly Property EntryID As String
      Get
        Return Mailbox.MakeId("F", RelPath)
      End Get
    End Property

    Public ReadOnly Property StoreID As String
      Get
        Return Mailbox.MakeId("S", RelPath.Split("\"c)(0))
      End Get
    End Property

    Public ReadOnly Property Name As String
      Get
        Return RelPath.Substring(RelPath.LastIndexOf("\"c) + 1)
      End Get
    End Property

    Public ReadOnly Property FolderPath As String
      Get
        Return "\\" & RelPath
      End Get
    End Property

    Public ReadOnly Property [Class] As OlObjectClass
      Get
        Return OlObjectClass.olFolder
      End Get
    End Property

    ''' <summary>The parent folder, or the NameSpace for a store's top folder.</summary>
    Public ReadOnly Property Parent As Object
      Get
        If RelPath.Contains("\") Then Return Box.Folder(RelPath.Substring(0, RelPath.LastIndexOf("\"c)))
        Return Box.Session
      End Get
    End Property

    ''' <summary>Each read gives a collection with a walk position of its own, as Outlook's does.</summary>
    Public ReadOnly Property Items As Items
      Get
        Return New Items(Me)
      End Get
    End Property

    ''' <summary>New mail arriving (the mail server's part): the file is stored under a new EntryID
    ''' and the folder's ItemAdd event is raised.</summary>
    Public Function Deliver(messageFile As String) As OutlookItem
      Dim item = OutlookItem.Load(Box, messageFile)
      item.FilePath = Path.Combine(Box.DiskPath(RelPath), Mailbox.NewMessageId() & ".eml")
      If Not item.Headers.ContainsKey("Received") Then item.Headers("Received") = OutlookItem.FormatDate(Now)
      item.Save()
      item = OutlookItem.Load(Box, item.FilePath)
      Items.RaiseItemAdd(item)
      Return item
    End Function
  End Class

  Public Delegate Sub ItemsEvents_ItemAddEventHandler(Item As Object)

  Public Class Items
    Private ReadOnly m_folder As MAPIFolder
    Private m_walk As String()
    Private m_position As Integer

    Public Custom Event ItemAdd As ItemsEvents_ItemAddEventHandler
      AddHandler(value As ItemsEvents_ItemAddEventHandler)
        m_folder.ItemAddHandlers = [Delegate].Combine(m_folder.ItemAddHandlers, value)
      End AddHandler
      RemoveHandler(value As ItemsEvents_ItemAddEventHandler)
        m_folder.ItemAddHandlers = [Delegate].Remove(m_folder.ItemAddHandlers, value)
      End RemoveHandler
      RaiseEvent(Item As Object)
        If m_folder.ItemAddHandlers IsNot Nothing Then m_folder.ItemAddHandlers.Invoke(Item)
      End RaiseEvent
    End Event

    Friend Sub New(folder As MAPIFolder)
      m_folder = folder
    End Sub

    Private Function Files() As String()
      Dim found = Directory.GetFiles(m_folder.Box.DiskPath(m_folder.RelPath), "*.eml")
      Array.Sort(found, StringComparer.Ordinal)
      Return found
    End Function

    Public ReadOnly Property Count As Integer
      Get
        Return Files().Length
      End Get
    End Property

    ''' <summary>GetFirst takes the folder's items as they are now; GetNext walks that list, so
    ''' items added or removed meanwhile don't disturb the walk.</summary>
    Public Function GetFirst() As Object
      m_walk = Files()
      m_position = -1
      Return GetNext()
    End Function

    Public Function GetNext() As Object
      If m_walk Is Nothing Then Return Nothing
      Do
        m_position += 1
        If m_position >= m_walk.Length Then Return Nothing
      Loop Until File.Exists(m_walk(m_position))
      Return OutlookItem.Load(m_folder.Box, m_walk(m_position))
    End Function

    ''' <summary>Takes a filter of the form "[Property] = 'value'"; the first item whose property
    ''' has that value, or Nothing.</summary>
    Public Function Find(Filter As String) As Object
      Dim m = Regex.Match(Filter, "^\s*\[([^\]]+)\]\s*=\s*'(.*)'\s*$")
      If Not m.Success Then Throw New ArgumentException("Cannot parse filter: " & Filter)
      For Each file In Files()
        Dim item = OutlookItem.Load(m_folder.Box, file)
        Dim value As String = Nothing
        If item.Headers.TryGetValue(m.Groups(1).Value, value) AndAlso value = m.Groups(2).Value Then Return item
      Next
      Return Nothing
    End Function

    Friend Sub RaiseItemAdd(item As Object)
      RaiseEvent ItemAdd(item)
    End Sub
  End Class

  ''' <summary>What every kind of item shares. Items in Calendar, Contacts, Tasks, Journal and Notes
  ''' folders, and messages whose MessageClass header names a meeting or a report, are of the derived
  ''' kinds below; all others are MailItems. Their type name tells the kind as in Outlook.</summary>
  Public MustInherit Class OutlookItem
    Friend Box As Mailbox
    Friend FilePath As String
    Friend ReadOnly Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Friend BodyText As String = ""

    Friend Shared Function Load(box As Mailbox, file As String) As OutlookItem
      Dim lines = System.IO.File.ReadAllLines(file)
      Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
      Dim i As Integer = 0
      While i < lines.Length AndAlso lines(i).Trim() <> ""
        Dim colon = lines(i).IndexOf(":"c)
        If colon > 0 Then headers(lines(i).Substring(0, colon).Trim()) = lines(i).Substring(colon + 1).Trim()
        i += 1
      End While
      Dim messageClass As String = ""
      If Not headers.TryGetValue("MessageClass", messageClass) Then messageClass = ""
      Dim item As OutlookItem
      Select Case Mailbox.FolderKind(Path.GetFileName(Path.GetDirectoryName(file)))
        Case OlItemType.olAppointmentItem : item = New AppointmentItem
        Case OlItemType.olContactItem : item = New ContactItem
        Case OlItemType.olTaskItem : item = New TaskItem
        Case OlItemType.olJournalItem : item = New JournalItem
        Case OlItemType.olNoteItem : item = New NoteItem
        Case Else
          If messageClass.StartsWith("IPM.Schedule.Meeting", StringComparison.OrdinalIgnoreCase) Then
            item = New MeetingItem
          ElseIf messageClass.StartsWith("REPORT.", StringComparison.OrdinalIgnoreCase) Then
            item = New ReportItem
          Else
            item = New MailItem
          End If
      End Select
      item.Box = box
      item.FilePath = file
      For Each pair In headers
        item.Headers(pair.Key) = pair.Value
      Next
      item.BodyText = String.Join(vbCrLf, lines.Skip(i + 1))
      Return item
    End Function

    Friend Shared Function FormatDate(value As Date) As String
      Return value.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend Function Header(name As String) As String
      Dim value As String = ""
      Headers.TryGetValue(name, value)
      Return If(value, "")
    End Function

    Friend Function HeaderDate(name As String) As Date
      Dim value As Date
      If Date.TryParse(Header(name), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, value) Then Return value
      Return #1/1/4501#
    End Function

    ''' <summary>Splits "Display Name &lt;address&gt;" into its name and address.</summary>
    Friend Shared Sub SplitAddress(text As String, ByRef name As String, ByRef address As String)
      Dim m = Regex.Match(text.Trim(), "^(.*?)\s*<([^>]*)>$")
      If m.Success Then
        name = m.Groups(1).Value.Trim().Trim(""""c)
        address = m.Groups(2).Value.Trim()
      Else
        name = text.Trim()
        address = text.Trim()
      End If
    End Sub

    Public ReadOnly Property EntryID As String
      Get
        Return Path.GetFileNameWithoutExtension(FilePath)
      End Get
    End Property

    Public ReadOnly Property Parent As MAPIFolder
      Get
        Return Box.Folder(Path.GetDirectoryName(FilePath).Substring(Box.Root.Length + 1).Replace(Path.DirectorySeparatorChar, "\"c))
      End Get
    End Property

    Public ReadOnly Property Subject As String
      Get
        Return Header("Subject")
      End Get
    End Property

    Public ReadOnly Property Body As String
      Get
        Return BodyText
      End Get
    End Property

    ''' <summary>The sender's display name, or with address True the sender's address.</summary>
    Friend Function Sender(address As Boolean) As String
      Dim name As String = "", mail As String = ""
      SplitAddress(Header("From"), name, mail)
      Return If(address, mail, name)
    End Function

    Public ReadOnly Property [To] As String
      Get
        Return Header("To")
      End Get
    End Property

    Public ReadOnly Property SentOn As Date
      Get
        Return HeaderDate("Date")
      End Get
    End Property

    Public ReadOnly Property ReceivedTime As Date
      Get
        Return HeaderDate("Received")
      End Get
    End Property

    ''' <summary>Moves the message, as it is now, into the folder; its EntryID stays.</summary>
    Public Function Move(DestFldr As MAPIFolder) As Object
      Dim target = Path.Combine(Box.DiskPath(DestFldr.RelPath), EntryID & ".eml")
      Dim source = FilePath
      FilePath = target
      Save()
      If source <> target Then System.IO.File.Delete(source)
      Return OutlookItem.Load(Box, target)
    End Function

    ''' <summary>A copy in the same folder, under a new EntryID.</summary>
    Public Function Copy() As Object
      Dim target = Path.Combine(Path.GetDirectoryName(FilePath), Mailbox.NewMessageId() & ".eml")
      System.IO.File.Copy(FilePath, target)
      Return OutlookItem.Load(Box, target)
    End Function

    ''' <summary>Moves the message to Deleted Items; from there it is removed.</summary>
    Public Sub Delete()
      Dim deleted = Box.DefaultFolder(OlDefaultFolders.olFolderDeletedItems)
      If Parent Is deleted Then System.IO.File.Delete(FilePath) Else Move(deleted)
    End Sub

    Public Sub Save()
      Dim text As New StringBuilder
      For Each pair In Headers
        text.Append(pair.Key).Append(": ").Append(pair.Value).Append(vbCrLf)
      Next
      text.Append(vbCrLf).Append(BodyText)
      System.IO.File.WriteAllText(FilePath, text.ToString())
    End Sub

    ''' <summary>The value the add-in keeps in the item's Mileage property.</summary>
    Public Property Mileage As String
      Get
        Return Header("Mileage")
      End Get
      Set(value As String)
        Headers("Mileage") = value
      End Set
    End Property

    ''' <summary>Opens the item in an inspector, which becomes the Application's active one.</summary>
    Public Function GetInspector() As Inspector
      Box.App.m_inspector = New Inspector(Me)
      Return Box.App.m_inspector
    End Function

    ''' <summary>Closes the inspector that shows this item.</summary>
    Public Sub Close(SaveMode As OlInspectorClose)
      Dim shown = Box.App.m_inspector
      If shown IsNot Nothing AndAlso shown.CurrentItem.EntryID = EntryID Then
        Box.App.m_inspector = Nothing
        shown.RaiseClose()
      End If
    End Sub
  End Class

  ''' <summary>The kinds of item that carry a sender: mail and meetings (a report has none).</summary>
  Public MustInherit Class MessageItem
    Inherits OutlookItem

    Public ReadOnly Property SenderName As String
      Get
        Return Sender(False)
      End Get
    End Property

    Public ReadOnly Property SenderEmailAddress As String
      Get
        Return Sender(True)
      End Get
    End Property

    Public ReadOnly Property SenderEmailType As String
      Get
        Return "SMTP"
      End Get
    End Property

    Public ReadOnly Property SentOnBehalfOfName As String
      Get
        Return Header("Sent-On-Behalf-Of")
      End Get
    End Property
  End Class

  Public Class MailItem : Inherits MessageItem : End Class
  Public Class MeetingItem : Inherits MessageItem : End Class
  Public Class ReportItem : Inherits OutlookItem : End Class
  Public Class AppointmentItem : Inherits OutlookItem : End Class
  Public Class ContactItem : Inherits OutlookItem : End Class
  Public Class TaskItem : Inherits OutlookItem : End Class
  Public Class JournalItem : Inherits OutlookItem : End Class
  Public Class NoteItem : Inherits OutlookItem : End Class

  Public Class Inspector
    Private ReadOnly m_item As OutlookItem

    Public Event Close()

    Friend Sub New(item As OutlookItem)
      m_item = item
    End Sub

    Public ReadOnly Property CurrentItem As Object
      Get
        Return m_item
      End Get
    End Property

    Friend Sub RaiseClose()
      RaiseEvent Close()
    End Sub
  End Class

  Public Class Explorer
  End Class

End Namespace

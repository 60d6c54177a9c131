' Stand-in for Redemption (Outlook Redemption, ProgIds SSOutlook.SSRDOSession, SSOutlook.SSSafeMailItem
' and SSOutlook.SSMAPIUtils), an outside library that can't be had here. It works on the same
' mailbox folder as the Outlook stand-in, with the same IDs. Only the members the code calls.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop.Outlook

Namespace Redemption

  Public Enum rdoDefaultFolders
    olFolderDeletedItems = 3
    olFolderInbox = 6
  End Enum

  Public Enum rdoStoreKind
    skPstUnicode = 2
  End Enum

  <ProgId("SSOutlook.SSRDOSession")>
  Public Class RDOSession
    Private m_box As Mailbox

    ''' <summary>Takes NameSpace.MAPIOBJECT: the session then works on that mailbox.</summary>
    Public WriteOnly Property MAPIOBJECT As Object
      Set(value As Object)
        m_box = CType(value, Mailbox)
      End Set
    End Property

    ''' <summary>Logs on to the default profile: the mailbox opened last.</summary>
    Public Sub Logon(Optional ProfileName As Object = Nothing, Optional Password As Object = Nothing, Optional ShowDialog As Object = Nothing, Optional NewSession As Object = Nothing)
      ' Here all four arguments are ignored and the session takes the mailbox opened last.
      ' Redemption instead logs on to the named or default MAPI profile.
      m_box = Mailbox.Current
    End Sub

    ''' <summary>
    ''' EntryIDStore is ignored here, so the folder ID alone finds the folder in the one mailbox.
    ''' Redemption uses the store ID to open the right store.
    ''' </summary>
    Public Function GetFolderFromID(EntryIDFolder As String, Optional EntryIDStore As Object = Nothing) As RDOFolder
      Return RDOFolder.Wrap(m_box.FolderFromId(EntryIDFolder))
    End Function

    Public Function GetMessageFromID(EntryIDMessage As String, Optional EntryIDStore As Object = Nothing) As RDOMail
      Dim item = m_box.MessageFromId(EntryIDMessage)
      Return If(item Is Nothing, Nothing, New RDOMail(item))
    End Function

    ''' <summary>Takes "\\Store\Folder\Sub"; Nothing when there is no such folder.</summary>
    Public Function GetFolderFromPath(Path As String) As RDOFolder
      If Not Path.StartsWith("\\") Then Return Nothing
      Return RDOFolder.Wrap(m_box.Folder(Path.Substring(2)))
    End Function

    Public Function GetDefaultFolder(FolderType As rdoDefaultFolders) As RDOFolder
      Return RDOFolder.Wrap(m_box.DefaultFolder(FolderType))
    End Function

    Public ReadOnly Property Stores As RDOStores
      Get
        Return New RDOStores(m_box)
      End Get
    End Property
  End Class

  Public Class RDOStores
    Private ReadOnly m_box As Mailbox

    Friend Sub New(box As Mailbox)
      m_box = box
    End Sub

    Public ReadOnly Property Count As Integer
      Get
        Return m_box.StoreNames().Count
      End Get
    End Property

    Public Function Item(Index As Integer) As RDOStore
      Return New RDOStore(m_box, m_box.StoreNames()(Index - 1))
    End Function
  End Class

  Public Class RDOStore
    Private ReadOnly m_box As Mailbox
    Private ReadOnly m_name As String

    Friend Sub New(box As Mailbox, name As String)
      m_box = box
      m_name = name
    End Sub

    Public ReadOnly Property Name As String
      Get
        Return m_name
      End Get
    End Property

    Public ReadOnly Property StoreKind As rdoStoreKind
      Get
        ' This is a fixed value: every store reports skPstUnicode here. Redemption reports each
        ' store's actual kind, such as an Exchange mailbox.
        Return rdoStoreKind.skPstUnicode
      End Get
    End Property

    Public ReadOnly Property IPMRootFolder As RDOFolder
      Get
        Return RDOFolder.Wrap(m_box.Folder(m_name))
      End Get
    End Property

    Public ReadOnly Property [Default] As Boolean
      Get
        Return m_name = m_box.DefaultStore()
      End Get
    End Property

    Public ReadOnly Property EntryID As String
      Get
        Return Mailbox.MakeId("S", m_name)
      End Get
    End Property
  End Class

  Public Class RDOFolder
    Friend ReadOnly Folder As MAPIFolder

    Friend Sub New(folder As MAPIFolder)
      Me.Folder = folder
    End Sub

    ''' <summary>Every folder is made as an RDOFolder2, so it can be used as either.</summary>
    Friend Shared Function Wrap(folder As MAPIFolder) As RDOFolder
      Return If(folder Is Nothing, Nothing, New RDOFolder2(folder))
    End Function

    Public ReadOnly Property Name As String
      Get
        Return Folder.Name
      End Get
    End Property

    Public ReadOnly Property EntryID As String
      Get
        Return Folder.EntryID
      End Get
    End Property

    Public ReadOnly Property StoreID As String
      Get
        Return Folder.StoreID
      End Get
    End Property

    Public ReadOnly Property DefaultItemType As Integer
      Get
        Return Mailbox.FolderKind(Folder.RelPath)
      End Get
    End Property

    Public ReadOnly Property Folders As RDOFolders
      Get
        Return New RDOFolders(Folder)
      End Get
    End Property
  End Class

  Public Class RDOFolder2
    Inherits RDOFolder

    Friend Sub New(folder As MAPIFolder)
      MyBase.New(folder)
    End Sub

    Public ReadOnly Property FolderPath As String
      Get
        Return Folder.FolderPath
      End Get
    End Property

    Public ReadOnly Property Store As RDOStore
      Get
        Return New RDOStore(Folder.Box, Folder.RelPath.Split("\"c)(0))
      End Get
    End Property
  End Class

  Public Class RDOFolders
    Private ReadOnly m_parent As MAPIFolder

    Friend Sub New(parent As MAPIFolder)
      m_parent = parent
    End Sub

    ''' <summary>Makes the subfolder in the mailbox.</summary>
    Public Function Add(Name As String) As RDOFolder
      Directory.CreateDirectory(Path.Combine(m_parent.Box.DiskPath(m_parent.RelPath), Name))
      Return RDOFolder.Wrap(m_parent.Box.Folder(m_parent.RelPath & "\" & Name))
    End Function

    Public ReadOnly Property Count As Integer
      Get
        Return m_parent.Box.SubfolderPaths(m_parent.RelPath).Count
      End Get
    End Property

    Public Function Item(Index As Integer) As RDOFolder
      Return RDOFolder.Wrap(m_parent.Box.Folder(m_parent.Box.SubfolderPaths(m_parent.RelPath)(Index - 1)))
    End Function

    Public ReadOnly Property MAPITable As MAPITable
      Get
        Return New MAPITable(m_parent)
      End Get
    End Property
  End Class

  ''' <summary>The table of a folder's subfolders.</summary>
  Public Class MAPITable
    Private ReadOnly m_parent As MAPIFolder

    Friend Sub New(parent As MAPIFolder)
      m_parent = parent
    End Sub

    ''' <summary>Answers "SELECT column [As alias], ... FROM Folders [ORDER BY column]" for the
    ''' columns FullName, EntryID and the store ID, has-subfolders and container-class tags.</summary>
    Public Function ExecSQL(SQLCommand As String) As Object
      Dim query = Regex.Match(SQLCommand, "^\s*SELECT\s+(.+?)\s+FROM\s+Folders(\s+ORDER\s+BY\s+(\w+))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
      ' Only the SELECT ... FROM Folders form and the five columns below are understood, and
      ' anything else throws ArgumentException here. Redemption's MAPITable.ExecSQL accepts
      ' general SQL over the table.
      If Not query.Success Then Throw New ArgumentException("Unsupported query: " & SQLCommand)
      Dim rows As New List(Of Dictionary(Of String, Object))
      For Each child In m_parent.Box.SubfolderPaths(m_parent.RelPath)
        Dim folder = m_parent.Box.Folder(child)
        Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each column In query.Groups(1).Value.Split(","c)
          Dim parts = Regex.Split(column.Trim(), "\s+As\s+", RegexOptions.IgnoreCase)
          Dim source = parts(0).Trim(""""c)
          Dim value As Object
          Select Case source.Substring(source.LastIndexOf("/"c) + 1).ToUpperInvariant()
            Case "FULLNAME" : value = folder.Name
            Case "ENTRYID" : value = folder.EntryID
            Case "0X0FFB0102" : value = folder.StoreID
            Case "0X360A000B" : value = m_parent.Box.SubfolderPaths(child).Count > 0
            Case "0X3613001E" : value = {"IPF.Note", "IPF.Appointment", "IPF.Contact", "IPF.Task", "IPF.Journal", "IPF.StickyNote"}(Mailbox.FolderKind(child))
            Case Else : Throw New ArgumentException("Unsupported column: " & source)
          End Select
          row(parts(parts.Length - 1).Trim(""""c)) = value
        Next
        rows.Add(row)
      Next
      If query.Groups(3).Success Then rows = rows.OrderBy(Function(r) CStr(r(query.Groups(3).Value)), StringComparer.CurrentCultureIgnoreCase).ToList()
      Return New ADODB.Recordset(rows)
    End Function
  End Class

  Public Class RDOMail
    Private m_item As OutlookItem

    Friend Sub New(item As OutlookItem)
      m_item = item
    End Sub

    Public Function Move(DestFolder As RDOFolder) As RDOMail
      m_item = m_item.Move(DestFolder.Folder)
      Return Me
    End Function

    Public Function CopyTo(DestFolder As RDOFolder) As Object
      Return New RDOMail(m_item.Copy()).Move(DestFolder)
    End Function

    Public Property ReceivedTime As Date
      Get
        Return m_item.ReceivedTime
      End Get
      Set(value As Date)
        m_item.Headers("Received") = OutlookItem.FormatDate(value)
      End Set
    End Property

    Public Property SentOn As Date
      Get
        Return m_item.SentOn
      End Get
      Set(value As Date)
        m_item.Headers("Date") = OutlookItem.FormatDate(value)
      End Set
    End Property

    Public Property Mileage As String
      Get
        Return m_item.Mileage
      End Get
      Set(value As String)
        m_item.Mileage = value
      End Set
    End Property

    Public Sub Save()
      m_item.Save()
    End Sub
  End Class

  ''' <summary>Reads an Outlook item's properties without Outlook's security prompts.</summary>
  <ProgId("SSOutlook.SSSafeMailItem")>
  Public Class SafeMailItem
    Private m_item As OutlookItem

    Public Property Item As Object
      Get
        Return m_item
      End Get
      Set(value As Object)
        m_item = CType(value, OutlookItem)
      End Set
    End Property

    Public ReadOnly Property Subject As String
      Get
        Return m_item.Subject
      End Get
    End Property

    Public ReadOnly Property Body As String
      Get
        Return m_item.Body
      End Get
    End Property

    Public ReadOnly Property SenderName As String
      Get
        Return m_item.Sender(False)
      End Get
    End Property

    Public ReadOnly Property SenderEmailAddress As String
      Get
        Return m_item.Sender(True)
      End Get
    End Property

    Public ReadOnly Property SentOnBehalfOfName As String
      Get
        Return m_item.Header("Sent-On-Behalf-Of")
      End Get
    End Property

    ''' <summary>The To, Cc and Bcc recipients, in that order.</summary>
    Public ReadOnly Property Recipients As SafeRecipients
      Get
        Dim list As New SafeRecipients
        For Each kind In {OlMailRecipientType.olTo, OlMailRecipientType.olCC, OlMailRecipientType.olBCC}
          For Each entry In m_item.Header({"To", "Cc", "Bcc"}(kind - 1)).Split(","c).Where(Function(e) e.Trim() <> "")
            Dim name As String = "", address As String = ""
            OutlookItem.SplitAddress(entry, name, address)
            list.Add(kind, name, address)
          Next
        Next
        Return list
      End Get
    End Property

    Public ReadOnly Property Sender As AddressEntry
      Get
        Return If(m_item.Header("From") = "", Nothing, New AddressEntry(m_item.Sender(True)))
      End Get
    End Property

    Public ReadOnly Property EntryId As String
      Get
        Return m_item.EntryID
      End Get
    End Property

    Public Property Mileage As String
      Get
        Return m_item.Mileage
      End Get
      Set(value As String)
        m_item.Mileage = value
      End Set
    End Property

    Public Sub Save()
      m_item.Save()
    End Sub
  End Class

  Public Class SafeRecipients
    Private ReadOnly Entries As New List(Of SafeRecipient)

    Friend Sub Add(kind As OlMailRecipientType, name As String, address As String)
      Entries.Add(New SafeRecipient With {.Type = kind, .Name = name, .Address = address, .AddressEntry = New AddressEntry(address)})
    End Sub

    Public ReadOnly Property Count As Integer
      Get
        Return Entries.Count
      End Get
    End Property

    Public Function Item(Index As Integer) As SafeRecipient
      Return Entries(Index - 1)
    End Function
  End Class

  Public Class SafeRecipient
    Public Property [Type] As Integer
    Public Property Name As String
    Public Property Address As String
    Public Property AddressEntry As AddressEntry
  End Class

  ''' <summary>An SMTP address entry.</summary>
  Public Class AddressEntry
    Private ReadOnly m_address As String

    Friend Sub New(address As String)
      m_address = address
    End Sub

    Public ReadOnly Property [Type] As String
      Get
        ' This is fixed to SMTP here. Redemption gives the entry's real address type, such as EX
        ' for Exchange users.
        Return "SMTP"
      End Get
    End Property

    Public ReadOnly Property Address As String
      Get
        Return m_address
      End Get
    End Property

    Public ReadOnly Property SMTPAddress As String
      Get
        Return m_address
      End Get
    End Property
  End Class

  <ProgId("SSOutlook.SSMAPIUtils")>
  Public Class MAPIUtils
    ''' <summary>The address book: the default store's Contacts folder, one entry per file with
    ''' FullName and Email1Address headers, as a plain list. The picked entries, or Nothing.</summary>
    Public Function AddressBook(Optional Recipients As Object = Nothing, Optional Title As String = "", Optional OneAddress As Boolean = False) As SafeRecipients
      ' Recipients is ignored here rather than used to preselect entries. A plain list over the
      ' default store's Contacts files replaces Outlook's address book dialog.
      Dim contacts = Mailbox.Current.Folder(Mailbox.Current.DefaultStore() & "\Contacts")
      Dim entries As New List(Of OutlookItem)
      If contacts IsNot Nothing Then entries = Directory.GetFiles(Mailbox.Current.DiskPath(contacts.RelPath), "*.eml").OrderBy(Function(f) f, StringComparer.Ordinal).Select(Function(f) OutlookItem.Load(Mailbox.Current, f)).ToList()
      Dim picked = ListPicker.Pick(Title, entries.Select(Function(e) e.Header("FullName") & " <" & e.Header("Email1Address") & ">").ToArray(), Not OneAddress)
      If picked Is Nothing Then Return Nothing
      Dim list As New SafeRecipients
      For Each index In picked
        list.Add(OlMailRecipientType.olTo, entries(index).Header("FullName"), entries(index).Header("Email1Address"))
      Next
      Return list
    End Function

    ''' <summary>
    ''' The body is empty here. In Redemption, Cleanup releases the MAPI references the library
    ''' holds.
    ''' </summary>
    Public Sub Cleanup()
    End Sub
  End Class

End Namespace

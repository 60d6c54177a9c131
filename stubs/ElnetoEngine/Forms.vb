' The engine host's windows: the explorer (the Inbox), the inspector with the modules' buttons, and
' the options dialog that shows a module's property page.
Imports ElnetoInterfaceEngine
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class MainForm
  Inherits Form

  Public ReadOnly Engine As Engine
  Public ReadOnly lstInbox As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .Name = "lstInbox"}
  Public ReadOnly cmdOpen As New Button With {.Text = "&Open", .Name = "cmdOpen"}
  Public ReadOnly cmdOptions As New Button With {.Text = "O&ptions...", .Name = "cmdOptions"}
  Private ReadOnly m_messageFiles As String()
  Private ReadOnly m_refresh As New Timer With {.Interval = 1000}

  Public Sub New(theEngine As Engine, messageFiles As String())
    Engine = theEngine
    m_messageFiles = messageFiles
    Text = "Inbox - Elneto Engine"
    Size = New Drawing.Size(640, 400)
    lstInbox.Columns.Add("From", 200)
    lstInbox.Columns.Add("Subject", 400)
    Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
    buttons.Controls.AddRange({cmdOpen, cmdOptions})
    Controls.AddRange({lstInbox, buttons})
    AddHandler cmdOpen.Click, Sub() OpenSelected()
    AddHandler lstInbox.DoubleClick, Sub() OpenSelected()
    AddHandler cmdOptions.Click, Sub() Call New OptionsForm(Engine).ShowDialog(Me)
    AddHandler m_refresh.Tick, Sub() RefreshInbox()
  End Sub

  Private ReadOnly Property Inbox As Outlook.MAPIFolder
    Get
      Return Engine.olApp.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
    End Get
  End Property

  ''' <summary>The explorer opens, then the messages named on the command line arrive.</summary>
  Protected Overrides Sub OnShown(e As EventArgs)
    MyBase.OnShown(e)
    Engine.ExplorerOpen()
    For Each file In m_messageFiles
      Inbox.Deliver(file)
    Next
    RefreshInbox()
    m_refresh.Start()
  End Sub

  Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
    m_refresh.Stop()
    Engine.Shutdown()
    MyBase.OnFormClosed(e)
  End Sub

  Public Sub RefreshInbox()
    Dim items As New List(Of Outlook.OutlookItem)
    Dim walk = Inbox.Items
    Dim item = walk.GetFirst()
    While item IsNot Nothing
      items.Add(item)
      item = walk.GetNext()
    End While
    Dim ids = items.Select(Function(i) i.EntryID).ToList()
    If ids.SequenceEqual(lstInbox.Items.Cast(Of ListViewItem)().Select(Function(row) row.Name)) Then Exit Sub
    lstInbox.Items.Clear()
    For Each mail In items
      lstInbox.Items.Add(New ListViewItem({InspectorForm.SenderOf(mail), mail.Subject}) With {.Name = mail.EntryID, .Tag = mail})
    Next
  End Sub

  Public Sub OpenSelected()
    If lstInbox.SelectedItems.Count = 0 Then Exit Sub
    Call New InspectorForm(Engine, CType(lstInbox.SelectedItems(0).Tag, Outlook.OutlookItem)).Show(Me)
  End Sub
End Class

Public Class InspectorForm
  Inherits Form

  Public ReadOnly Inspector As Outlook.Inspector

  Public Sub New(engine As Engine, item As Outlook.OutlookItem)
    Inspector = engine.InspectorOpen(item)
    Text = item.Subject & " - Message"
    Size = New Drawing.Size(600, 400)
    Controls.Add(New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Name = "txtMessage",
                                   .Text = "From: " & SenderOf(item, True) & vbCrLf & "To: " & item.To & vbCrLf & "Subject: " & item.Subject & vbCrLf & vbCrLf & item.Body})
    Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34, .Name = "pnlButtons"}
    For Each button In engine.Buttons.Where(Function(b) b.Inspector Is Inspector)
      Dim shown As New Button With {.Text = button.Caption, .AutoSize = True, .Name = "cmdModule" & button.Id}
      Dim clicked = button
      AddHandler shown.Click, Sub() engine.ButtonClick(clicked)
      buttons.Controls.Add(shown)
    Next
    Controls.Add(buttons)
    AddHandler Inspector.Close, Sub()
                                  Enabled = True
                                  Close()
                                End Sub
  End Sub

  ''' <summary>The sender's name (with its address when asked), or "" for a kind of item that has none.</summary>
  Public Shared Function SenderOf(item As Outlook.OutlookItem, Optional withAddress As Boolean = False) As String
    Dim message = TryCast(item, Outlook.MessageItem)
    If message Is Nothing Then Return ""
    Return message.SenderName & If(withAddress, " <" & message.SenderEmailAddress & ">", "")
  End Function

  ''' <summary>Mono leaves the other windows disabled when a modal dialog ends with Hide(), as the
  ''' chooser's does; when the program is idle this enables them again (only the top modal dialog's
  ''' window, while one is open). A disabled window also ignores Close, hence the line above.</summary>
  Public Shared Sub EnableWindows(sender As Object, e As EventArgs)
    Dim shown = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
    Dim topModal = shown.LastOrDefault(Function(f) f.Modal)
    For Each window In If(topModal Is Nothing, shown, New List(Of Form) From {topModal})
      window.Enabled = True
    Next
  End Sub
End Class

''' <summary>The host object a property page talks to.</summary>
Public Class PageHost
  Private ReadOnly m_form As OptionsForm

  Friend Sub New(form As OptionsForm)
    m_form = form
  End Sub

  Public ReadOnly Property OutlookApplication As Outlook.Application
    Get
      Return m_form.Engine.olApp
    End Get
  End Property

  Public Sub OnStatusChange()
    m_form.cmdApply.Enabled = m_form.Page.Dirty
  End Sub

  Public Sub SetHotHelp(helpText As Object, errorState As Object)
    m_form.lblHotHelp.Text = If(helpText, "").ToString()
  End Sub

  Public Sub SetFocus()
    m_form.Activate()
  End Sub
End Class

''' <summary>The engine's options dialog, showing the MailOrganizer property page.</summary>
Public Class OptionsForm
  Inherits Form

  Public ReadOnly Engine As Engine
  Public ReadOnly Page As IModulePropAPI
  Public ReadOnly lblHotHelp As New Label With {.Dock = DockStyle.Bottom, .Height = 36, .Name = "lblHotHelp"}
  Public ReadOnly cmdOK As New Button With {.Text = "OK", .Name = "cmdOK"}
  Public ReadOnly cmdCancel As New Button With {.Text = "Cancel", .Name = "cmdCancel"}
  Public ReadOnly cmdApply As New Button With {.Text = "&Apply", .Name = "cmdApply", .Enabled = False}

  Public Sub New(theEngine As Engine)
    Engine = theEngine
    Text = "Options - Elneto Engine"
    Page = CreateObject("UC1_NET.UC1")
    Page.SetHost(New PageHost(Me))
    Dim pageControl = CType(Page, Control)
    ClientSize = New Drawing.Size(pageControl.Width + 8, pageControl.Height + 80)
    pageControl.Dock = DockStyle.Fill
    Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
    buttons.Controls.AddRange({cmdApply, cmdCancel, cmdOK})
    Controls.AddRange({pageControl, lblHotHelp, buttons})
    AddHandler cmdOK.Click, Sub()
                              Page.Apply()
                              Close()
                            End Sub
    AddHandler cmdApply.Click, Sub()
                                 Page.Apply()
                                 cmdApply.Enabled = Page.Dirty
                               End Sub
    AddHandler cmdCancel.Click, Sub() Close()
  End Sub
End Class

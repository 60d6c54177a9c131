' Stand-in dialog for Outlook's folder picker (NameSpace.PickFolder) and Redemption's address book
' (MAPIUtils.AddressBook): a plain modal list with OK and Cancel.
Public Class ListPicker
  Inherits Form

  Friend WithEvents lstItems As New ListBox With {.Dock = DockStyle.Fill, .Name = "lstItems"}
  Friend WithEvents cmdOK As New Button With {.Text = "OK", .Name = "cmdOK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
  Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Name = "cmdCancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

  ''' <summary>Shows the list; returns the picked indices, or Nothing on Cancel or no pick.</summary>
  Public Shared Function Pick(title As String, entries As String(), several As Boolean) As Integer()
    Using dialog As New ListPicker
      Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
      buttons.Controls.AddRange({dialog.cmdOK, dialog.cmdCancel})
      dialog.Controls.AddRange({dialog.lstItems, buttons})
      dialog.Text = title
      dialog.lstItems.SelectionMode = If(several, SelectionMode.MultiExtended, SelectionMode.One)
      dialog.lstItems.Items.AddRange(entries)
      If dialog.ShowDialog() <> DialogResult.OK OrElse dialog.lstItems.SelectedIndices.Count = 0 Then Return Nothing
      Return dialog.lstItems.SelectedIndices.Cast(Of Integer)().ToArray()
    End Using
  End Function
End Class

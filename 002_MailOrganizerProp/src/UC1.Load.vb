' Prepares the property page when it loads. It loads the language strings, then the saved values,
' then the help texts built from those strings. Finally it clears the dirty flag that filling the
' controls may have set.
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook.OlDefaultFolders
Imports C1.Win.C1Command

Partial Public Class UC1

  Private Sub UserControl_Show() Handles MyBase.Load
    On Error GoTo Trap
    Dim iCount As Integer
    Dim ret As MsgBoxResult

    m_initializing = True

    iCount = 2

    vsFlexGridTab.SelectedIndex = 0

    iCount = 4

    'Load language strings...
    CYSUtil.YSUtil_LoadLanguageStrings(m_langStrings, "MailOrganizer")

    iCount = 6
    LoadValues()
    iCount = 8
    LoadHelpText()
    iCount = 10
    m_isDirty = False
    m_initializing = False

    Exit Sub
Trap:
ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "MailOrganizer.UserControl.Show")
  End Sub

  ''' <summary>
  ''' Releases the help collection and the host reference.
  ''' </summary>
  Private Sub UserControl_Terminate()
    m_helpTexts = Nothing
    m_host = Nothing
  End Sub

  Private Sub cmdBuildIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuildIndex.Click

  End Sub
End Class

' Shows the MailOrganizer advanced options, read from the stored application settings when the
' form loads, and writes them back under the same section and keys when OK is pressed.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports ElnetoShared

Friend Class frmAdvancedOptions
    Inherits System.Windows.Forms.Form


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Closes without calling SaveSetting, so any edits are discarded.
        Me.Close()
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' CheckState is stored as its numeric value, which the load handler reads back with
        ' CShort.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "IndexPublicFoldersWanted", chkIndexPublicFoldersWanted.CheckState)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "ProcessPriority", Me.cboPriority.Text)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "DelayLength", 1000)
        Me.Close()
    End Sub


    Private Sub frmAdvancedOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' get advanced options

        Me.chkIndexPublicFoldersWanted.CheckState = CShort(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "IndexPublicFoldersWanted", CStr(0)))

        Me.cboPriority.Items.Clear()

        Me.cboPriority.Items.Add("Idle")
        Me.cboPriority.Items.Add("Low")
        Me.cboPriority.Items.Add("Normal")
        Me.cboPriority.Items.Add("High")

        ' With no saved value, the priority shows as Idle.
        Me.cboPriority.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "ProcessPriority", "Idle")


        Me.txtDelayLength.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "DelayLength", "1000")

    End Sub
End Class

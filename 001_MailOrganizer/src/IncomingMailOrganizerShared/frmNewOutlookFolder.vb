' A modal dialog that asks for a new folder name. The caller sets FolderTypeName and
' FolderParentName, and Load copies them into labels. ShowIt then returns the typed name after OK,
' or an empty string after Cancel.
Option Strict Off
Option Explicit On

Namespace IncomingMailOrganizerShared
Public Partial Class frmNewOutlookFolder
    Inherits System.Windows.Forms.Form

    Public Property NewOutlookFolderName() As String
        Get
            NewOutlookFolderName = m_newOutlookFolderName
        End Get
        Set(ByVal Value As String)
            m_newOutlookFolderName = Value
        End Set
    End Property

    Public Property FolderParentName() As String
        Get
            FolderParentName = m_folderParentName
        End Get
        Set(ByVal Value As String)
            m_folderParentName = Value
        End Set
    End Property

    Public Property FolderTypeName() As String
        Get
            FolderTypeName = m_folderTypeName
        End Get
        Set(ByVal Value As String)
            m_folderTypeName = Value
        End Set
    End Property

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        m_newOutlookFolderName = ""
        Me.Close()
    End Sub


    ''' <summary>
    ''' ShowDialog blocks until the form closes. If it is closed any other way than OK or Cancel,
    ''' this returns whatever the field already held.
    ''' </summary>
    Public Function ShowIt() As String
        Me.ShowDialog()
        ShowIt = m_newOutlookFolderName
    End Function

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        m_newOutlookFolderName = Me.txtNewOutlookFolderName.Text
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing through here sets no name, so a pending ShowIt returns the current field value.
    ''' </summary>
    Public Sub Terminate()
        Me.Close()
    End Sub


    ''' <summary>
    ''' The labels are filled after InitializeComponent, so both properties must be set before
    ''' ShowIt.
    ''' </summary>
    Private Sub frmNewOutlookFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitializeComponent()

        lblNewOutlookFolderHolds.Text = m_folderTypeName
        lblNewOutlookFolderParent.Text = m_folderParentName
    End Sub


    Private m_folderParentName As String
    Private m_folderTypeName As String
    Private m_newOutlookFolderName As String
End Class
End Namespace

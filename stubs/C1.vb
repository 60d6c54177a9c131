' Stand-ins for the ComponentOne WinForms controls (C1.Win.*), which no registry here serves: each on
' the nearest WinForms control, with the members the designers and the code use.
Imports System.ComponentModel
Imports System.Drawing

Namespace C1.Win.C1Input

  Public Enum VisualStyle
    System = 1
    Office2007Blue = 2
    Office2010Blue = 11
  End Enum

  Public Class C1Button
    Inherits Button
    ''' <summary>
    ''' VisualStyle and VisualStyleBaseStyle are only stored in this stub, so the button keeps the
    ''' plain WinForms look, unlike the ComponentOne button, which paints itself in the chosen
    ''' style.
    ''' </summary>
    Public Property VisualStyle As VisualStyle
    Public Property VisualStyleBaseStyle As VisualStyle
  End Class

  Public Class C1TextBox
    Inherits TextBox
    Implements ISupportInitialize
    ''' <summary>
    ''' As with C1Button, VisualStyle is only stored here and changes nothing on screen.
    ''' </summary>
    Public Property VisualStyle As VisualStyle
    Public Property TextDetached As Boolean

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
  End Class

End Namespace

Namespace C1.Win.C1SuperTooltip
  Public Class C1SuperLabel
    Inherits Label
  End Class
End Namespace

Namespace C1.Win.C1Command

  Public Enum VisualStyle
    System = 1
    Office2007Blue = 2
    Office2010Blue = 11
  End Enum

  Public Enum TabStyleEnum
    Office2010 = 8
  End Enum

  Public Class C1DockingTab
    Inherits TabControl
    Implements ISupportInitialize
    ''' <summary>
    ''' TabsSpacing, TabStyle and both visual styles are only stored; the standard TabControl draws
    ''' the tabs, unlike the ComponentOne control, which draws them in the chosen tab style.
    ''' </summary>
    Public Property TabsSpacing As Integer
    Public Property TabStyle As TabStyleEnum
    Public Property VisualStyle As VisualStyle
    Public Property VisualStyleBase As VisualStyle

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
  End Class

  Public Class C1DockingTabPage
    Inherits TabPage
  End Class

  Public Class ContextInfo
    Public Property Source As Control
  End Class

  Public Class ClickEventArgs
    Inherits EventArgs
    Public Property ContextInfo As New ContextInfo
  End Class

  Public Class CommandStateQueryEventArgs
    Inherits EventArgs
    Public Property Enabled As Boolean = True
  End Class

  ''' <summary>A command: its Click tells the control it was invoked on.</summary>
  Public Class C1Command
    Public Property Text As String
    Public Property Shortcut As Shortcut

    Public Event Click(sender As Object, e As ClickEventArgs)
    Public Event CommandStateQuery(sender As Object, e As CommandStateQueryEventArgs)

    Friend Sub Invoke(source As Control)
      RaiseEvent Click(Me, New ClickEventArgs With {.ContextInfo = New ContextInfo With {.Source = source}})
    End Sub

    Friend Function QueryEnabled() As Boolean
      Dim e As New CommandStateQueryEventArgs
      RaiseEvent CommandStateQuery(Me, e)
      Return e.Enabled
    End Function
  End Class

  Public Class C1CommandLink
    Public ReadOnly Property Command As C1Command

    Public Sub New(command As C1Command)
      Me.Command = command
    End Sub
  End Class

  Public Class C1ContextMenu
    Inherits C1Command
    Public ReadOnly Property CommandLinks As New List(Of C1CommandLink)
  End Class

  Public Class C1CommandHolder
    ''' <summary>
    ''' The owner argument is ignored in this stub, so the holder is tied to no form, unlike
    ''' ComponentOne, whose holder attaches to its owner.
    ''' </summary>
    Public Shared Function CreateCommandHolder(owner As Control) As C1CommandHolder
      Return New C1CommandHolder
    End Function

    Public Function CreateCommand() As C1Command
      Return New C1Command
    End Function

    Public Function CreateCommand(commandType As Type) As C1Command
      Return CType(Activator.CreateInstance(commandType), C1Command)
    End Function

    ''' <summary>A right-click on the control shows the menu's commands; a command's shortcut key
    ''' pressed in the control runs it.</summary>
    Public Sub SetC1ContextMenu(control As Control, menu As C1ContextMenu)
      Dim strip As New ContextMenuStrip
      For Each link In menu.CommandLinks
        Dim command = link.Command
        Dim entry = New ToolStripMenuItem(command.Text)
        AddHandler entry.Click, Sub() command.Invoke(control)
        strip.Items.Add(entry)
      Next
      AddHandler strip.Opening, Sub()
                                  For i = 0 To menu.CommandLinks.Count - 1
                                    strip.Items(i).Enabled = menu.CommandLinks(i).Command.QueryEnabled()
                                  Next
                                End Sub
      control.ContextMenuStrip = strip
      AddHandler control.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                    For Each link In menu.CommandLinks
                                      If CInt(link.Command.Shortcut) = CInt(e.KeyData) AndAlso link.Command.QueryEnabled() Then
                                        e.Handled = True
                                        link.Command.Invoke(control)
                                      End If
                                    Next
                                  End Sub
    End Sub
  End Class

End Namespace

Namespace C1.Win.C1FlexGrid

  <Flags>
  Public Enum ClearFlags
    UserData = 4
  End Enum

  Public Enum FocusRectEnum
    None = 0
  End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Classic

  Public Enum ExplorerBarSettings
    SortShow = 5
  End Enum

  Public Enum SelModeSettings
    Free = 0
    ListBox = 3
  End Enum

  ''' <summary>A grid column, seen through the names the code uses.</summary>
  Public Class GridColumn
    Private ReadOnly m_header As ColumnHeader
    Private m_width As Integer = 100

    Friend Sub New(header As ColumnHeader)
      m_header = header
    End Sub

    Public Property Name As String
      Get
        Return m_header.Name
      End Get
      Set(value As String)
        m_header.Name = value
      End Set
    End Property

    Public Property Caption As String
      Get
        Return m_header.Text
      End Get
      Set(value As String)
        m_header.Text = value
      End Set
    End Property

    Public Property DataType As Type

    Public Property Width As Integer
      Get
        Return m_header.Width
      End Get
      Set(value As Integer)
        m_width = value
        m_header.Width = value
      End Set
    End Property

    Public Property Visible As Boolean
      Get
        Return m_header.Width > 0
      End Get
      Set(value As Boolean)
        m_header.Width = If(value, If(m_width > 0, m_width, 100), 0)
      End Set
    End Property
  End Class

  ''' <summary>The grid on a ListView in details view. Row 0 is the fixed header row, so data rows
  ''' count from 1; with SelectionMode ListBox several rows can be selected.</summary>
  Public Class C1FlexGridClassic
    Inherits ListView
    Implements ISupportInitialize

    Private ReadOnly m_rowData As New Dictionary(Of Integer, Object)

    Public Sub New()
      View = View.Details
      FullRowSelect = True
      HideSelection = False
      MultiSelect = False
      GridLines = True
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>
    ''' These grid settings are only stored in this stub, unlike the ComponentOne grid: ExplorerBar
    ''' SortShow does not sort on a header click, FixedCols adds no fixed columns, and the outline
    ''' and tree properties draw no tree.
    ''' </summary>
    Public Property ExplorerBar As ExplorerBarSettings
    Public Property ExtendLastCol As Boolean
    Public Property FixedCols As Integer
    Public Property FocusRect As FocusRectEnum
    Public Property GridColorFixed As Color
    Public Property NodeClosedPicture As Image
    Public Property NodeOpenPicture As Image
    Public Property OutlineCol As Integer
    Public Property TreeColor As Color

    Public Property SelectionMode As SelModeSettings
      Get
        Return If(MultiSelect, SelModeSettings.ListBox, SelModeSettings.Free)
      End Get
      Set(value As SelModeSettings)
        MultiSelect = (value = SelModeSettings.ListBox)
      End Set
    End Property

    ''' <summary>"n,..." : the first number is the column count.</summary>
    Public WriteOnly Property ColumnInfo As String
      Set(value As String)
        Cols = CInt(value.Split(","c)(0))
      End Set
    End Property

    Public Property Cols As Integer
      Get
        Return Columns.Count
      End Get
      Set(value As Integer)
        While Columns.Count < value
          Columns.Add("", 100)
        End While
        While Columns.Count > value
          Columns.RemoveAt(Columns.Count - 1)
        End While
      End Set
    End Property

    ''' <summary>Row count, header row included.</summary>
    Public Property Rows As Integer
      Get
        Return Items.Count + 1
      End Get
      Set(value As Integer)
        While Items.Count > Math.Max(0, value - 1)
          Items.RemoveAt(Items.Count - 1)
        End While
        While Items.Count < value - 1
          AddItem("")
        End While
      End Set
    End Property

    ''' <summary>The current row: the first selected one, or 0 when none is.</summary>
    Public Property Row As Integer
      Get
        Return If(SelectedIndices.Count = 0, 0, SelectedIndices(0) + 1)
      End Get
      Set(value As Integer)
        [Select](value, 0)
      End Set
    End Property

    Public ReadOnly Property ColumnCollection(index As Integer) As GridColumn
      Get
        Return New GridColumn(Columns(index))
      End Get
    End Property

    ''' <summary>Adds a row from tab-separated cell texts.</summary>
    Public Sub AddItem(item As String)
      Dim cells = item.Split(ControlChars.Tab)
      Dim entry As New ListViewItem(cells(0))
      For i = 1 To Math.Max(Cols, cells.Length) - 1
        entry.SubItems.Add(If(i < cells.Length, cells(i), ""))
      Next
      Items.Add(entry)
    End Sub

    Public Property RowData(index As Integer) As Object
      Get
        Return If(m_rowData.ContainsKey(index), m_rowData(index), Nothing)
      End Get
      Set(value As Object)
        m_rowData(index) = value
      End Set
    End Property

    Public ReadOnly Property TextMatrix(rowIndex As Integer, colIndex As Integer) As String
      Get
        If rowIndex = 0 Then Return Columns(colIndex).Text
        Return Items(rowIndex - 1).SubItems(colIndex).Text
      End Get
    End Property

    Public ReadOnly Property SelectedRows As Integer
      Get
        Return SelectedIndices.Count
      End Get
    End Property

    ''' <summary>The row number of the index-th selected row, counting from 0.</summary>
    Public ReadOnly Property SelectedRow(index As Integer) As Integer
      Get
        Return SelectedIndices(index) + 1
      End Get
    End Property

    ''' <summary>Makes the row the only selected one; row 0 clears the selection.</summary>
    Public Overloads Sub [Select](rowIndex As Integer, colIndex As Integer)
      SelectedIndices.Clear()
      If rowIndex > 0 AndAlso rowIndex <= Items.Count Then
        Items(rowIndex - 1).Selected = True
        Items(rowIndex - 1).Focused = True
      End If
    End Sub

    ''' <summary>Clears what the flags name; the rows themselves stay.</summary>
    Public Overloads Sub Clear(flags As C1.Win.C1FlexGrid.ClearFlags)
      If (flags And C1.Win.C1FlexGrid.ClearFlags.UserData) <> 0 Then m_rowData.Clear()
    End Sub
  End Class

End Namespace

' Stand-in for ADODB (Microsoft ActiveX Data Objects), an outside library that can't be had here: a
' read-only Recordset that opens ADO's persisted XML (Provider=MSPersist: the rows are the z:row
' elements of rs:data, one attribute a field), and that Redemption's MAPITable fills with its rows.
Imports System.Xml

Namespace ADODB

  Public Enum CursorTypeEnum
    adOpenStatic = 3
  End Enum

  Public Enum LockTypeEnum
    adLockReadOnly = 1
  End Enum

  Public Class Field
    Public Property Value As Object
  End Class

  Public Class Fields
    Private ReadOnly m_owner As Recordset

    Friend Sub New(owner As Recordset)
      m_owner = owner
    End Sub

    ''' <summary>The named field of the current row; DBNull when the row lacks it.</summary>
    Default Public ReadOnly Property Item(Index As String) As Field
      Get
        Dim value As Object = Nothing
        If Not m_owner.CurrentRow.TryGetValue(Index, value) Then value = DBNull.Value
        Return New Field With {.Value = value}
      End Get
    End Property
  End Class

  Public Class Recordset
    Private m_rows As New List(Of Dictionary(Of String, Object))
    Private m_position As Integer

    Public Sub New()
    End Sub

    Friend Sub New(rows As List(Of Dictionary(Of String, Object)))
      m_rows = rows
    End Sub

    Public Sub Open(Optional Source As Object = Nothing, Optional ActiveConnection As Object = Nothing, Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenStatic, Optional LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly, Optional Options As Integer = -1)
      Dim document As New XmlDocument
      document.Load(CStr(Source))
      m_rows = New List(Of Dictionary(Of String, Object))
      For Each row As XmlElement In document.GetElementsByTagName("row", "#RowsetSchema")
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each attribute As XmlAttribute In row.Attributes
          values(attribute.LocalName) = attribute.Value
        Next
        m_rows.Add(values)
      Next
      m_position = 0
    End Sub

    Public Sub Close()
      m_rows = New List(Of Dictionary(Of String, Object))
    End Sub

    Public ReadOnly Property RecordCount As Integer
      Get
        Return m_rows.Count
      End Get
    End Property

    Friend ReadOnly Property CurrentRow As Dictionary(Of String, Object)
      Get
        Return m_rows(m_position)
      End Get
    End Property

    Public ReadOnly Property Fields As Fields
      Get
        Return New Fields(Me)
      End Get
    End Property

    Public Sub MoveFirst()
      m_position = 0
    End Sub

    Public Sub MoveLast()
      m_position = Math.Max(0, m_rows.Count - 1)
    End Sub

    Public Sub MoveNext()
      m_position += 1
    End Sub
  End Class

End Namespace

' The start: mono ElnetoEngine.exe <mailbox folder> [message files...]
Public Module Program
  Public Function Main(args As String()) As Integer
    If args.Length = 0 Then
      Console.Error.WriteLine("usage: ElnetoEngine.exe <mailbox folder> [message files...]")
      Return 2
    End If
    Dim engine As New Engine(args(0))
    engine.LoadModule("CMailOrganizer_NET.CMailOrganizer")
    AddHandler Application.Idle, AddressOf InspectorForm.EnableWindows
    Application.Run(New MainForm(engine, args.Skip(1).ToArray()))
    Return 0
  End Function
End Module

' Test helper: runs a program (its own Main) in this process, answers the message boxes it shows
' and prints their texts when the program ends, even by End; the buttons named after the program
' are clicked in turn once its window shows. A test starts it in a child process
' for a program whose handlers end the program.
Module Answerer
    <STAThread>
    Sub Main(ByVal args() As String)
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(sender, e) Console.Out.Write(String.Join(vbLf, Messages.Select(Function(m) "MSG: " & m.Replace(vbCr, " ").Replace(vbLf, " "))) & vbLf)
        For Each name As String In args.Skip(1)
            Clicks.Enqueue(name)
        Next
        Dim entry As Reflection.MethodInfo = Reflection.Assembly.LoadFrom(args(0)).EntryPoint
        Answering(Sub() entry.Invoke(Nothing, If(entry.GetParameters().Length = 0, Nothing, New Object() {New String() {}})))
    End Sub
End Module

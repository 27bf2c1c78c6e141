' Stand-in for the DDNS service, for running and testing cptools on machines that cannot reach
' it. It answers GET ?name=<name>&pw=<password> with the address registered for that name, or
' "F" when the name is unknown or the password is wrong.
' Start: DdnsStub <port> <name>:<password>:<address> [...]
Imports System.Net
Imports System.Text

Module Program
    Sub Main(args As String())
        Dim names As New Dictionary(Of String, String())
        For Each entry As String In args.Skip(1)
            Dim parts As String() = entry.Split(":"c, 3)
            names(parts(0)) = parts
        Next
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("DDNS stand-in on 127.0.0.1:" & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim found As String() = Nothing
            Dim answer As String = "F"
            If names.TryGetValue(If(context.Request.QueryString("name"), ""), found) AndAlso found(1) = context.Request.QueryString("pw") Then answer = found(2)
            context.Response.OutputStream.Write(Encoding.UTF8.GetBytes(answer))
            context.Response.Close()
        Loop
    End Sub
End Module

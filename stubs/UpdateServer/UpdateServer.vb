' Stand-in for the update server http://updates.example that Form1 reads.
' Reached as the program's HTTP proxy: "mono UpdateServer.exe PORT FOLDER" listens on 127.0.0.1:PORT.
' A file in FOLDER is sent as it is; NAME.zip is zipped from the folder FOLDER/NAME; anything else answers 404.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module UpdateServer

    Sub Main(ByVal args() As String)
        Dim ordner As String = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim anfrage As String = reader.ReadLine()
                Do While reader.ReadLine() <> ""
                Loop
                Dim name As String = Uri.UnescapeDataString(New Uri(anfrage.Split(" "c)(1)).AbsolutePath.TrimStart("/"c))
                Dim datei As String = Path.Combine(ordner, name)
                Dim daten As Byte() = Nothing
                If File.Exists(datei) Then
                    daten = File.ReadAllBytes(datei)
                ElseIf name.EndsWith(".zip") AndAlso Directory.Exists(datei.Substring(0, datei.Length - 4)) Then
                    Dim zip As String = Path.GetTempFileName()
                    File.Delete(zip)
                    ZipFile.CreateFromDirectory(datei.Substring(0, datei.Length - 4), zip)
                    daten = File.ReadAllBytes(zip)
                    File.Delete(zip)
                End If
                Dim status As String = If(daten Is Nothing, "404 Not Found", "200 OK")
                If daten Is Nothing Then daten = Encoding.ASCII.GetBytes("Not Found")
                Console.WriteLine(anfrage & " -> " & status)
                Dim kopf As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & daten.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(kopf, 0, kopf.Length)
                stream.Write(daten, 0, daten.Length)
            End Using
        Loop
    End Sub
End Module

' Stand-in for the extracts web server www.geoserver.example, which cannot be had here.
' Usage: mono Geoserver.exe PORT DATA_FOLDER. It listens on 127.0.0.1:PORT and answers each GET,
' in proxy form ("GET http://www.geoserver.example/ARCHIVIOESTRATTI/... HTTP/1.1") or plain,
' with the file at that path under DATA_FOLDER, or 404. The program reaches it through http_proxy.
Public Module Geoserver

    Public Sub Main(ByVal Argomenti As String())
        Dim Server As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, CInt(Argomenti(0)))
        Server.Start()
        Console.WriteLine("Geoserver on 127.0.0.1:" & Argomenti(0))
        Do
            Using Cliente As System.Net.Sockets.TcpClient = Server.AcceptTcpClient(), Flusso As System.IO.Stream = Cliente.GetStream()
                Dim Lettore As New System.IO.StreamReader(Flusso, System.Text.Encoding.ASCII)
                Dim Richiesta As String() = Lettore.ReadLine().Split(" "c)
                Do While Lettore.ReadLine() <> ""
                Loop
                Dim Percorso As String = New Uri(New Uri("http://www.geoserver.example"), Richiesta(1)).AbsolutePath
                Dim NomeFile As String = System.IO.Path.Combine(Argomenti(1), Percorso.TrimStart("/"c))
                Dim Stato As String = "404 Not Found", Contenuto As Byte() = {}
                If System.IO.File.Exists(NomeFile) Then
                    Stato = "200 OK"
                    Contenuto = System.IO.File.ReadAllBytes(NomeFile)
                End If
                Console.WriteLine(Richiesta(0) & " " & Percorso & " " & Stato)
                Dim Intestazione As Byte() = System.Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & Stato & vbCrLf & "Content-Length: " & Contenuto.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                Flusso.Write(Intestazione, 0, Intestazione.Length)
                Flusso.Write(Contenuto, 0, Contenuto.Length)
            End Using
        Loop
    End Sub

End Module

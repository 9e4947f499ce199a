Module Module1

    Public CartellaOK_Geo As String
    Public FileRemoto As String
    Public FileLocale As String

    Public Sub Main()
        CartellaOK_Geo = Application.StartupPath
        ' Form2 writes into TEMP and RISORSE\DOWNLOAD and creates neither.
        My.Computer.FileSystem.CreateDirectory(CartellaOK_Geo & "\TEMP")
        My.Computer.FileSystem.CreateDirectory(CartellaOK_Geo & "\RISORSE\DOWNLOAD")
        Application.Run(Form9)
    End Sub

    ''' <summary>
    ''' Downloads FileRemoto into FileLocale, replacing a file already there. A failed download
    ''' raises no error: the callers check for the file afterwards.
    ''' </summary>
    Public Sub DownLoadDiretto()
        On Error Resume Next
        My.Computer.Network.DownloadFile(FileRemoto, FileLocale, "", "", False, 100000, True)
    End Sub

    ''' <summary>
    ''' Saves a picture of the primary screen as CartellaOK_Geo\FOTO\yyyyMMdd_HHmmss.PNG.
    ''' </summary>
    Public Sub ScattaUnaFoto()
        Dim Schermo As Rectangle = Screen.PrimaryScreen.Bounds
        If Dir(CartellaOK_Geo & "\FOTO", vbDirectory) = "" Then
            MkDir(CartellaOK_Geo & "\FOTO")
        End If
        Using Foto As New Bitmap(Schermo.Width, Schermo.Height), Grafica As Graphics = Graphics.FromImage(Foto)
            Grafica.CopyFromScreen(Schermo.Location, Point.Empty, Schermo.Size)
            ' libgdiplus opens a file name itself, past MONO_IOMAP, so the picture goes through a stream.
            Using Flusso As System.IO.Stream = System.IO.File.Create(CartellaOK_Geo & "\FOTO\" & Format(Now, "yyyyMMdd_HHmmss") & ".PNG")
                Foto.Save(Flusso, System.Drawing.Imaging.ImageFormat.Png)
            End Using
        End Using
    End Sub

End Module

' Each test starts the program through Sub Main on its own thread, against the stand-in server,
' and drives its windows on that thread as a user would.
Public Class ProgrammaTests
    Implements IDisposable

    ''' <summary>
    ''' Same folder that Module1.Main stores in CartellaOK_Geo, so the tests check exactly the
    ''' folders the program reads and writes.
    ''' </summary>
    Private Shared ReadOnly Cartella As String = Application.StartupPath
    Private Shared ReadOnly Download As String = Path.Combine(Cartella, "RISORSE", "DOWNLOAD")
    Private Shared ReadOnly Dati As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dati")
    ''' <summary>
    ''' Collects Console output, where the server writes one line per request, so a test can tell
    ''' whether a path was ever requested.
    ''' </summary>
    Private Shared ReadOnly Registro As New StringWriter()
    ''' <summary>
    ''' A new instance is made for each test, so each test gets a fresh thread running Module1.Main;
    ''' a thread can be started only once.
    ''' </summary>
    Private ReadOnly Programma As New Threading.Thread(AddressOf Module1.Main)
    Private Principale As Form9

    ''' <summary>
    ''' Runs once before any test: binding port 0 lets the system pick a free port, which is read
    ''' back and released for the server to take.
    ''' </summary>
    Shared Sub New()
        Dim Libera As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Libera.Start()
        Dim Porta As String = CStr(CType(Libera.LocalEndpoint, Net.IPEndPoint).Port)
        Libera.Stop()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & Porta)
        ' Redirected before the server thread starts, so even its first line goes into Registro.
        Console.SetOut(Registro)
        Dim Server As New Threading.Thread(Sub() Geoserver.Main({Porta, Dati}))
        ' Background thread, so the server's endless accept loop does not keep the test process
        ' alive.
        Server.IsBackground = True
        Server.Start()
    End Sub

    Private Sub Avvia()
        ' WinForms needs an STA thread, and the apartment must be set before Start.
        Programma.SetApartmentState(Threading.ApartmentState.STA)
        Programma.Start()
        Principale = Aspetta(Function() Application.OpenForms.OfType(Of Form9)().FirstOrDefault())
        ' Aspetta treats False as not ready, so this polls until Form9 is shown; Visible is read
        ' on the form's own thread through Sul.
        Aspetta(Function() Sul(Function() Principale.Visible))
    End Sub

    Private Function ApriArchivio() As Form2
        Avvia()
        ' BeginInvoke, not Invoke: the click runs Form2.ShowDialog, which blocks until the dialog
        ' ends, so Invoke would never return; the dialog's modal loop then pumps the later Invoke
        ' calls.
        Principale.BeginInvoke(New Action(AddressOf Principale.Button1.PerformClick))
        Dim Archivio As Form2 = Aspetta(Function() Application.OpenForms.OfType(Of Form2)().FirstOrDefault())
        Aspetta(Function() Sul(Function() Archivio.Visible))
        Return Archivio
    End Function

    Private Function ScegliArchivio(ByVal Nome As String) As Form2
        Dim Archivio As Form2 = ApriArchivio()
        ' IndexOf gives -1 for a name not in the list, which clears the selection instead of
        ' failing.
        Fai(Sub() Archivio.ListBox1.SelectedIndex = Archivio.ListBox1.Items.IndexOf(Nome))
        Return Archivio
    End Function

    Private Function Sul(Of T)(ByVal Azione As Func(Of T)) As T
        ' Runs the function on the program's thread and waits; needs Principale, so only valid
        ' after Avvia.
        Return DirectCast(Principale.Invoke(Azione), T)
    End Function

    Private Sub Fai(ByVal Azione As Action)
        Principale.Invoke(Azione)
    End Sub

    ''' <summary>
    ''' Polls up to 400 times, 50 ms apart, about 20 seconds; Nothing, False or 0 count as not
    ''' ready.
    ''' </summary>
    Private Shared Function Aspetta(Of T)(ByVal Condizione As Func(Of T)) As T
        For Tentativo As Integer = 1 To 400
            Dim Valore As T = Condizione()
            If Not EqualityComparer(Of T).Default.Equals(Valore, Nothing) Then Return Valore
            Threading.Thread.Sleep(50)
        Next
        Throw New TimeoutException()
    End Function

    Private Shared Sub Clicca(ByVal Lista As ListBox, ByVal Voce As String)
        Lista.SelectedIndex = Lista.Items.IndexOf(Voce)
        ' ListBox has no PerformClick, so the protected OnClick is called through reflection to
        ' raise Click as a mouse click would after the selection.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Lista, {EventArgs.Empty})
    End Sub

    Private Shared Function Voci(ByVal Lista As ListBox) As String()
        Return Lista.Items.Cast(Of String)().ToArray()
    End Function

    Private Shared Function Selezionati(ByVal Lista As ListBox) As String()
        Return Lista.SelectedItems.Cast(Of String)().ToArray()
    End Function

    Private Shared Function Nomi(ByVal Cartella As String) As String()
        ' Sorted by name so the result can be compared with a fixed array.
        Return Directory.GetFiles(Cartella).Select(Function(F) Path.GetFileName(F)).OrderBy(Function(F) F).ToArray()
    End Function

    Private Shared Sub Svuota(ByVal Cartella As String)
        If Directory.Exists(Cartella) Then Directory.Delete(Cartella, True)
        Directory.CreateDirectory(Cartella)
    End Sub

    ''' <summary>
    ''' Called after each test; closing every open dialog and then Form9 lets Application.Run
    ''' return, so Main ends and the thread can be joined.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Principale Is Nothing Then Return
        ' Copied with ToArray because disposing a form removes it from OpenForms during the loop.
        For Each Archivio As Form2 In Application.OpenForms.OfType(Of Form2)().ToArray()
            Fai(AddressOf Archivio.Dispose)
        Next
        ' Form9 is enabled again once the dialog's ShowDialog has returned.
        Aspetta(Function() Sul(Function() Principale.Enabled))
        Fai(AddressOf Principale.Close)
        If Not Programma.Join(20000) Then Throw New TimeoutException()
    End Sub

    <Fact>
    Public Sub AvvioMostraLaCartellaDownloadEISuoiFile()
        ' Emptied first so the list holds exactly the two files written here.
        Svuota(Download)
        File.WriteAllText(Path.Combine(Download, "UNO.EMP"), "")
        File.WriteAllText(Path.Combine(Download, "DUE.PNG"), "")
        Avvia()
        Assert.Equal(Cartella & "\RISORSE\DOWNLOAD", Sul(Function() Principale.Label1.Text))
        Assert.Equal({"DUE.PNG", "UNO.EMP"}, Sul(Function() Voci(Principale.ListBox1)))
    End Sub

    <Fact>
    Public Sub ArchivioWebElencaGliArchiviScaricatiDiNuovo()
        Directory.CreateDirectory(Path.Combine(Cartella, "TEMP"))
        ' A stale list already in TEMP must not be shown: the expected entries come only from the
        ' server's copy.
        File.WriteAllText(Path.Combine(Cartella, "TEMP", "ARCHIVIOESTRATTI.TXT"), "VECCHIO Elenco" & vbCrLf)
        Dim Archivio As Form2 = ApriArchivio()
        Assert.Equal({"..\EVASIONE Fuori da TEMP", "ARCH2019 Estratti 2019", "ARCH2020 Estratti 2020"}, Sul(Function() Voci(Archivio.ListBox1)))
    End Sub

    <Fact>
    Public Sub SceltaArchivioElencaEstrattiConteggioEComuni()
        Dim Archivio As Form2 = ScegliArchivio("ARCH2019 Estratti 2019")
        ' Six items for three extracts: as the selection tests show, each extract name appears
        ' twice, for example A462SEZA_F01_P12 twice, while ListBox3 lists the two distinct
        ' prefixes.
        Assert.Equal(6, Sul(Function() Archivio.ListBox2.Items.Count))
        Assert.Equal("Estratti Trovati 3", Sul(Function() Archivio.Label2.Text))
        Assert.Equal({"A462SEZA", "B157SEZB"}, Sul(Function() Voci(Archivio.ListBox3)))
    End Sub

    <Fact>
    Public Sub ArchivioCheEsceDaTempNonScaricaNeScriveNulla()
        ' The archive name climbs out of TEMP with ..\, so nothing may be listed, requested from
        ' the server or written anywhere under Cartella.
        Dim Archivio As Form2 = ScegliArchivio("..\EVASIONE Fuori da TEMP")
        Assert.Equal(0, Sul(Function() Archivio.ListBox2.Items.Count))
        Assert.DoesNotContain("EVASIONE", Registro.ToString())
        Assert.Empty(Directory.GetFiles(Cartella, "*EVASIONE*", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub ClickSuUnComuneSelezionaSoloISuoiEstratti()
        Dim Archivio As Form2 = ScegliArchivio("ARCH2019 Estratti 2019")
        Fai(AddressOf Archivio.Button1.PerformClick)
        Fai(Sub() Clicca(Archivio.ListBox3, "B157SEZB"))
        ' Button1 first selects all six; the click on B157SEZB replaces that with only its two
        ' items.
        Assert.Equal({"B157SEZB_F10_P3", "B157SEZB_F10_P3"}, Sul(Function() Selezionati(Archivio.ListBox2)))
    End Sub

    <Fact>
    Public Sub PulsantiSelezionanoTuttiInvertonoENessuno()
        Dim Archivio As Form2 = ScegliArchivio("ARCH2019 Estratti 2019")
        Fai(AddressOf Archivio.Button1.PerformClick)
        Assert.Equal(6, Sul(Function() Archivio.ListBox2.SelectedItems.Count))
        Fai(Sub() Clicca(Archivio.ListBox3, "B157SEZB"))
        ' Inverting the two B157SEZB items of six leaves the four A462SEZA items.
        Fai(AddressOf Archivio.Button3.PerformClick)
        Assert.Equal({"A462SEZA_F01_P12", "A462SEZA_F01_P12", "A462SEZA_F02_P7", "A462SEZA_F02_P7"}, Sul(Function() Selezionati(Archivio.ListBox2)))
        Fai(AddressOf Archivio.Button2.PerformClick)
        Assert.Equal(0, Sul(Function() Archivio.ListBox2.SelectedItems.Count))
    End Sub

    <Fact>
    Public Sub SalvaSelezioneSalvaSoloISceltiInDownload()
        Svuota(Download)
        ' VECCHIO.EMP must be gone afterwards, so saving replaces the folder's content rather than
        ' adding to it.
        File.WriteAllText(Path.Combine(Download, "VECCHIO.EMP"), "")
        Dim Archivio As Form2 = ScegliArchivio("ARCH2019 Estratti 2019")
        Fai(Sub() Clicca(Archivio.ListBox3, "A462SEZA"))
        Fai(AddressOf Archivio.ToolStripButton3.PerformClick)
        Dim Salvati As String() = {"A462SEZA_F01_P12.EMP", "A462SEZA_F01_P12.PNG", "A462SEZA_F02_P7.EMP", "A462SEZA_F02_P7.PNG"}
        Assert.Equal(Salvati, Nomi(Download))
        Assert.Equal("ESTRATTO A462SEZA_F01_P12" & vbCrLf & "FOGLIO E PARTICELLA" & vbCrLf, File.ReadAllText(Path.Combine(Download, "A462SEZA_F01_P12.EMP")))
        ' The picture comes from the server subfolder named by the first two characters, A4, and
        ' must match byte for byte.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Dati, "ARCHIVIOESTRATTI", "A4", "A462SEZA_F02_P7.PNG")), File.ReadAllBytes(Path.Combine(Download, "A462SEZA_F02_P7.PNG")))
        Assert.True(Sul(Function() Archivio.IsDisposed))
        Assert.Equal(Cartella & "\RISORSE\DOWNLOAD", Sul(Function() Principale.Label1.Text))
        Assert.Equal(Salvati, Sul(Function() Voci(Principale.ListBox1)))
    End Sub

    <Fact>
    Public Sub ChiudiPulisceEAggiornaLaFinestraPrincipale()
        Dim Archivio As Form2 = ScegliArchivio("ARCH2019 Estratti 2019")
        ' This folder exists only because choosing the archive created it; the Close button must
        ' empty it.
        File.WriteAllText(Path.Combine(Cartella, "ARCHIVIOESTRATTI", "VECCHIO.TXT"), "")
        ' Added behind Form9's back, so finding it in ListBox1 shows that closing the dialog made
        ' Form9 list the folder again.
        File.WriteAllText(Path.Combine(Download, "NUOVO.EMP"), "")
        Fai(AddressOf Archivio.ToolStripButton1.PerformClick)
        Assert.False(File.Exists(Path.Combine(Cartella, "TEMP", "ARCHIVIOESTRATTI.TXT")))
        Assert.Empty(Directory.GetFiles(Path.Combine(Cartella, "ARCHIVIOESTRATTI")))
        Assert.Contains("NUOVO.EMP", Sul(Function() Voci(Principale.ListBox1)))
        Assert.True(Sul(Function() Archivio.IsDisposed AndAlso Principale.Enabled))
    End Sub

    <Fact>
    Public Sub ScattaUnaFotoSalvaLoSchermoInFoto()
        ' Emptied so Assert.Single sees only the new picture, named yyyyMMdd_HHmmss.PNG at the
        ' primary screen's size.
        Svuota(Path.Combine(Cartella, "FOTO"))
        Dim Archivio As Form2 = ApriArchivio()
        Fai(AddressOf Archivio.ToolStripButton2.PerformClick)
        Dim Foto As String = Assert.Single(Directory.GetFiles(Path.Combine(Cartella, "FOTO")))
        Assert.Matches("^\d{8}_\d{6}\.PNG$", Path.GetFileName(Foto))
        Using Immagine As New Bitmap(Foto)
            Assert.Equal(Screen.PrimaryScreen.Bounds.Size, Immagine.Size)
        End Using
    End Sub

End Class

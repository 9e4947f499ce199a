''' <summary>
''' Lets the user browse a remote archive index, list the extracts of one archive and download the
''' chosen ones into RISORSE\DOWNLOAD. Load fills ListBox1 with the index, choosing an entry runs
''' ScaricaEstratti to fill ListBox2 with its lines, and ListBox3 holds their distinct 8-character
''' prefixes for selection by group. ToolStripButton3 then fetches a text file and an image for each
''' selected line and hands the folder to Form9. The shared FileRemoto and FileLocale are set as a
''' pair just before every DownLoadDiretto call, so that order must be kept.
''' </summary>
Public Class Form2

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Any failing Kill, such as one for a file that is already gone, is skipped so the rest of
        ' the cleanup still runs.
        On Error Resume Next
        Kill(CartellaOK_Geo & "\TEMP\ARCHIVIOESTRATTI.TXT")
        Kill(CartellaOK_Geo & "\ARCHIVIOESTRATTI\*.*")
        If Dir(CartellaOK_Geo & "\temp\*.zip") <> "" Then Kill(CartellaOK_Geo & "\temp\*.zip")
        Form9.AggiornaListon()
        Me.Dispose()
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim indice As Long, Ubicazione As String, Campo As Object
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        FileRemoto = "http://www.geoserver.example/ARCHIVIOESTRATTI/archivioESTRATTI.txt"
        FileLocale = CartellaOK_Geo & "\TEMP\ARCHIVIOESTRATTI.TXT"
        Call DownLoadDiretto()
        ' If the download left no file, ListBox1 simply stays empty.
        If System.IO.File.Exists(CartellaOK_Geo & "\TEMP\ARCHIVIOESTRATTI.TXT") Then
            Ubicazione = My.Computer.FileSystem.ReadAllText(CartellaOK_Geo & "\TEMP\ARCHIVIOESTRATTI.TXT")
            Campo = Split(Ubicazione, vbCrLf)
            ' Stopping at UBound - 1 drops the piece after the final CRLF: "A" & vbCrLf & "B" &
            ' vbCrLf splits into "A", "B" and "", and only A and B are added.
            For indice = 0 To UBound(Campo) - 1
                ListBox1.Items.Add(Campo(indice))
            Next indice
        End If
    End Sub

    Public Sub ScaricaEstratti()
        Dim indice As Long, Linee As String, Direttorio As Object
        ListBox2.Items.Clear()
        Label3.Visible = True
        Me.Refresh()
        ' The local archive folder is created if it is missing and emptied of files before each
        ' new listing.
        If Dir(CartellaOK_Geo & "\ARCHIVIOESTRATTI", vbDirectory) = "" Then
            MkDir(CartellaOK_Geo & "\ARCHIVIOESTRATTI")
        End If
        If Dir(CartellaOK_Geo & "\ARCHIVIOESTRATTI\*.*", vbNormal) <> "" Then
            Kill(CartellaOK_Geo & "\ARCHIVIOESTRATTI\*.*")
        End If
        If ListBox1.SelectedIndex < 0 Then
            MsgBox("Seleziona un Archivio!")
            Exit Sub
        End If
        Linee = ListBox1.Items(ListBox1.SelectedIndex)
        ' The first space-separated token of the chosen index line names the archive, so "AB123
        ' description" gives AB123.TXT.
        Direttorio = Split(Linee, " ")
        FileRemoto = "http://www.geoserver.example/ARCHIVIOESTRATTI/" & Direttorio(0) & ".TXT"
        FileLocale = CartellaOK_Geo & "\TEMP\" & Direttorio(0) & ".TXT"
        ' A token such as "..\x" would resolve outside TEMP, so the method stops instead of
        ' downloading there.
        If Not PercorsoInCartella(CartellaOK_Geo & "\TEMP", FileLocale) Then
            Label3.Visible = False
            Me.Refresh()
            Exit Sub
        End If
        If Dir(FileLocale, vbNormal) <> "" Then Kill(FileLocale)
        Call DownLoadDiretto()

        Linee = My.Computer.FileSystem.ReadAllText(CartellaOK_Geo & "\TEMP\" & Direttorio(0) & ".TXT")
        Direttorio = Split(Linee, vbCrLf)
        For indice = 0 To UBound(Direttorio) - 1
            ListBox2.Items.Add(Direttorio(indice))
        Next
        ListBox3.Items.Clear()
        For indice = 0 To ListBox2.Items.Count - 1
            ListBox3.Items.Add(Mid(ListBox2.Items(indice), 1, 8))
        Next
        ' Walking backwards lets RemoveAt run without shifting entries not yet visited. Only
        ' adjacent repeats go: AAA, AAA, BBB becomes AAA, BBB.
        If ListBox3.Items.Count > 1 Then
            For indice = ListBox3.Items.Count - 1 To 1 Step -1
                If ListBox3.Items(indice) = ListBox3.Items(indice - 1) Then
                    ListBox3.Items.RemoveAt(indice)
                End If
            Next
        End If
        ' The count uses floating division, so 10 lines show as 5 and 7 lines show as 3.5.
        Label2.Text = "Estratti Trovati " & ListBox2.Items.Count / 2
        Label3.Visible = False
        Me.Refresh()

    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Long
        For i = 0 To ListBox2.Items.Count - 1
            ListBox2.SetSelected(i, False)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Long
        For i = 0 To ListBox2.Items.Count - 1
            ListBox2.SetSelected(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Inverts the selection of every extract line.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim i As Long
        For i = 0 To ListBox2.Items.Count - 1
            If ListBox2.GetSelected(i) = True Then
                ListBox2.SetSelected(i, False)
            Else
                ListBox2.SetSelected(i, True)
            End If
        Next

    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim i As Long
        Dim NomeFile, Atto As String
        Dim Directory As String

        Directory = CartellaOK_Geo & "\RISORSE\DOWNLOAD"

        ' The download folder is emptied first, so it ends up holding only this batch.
        If Dir(Directory & "\*.*", vbNormal) <> "" Then
            Kill(Directory & "\*.*")
        End If

        If Trim(Directory) = "" Then Exit Sub

        For i = 0 To ListBox2.Items.Count - 1
            If ListBox2.GetSelected(i) Then
                ' Names are uppercased and stray carriage returns are removed before they are used
                ' in paths and URLs.
                NomeFile = Replace(UCase(ListBox2.Items(i)), vbCr, "")
                ' Both target files must resolve inside the download folder; otherwise the line is
                ' skipped.
                If Not PercorsoInCartella(Directory, Directory & "\" & NomeFile & ".EMP") OrElse Not PercorsoInCartella(Directory, Directory & "\" & NomeFile & ".PNG") Then
                    Continue For
                End If
                ' The remote subfolder is the first two characters of the name, so AB123 is
                ' fetched from .../AB/AB123.TXT and saved locally as AB123.EMP.
                FileRemoto = "http://www.geoserver.example/ARCHIVIOESTRATTI/" & Mid(NomeFile, 1, 2) & "/" & NomeFile & ".TXT"
                FileLocale = Directory & "\" & NomeFile & ".EMP"
                If Dir(FileLocale, vbNormal) <> "" Then
                    Kill(FileLocale)
                End If
                Call DownLoadDiretto()
                Atto = My.Computer.FileSystem.ReadAllText(FileLocale)
                ' Doubled CR before LF is collapsed to CRLF, and the file is rewritten as ASCII,
                ' where any non-ASCII character becomes "?".
                Atto = Replace(Atto, vbCr & vbCr & vbLf, vbCrLf)
                My.Computer.FileSystem.WriteAllText(FileLocale, Atto, False, System.Text.Encoding.ASCII)

                FileRemoto = "http://www.geoserver.example/ARCHIVIOESTRATTI/" & Mid(NomeFile, 1, 2) & "/" & NomeFile & ".PNG"
                FileLocale = Directory & "\" & NomeFile & ".PNG"
                If Dir(FileLocale, vbNormal) <> "" Then
                    Kill(FileLocale)
                End If
                Call DownLoadDiretto()



            End If

        Next
        ' Form9 is given the download folder and refreshed before this form is disposed.
        Form9.Label1.Text = Directory
        Form9.AggiornaListon()
        Me.Dispose()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ScaricaEstratti()
    End Sub

    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged

    End Sub

    Private Sub ListBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox3.Click

        Dim indice As Long
        Dim Lista As String
        If ListBox3.SelectedIndex < 0 Then Exit Sub
        Lista = ListBox3.Items(ListBox3.SelectedIndex)
        For indice = 0 To ListBox2.Items.Count - 1
            ' Selects exactly the ListBox2 lines whose first 8 characters equal the clicked prefix
            ' and deselects all the others.
            If Lista = Mid(ListBox2.Items(indice), 1, 8) Then
                ListBox2.SetSelected(indice, True)
            Else
                ListBox2.SetSelected(indice, False)
            End If
        Next
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged

    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Opens the help page in the default browser.
        System.Diagnostics.Process.Start("http://www.geoserver.example/OK_GeoLibretti/ASEDM.htm")
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Call ScattaUnaFoto()
    End Sub

    ''' <summary>
    ''' Both paths are resolved to absolute form, and one separator is appended to the base so that
    ''' a sibling such as TEMP2 does not pass as being inside TEMP. The comparison ignores case. For
    ''' example, C:\X\TEMP\..\a.TXT resolves to C:\X\a.TXT and fails. Any exception from path
    ''' resolution, such as invalid characters, yields False.
    ''' </summary>
    Private Function PercorsoInCartella(ByVal Cartella As String, ByVal Percorso As String) As Boolean
        Try
            Dim Base As String = System.IO.Path.GetFullPath(Cartella).TrimEnd(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
            Dim Completo As String = System.IO.Path.GetFullPath(Percorso)
            Return Completo.StartsWith(Base, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

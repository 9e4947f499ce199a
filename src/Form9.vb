Public Class Form9

    Private Sub Form9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = CartellaOK_Geo & "\RISORSE\DOWNLOAD"
        AggiornaListon()
    End Sub

    ''' <summary>
    ''' Lists again the files of the folder that Label1 shows.
    ''' </summary>
    Public Sub AggiornaListon()
        Dim NomeFile As String
        ListBox1.Items.Clear()
        NomeFile = Dir(Label1.Text & "\*.*", vbNormal)
        Do While NomeFile <> ""
            ListBox1.Items.Add(NomeFile)
            NomeFile = Dir()
        Loop
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form2.ShowDialog()
        ' Mono leaves this window disabled when the dialog disposes itself instead of closing.
        Me.Enabled = True
    End Sub

End Class

''' <summary>
''' Downloads nine channel-list text files into a local folder when the form loads, then switches to
''' Form1 once every transfer has ended. Load starts all the downloads at once, each on its own
''' WebClient, because one WebClient cannot run two asynchronous operations at the same time. A
''' single completion handler shared by those clients counts down downloadsPending, so the switch
''' waits for the last download to end, in any order.
''' </summary>
Public Class Canais
    Dim WithEvents wc As New Net.WebClient
    Dim WithEvents webclient2 As New Net.WebClient
    Dim WithEvents webclient3 As New Net.WebClient
    Dim WithEvents webclient4 As New Net.WebClient
    Dim WithEvents webclient5 As New Net.WebClient
    Dim WithEvents webclient6 As New Net.WebClient
    Dim WithEvents webclient7 As New Net.WebClient
    Dim WithEvents webclient8 As New Net.WebClient
    Dim WithEvents webclient9 As New Net.WebClient
    Dim WithEvents webclient10 As New Net.WebClient

    Private Sub Canais_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the form flush with the bottom-right corner of the primary screen's working area,
        ' which excludes the taskbar. For example, a 1920x1040 area and a 300x200 form give Left
        ' 1620 and Top 840.
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
        ' Paths are relative to the current directory; the download does not create the folder.
        IO.Directory.CreateDirectory("Pacote de Canais")
        ' Each call returns at once, the file is written in the background, and the completion
        ' handler below runs when the download ends.
        webclient2.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Desenhos.txt"), "Pacote de Canais\Desenhos.txt")
        webclient3.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Abertos.txt"), "Pacote de Canais\Abertos.txt")
        webclient4.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Esportivos.txt"), "Pacote de Canais\Esportivos.txt")
        webclient5.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Filmes.txt"), "Pacote de Canais\Filmes.txt")
        webclient6.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Reality%20Shows.txt"), "Pacote de Canais\Reality Shows.txt")
        webclient7.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Series.txt"), "Pacote de Canais\Series.txt")
        webclient8.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Tudo.txt"), "Pacote de Canais\Tudo.txt")
        webclient9.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Variedades.txt"), "Pacote de Canais\Variedades.txt")
        webclient10.DownloadFileAsync(New Uri("http://files.example/3.1/Pacote/Adulto.txt"), "Pacote de Canais\Adulto.txt")
    End Sub

    ''' <summary>
    ''' Must equal the number of clients started in Load and listed in the handler's Handles clause.
    ''' A lower value opens Form1 too early, and a higher one never opens it.
    ''' </summary>
    Dim downloadsPending As Integer = 9

    ''' <summary>
    ''' This runs as each of the nine downloads ends, on success, error or cancellation alike, because
    ''' e.Error is not checked, and opens Form1 once the last one has ended.
    ''' </summary>
    Private Sub Download_Completed(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles webclient2.DownloadFileCompleted, webclient3.DownloadFileCompleted, webclient4.DownloadFileCompleted, webclient5.DownloadFileCompleted, webclient6.DownloadFileCompleted, webclient7.DownloadFileCompleted, webclient8.DownloadFileCompleted, webclient9.DownloadFileCompleted, webclient10.DownloadFileCompleted
        ' WebClient raises this event through the synchronization context captured at start, so on
        ' the WinForms UI thread the calls run one at a time.
        downloadsPending -= 1
        If downloadsPending > 0 Then Return
        Me.Hide()
        Form1.Show()
    End Sub

End Class

Public Class CanaisTests
    Private Shared ReadOnly Stubs As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/files.example/3.1/Pacote")

    ' Pumps events until the condition holds, for at most 20 seconds.
    Private Shared Function Until(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline = Now.AddSeconds(20)
        Do Until condition() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    ' Runs prepare in a fresh working folder, shows a new splash there, waits for Form1 and checks the lists.
    Private Shared Sub StartUp(ByVal prepare As Action)
        IO.Directory.SetCurrentDirectory(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())).FullName)
        For Each main In Application.OpenForms.OfType(Of Form1)().ToList()
            main.Hide()
        Next
        prepare()
        Dim splash As New Canais
        splash.Show()
        Dim area = Screen.PrimaryScreen.WorkingArea
        Assert.Equal(New Drawing.Point(area.Width - splash.Width, area.Height - splash.Height), splash.Location)
        Assert.True(Until(Function() Application.OpenForms.OfType(Of Form1)().Any(Function(f) f.Visible)))
        Assert.False(splash.Visible)
        ' Every list that can be saved is whole by the time Form1 opens.
        For Each list In IO.Directory.GetFiles(Stubs)
            Dim saved = IO.Path.Combine("Pacote de Canais", IO.Path.GetFileName(list))
            If Not IO.Directory.Exists(saved) Then Assert.Equal(IO.File.ReadAllText(list), IO.File.ReadAllText(saved))
        Next
    End Sub

    <Fact>
    Public Sub StartUpDownloadsTheNineListsThenOpensForm1()
        StartUp(Sub() Assert.False(IO.Directory.Exists("Pacote de Canais")))
    End Sub

    <Fact>
    Public Sub Form1OpensWhenTheAdultoListCannotBeSaved()
        StartUp(Sub() IO.Directory.CreateDirectory("Pacote de Canais/Adulto.txt"))
    End Sub
End Class

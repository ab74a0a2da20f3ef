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

    ' Runs prepare in a fresh working folder, shows a new splash there and waits for Form1.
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
    End Sub

    <Fact>
    Public Sub StartUpDownloadsTheNineListsThenOpensForm1()
        StartUp(Sub() Assert.False(IO.Directory.Exists("Pacote de Canais")))
        For Each list In IO.Directory.GetFiles(Stubs)
            Dim saved = IO.Path.Combine("Pacote de Canais", IO.Path.GetFileName(list))
            Assert.True(Until(Function() IO.File.Exists(saved) AndAlso IO.File.ReadAllText(saved) = IO.File.ReadAllText(list)), saved)
        Next
    End Sub

    <Fact>
    Public Sub Form1OpensWhenTheAdultoListCannotBeSaved()
        StartUp(Sub() IO.Directory.CreateDirectory("Pacote de Canais/Adulto.txt"))
    End Sub
End Class

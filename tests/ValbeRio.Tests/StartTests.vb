' Test of the program's start: ValbeRio.exe <login> <password> <OPTION> run as its own process, through Sub Main.
<Collection("SqlServer")>
Public Class StartTests
    <Fact>
    Public Sub Gle_LogsInAndStartsTheSisterProgramWithTheUsersLogin()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim log As String = IO.Path.Combine(dir, "AuditaNETFenreVik.log")
        IO.File.Delete(log)
        Dim start As New ProcessStartInfo("mono", $"""{IO.Path.Combine(dir, "ValbeRio.exe")}"" LORVAVEX XXXX GLE") With {.UseShellExecute = False}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Process.Start(start)
            If Not p.WaitForExit(60000) Then p.Kill()
        End Using
        Assert.Equal({"LORVAVEX", "XXXX", "ANAB", "0"}, IO.File.ReadAllLines(log).Single().Split(ControlChars.Tab))
    End Sub
End Class

Public Class ProgramTests
    ' The program starts from its folder (My.Application makes Form1 the main window) and keeps
    ' running until it is closed.
    <Fact>
    Public Sub Program_StartsAndKeepsRunning()
        Dim psi As New ProcessStartInfo("mono", "FatooraZatca.exe") With {.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
            .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim exited = p.WaitForExit(10000)
            If Not exited Then p.Kill()
            p.WaitForExit()
            Assert.False(exited, p.StandardError.ReadToEnd())
        End Using
    End Sub
End Class

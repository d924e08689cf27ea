Imports System.Diagnostics

''' <summary>
''' Checks two actions that reach the operating system. Help must launch notepad with the shipped
''' help file; this is caught by a script named notepad.exe placed first on PATH. Closing the window
''' must end the program with exit code 0, both when idle and while digitizing.
''' </summary>
Public Class HelpCloseTests
    <Fact>
    Public Sub HelpOpensTheShippedHelpFileInNotepad()
        Dim folder As String = FreshFolder()
        Dim notepad As String = Path.Combine(folder, "notepad.exe")
        ' The script writes the arguments it gets into opened.txt, which shows the file the
        ' program asked notepad to open.
        File.WriteAllText(notepad, "#!/bin/sh" & vbLf & "echo ""$*"" > """ & Path.Combine(folder, "opened.txt") & """" & vbLf)
        Process.Start("chmod", "+x " & notepad).WaitForExit()
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        ' ':' is the Unix PATH separator, and putting the folder first makes this script the
        ' notepad that is found.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & searchPath)
        Try
            ' Waits for opened.txt as well, since the launched process writes it after the click
            ' has already returned.
            Assert.Empty(Work(Sub() Window().SetupHelp.PerformClick(), until:=Function() File.Exists(Path.Combine(folder, "opened.txt"))))
        Finally
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try

        Dim opened As String = File.ReadAllText(Path.Combine(folder, "opened.txt")).Trim()
        Assert.EndsWith("Working with Excel.txt", opened)
        Dim shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Working with Excel.txt")
        Assert.Contains("Channels", File.ReadAllText(shipped))
    End Sub

    ''' <summary>Runs the program in a child process (see ChildProgram) and returns its exit code.</summary>
    Private Shared Function CloseInChildProcess(ByVal argument As String) As Integer
        Dim start As New ProcessStartInfo("mono", """" & GetType(ChildProgram).Assembly.Location & """ " & argument)
        start.UseShellExecute = False
        start.WorkingDirectory = FreshFolder()
        ' Lists channel 1 for the driver window, so the digitizing child has a channel to start.
        start.EnvironmentVariables("SOLRIVIK_ENABLE") = "1"
        Using child As Process = Process.Start(start)
            Assert.True(child.WaitForExit(60000), "the program did not end")
            Return child.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub ClosingTheWindowEndsTheProgramAlsoWhileDigitizing()
        ' 0 means the child ended by itself once the window closed.
        Assert.Equal(0, CloseInChildProcess("idle"))
        Assert.Equal(0, CloseInChildProcess("digitizing"))
    End Sub
End Class

Imports System.Threading

''' <summary>
''' The entry point of this assembly when CloseTests start it as a child process: it runs the
''' program as EndUser_Window.Main does and closes the window once it is up, after starting a
''' run when the first argument is "digitizing".
''' </summary>
Module ChildProgram
    Sub Main(ByVal args As String())
        Dim closer As New Thread(Sub()
                                     Dim w As EndUser_Window = Nothing
                                     Do Until w IsNot Nothing AndAlso w.Visible
                                         Thread.Sleep(200)
                                         w = Application.OpenForms.OfType(Of EndUser_Window)().FirstOrDefault()
                                     Loop
                                     If args.Length > 0 AndAlso args(0) = "digitizing" Then
                                         w.Invoke(Sub() w.SetupChannels.PerformClick())
                                         w.Invoke(Sub() w.StartStopButton.PerformClick())
                                     End If
                                     Thread.Sleep(500)
                                     w.Invoke(Sub() w.Close())
                                 End Sub)
        closer.IsBackground = True
        closer.Start()
        EndUser_Window.Main()
    End Sub
End Module

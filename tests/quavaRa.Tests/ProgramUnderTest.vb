Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's window once per test process, on a UI thread of its own, the way
''' EndUser_Window.Main runs it, and works it as a user would: clicking its controls, filling in
''' its dialogs and closing the message boxes it shows, whose texts are kept.
''' </summary>
Friend Module ProgramUnderTest
    Private ReadOnly messageBoxType As Type = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)
    Private ReadOnly messageTextField As FieldInfo = messageBoxType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
    Private theWindow As EndUser_Window
    Friend StartupMessages As New List(Of String)

    Friend Function Window() As EndUser_Window
        If theWindow IsNot Nothing Then Return theWindow
        Dim created As New ManualResetEvent(False)
        Dim shown As Boolean
        Dim ui As New Thread(Sub()
                                 theWindow = EndUser_Window.DefInstance
                                 AddHandler theWindow.HandleCreated, Sub() created.Set()
                                 AddHandler theWindow.Shown, Sub() shown = True
                                 Application.Run(theWindow)
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Assert.True(created.WaitOne(60000), "the window was not created")
        Poll(StartupMessages, Nothing, Function() shown, 60)
        Return theWindow
    End Function

    ''' <summary>
    ''' Runs action on the UI thread and waits until it has returned and until holds. Meanwhile
    ''' each message box is closed, and each other dialog is handed once to onDialog, which runs
    ''' on the UI thread and must not block (it clicks with BeginInvoke).
    ''' </summary>
    Friend Function Work(ByVal action As Action, Optional ByVal onDialog As Action(Of Form) = Nothing,
                         Optional ByVal until As Func(Of Boolean) = Nothing, Optional ByVal seconds As Integer = 30) As List(Of String)
        Dim messages As New List(Of String)
        Dim done As IAsyncResult = Window().BeginInvoke(action)
        Poll(messages, onDialog, Function() done.IsCompleted AndAlso (until Is Nothing OrElse until()), seconds)
        Return messages
    End Function

    Private Sub Poll(ByVal messages As List(Of String), ByVal onDialog As Action(Of Form), ByVal finished As Func(Of Boolean), ByVal seconds As Integer)
        Dim deadline As Date = Now.AddSeconds(seconds)
        Dim seenDialogs As New HashSet(Of Form)
        Do
            Thread.Sleep(50)
            Dim scan As IAsyncResult = theWindow.BeginInvoke(Sub() CloseMessageBoxes(messages, onDialog, seenDialogs))
            scan.AsyncWaitHandle.WaitOne(2000)
            If scan.IsCompleted AndAlso CBool(theWindow.Invoke(Function() finished() AndAlso Not MessageBoxIsOpen())) Then Exit Do
            Assert.True(Now < deadline, "the program did not finish in " & seconds & " s; messages: " & String.Join(" | ", messages))
        Loop
    End Sub

    ''' <summary>A message box about to show counts too: the program is not done until it is closed.</summary>
    Private Function MessageBoxIsOpen() As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) messageBoxType.IsInstanceOfType(f))
    End Function

    Private Sub CloseMessageBoxes(ByVal messages As List(Of String), ByVal onDialog As Action(Of Form), ByVal seenDialogs As HashSet(Of Form))
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f Is theWindow OrElse Not f.Visible Then Continue For
            If messageBoxType.IsInstanceOfType(f) Then
                messages.Add(CStr(messageTextField.GetValue(f)))
                f.Close()
            ElseIf onDialog IsNot Nothing AndAlso seenDialogs.Add(f) Then
                onDialog(f)
            End If
        Next
    End Sub

    Friend Sub Click(ByVal button As Button)
        button.BeginInvoke(Sub() button.PerformClick())
    End Sub

    ''' <summary>Channels, with the driver window standing for clicks on the listed channels.</summary>
    Friend Function ChooseChannels(ByVal enable As String) As List(Of String)
        Environment.SetEnvironmentVariable("SOLRIVIK_ENABLE", enable)
        Try
            Return Work(Sub() Window().SetupChannels.PerformClick())
        Finally
            Environment.SetEnvironmentVariable("SOLRIVIK_ENABLE", Nothing)
        End Try
    End Function

    ''' <summary>Sets the timing as EndUser_StartProgram does, with other points and rate.</summary>
    Friend Sub SetTiming(ByVal ptsPerScan As Long, ByVal sampleRate As Double)
        Work(Sub() DigitizeProcess_SetTimingParams(ptsPerScan, 1, sampleRate, False, True, True, True, True, False))
    End Sub

    ''' <summary>Start, then wait until digitizing has ended.</summary>
    Friend Function StartAndWaitTillDone(Optional ByVal seconds As Integer = 30) As List(Of String)
        Return Work(Sub() Window().StartStopButton.PerformClick(), until:=Function() Not gCurrentlyDigitizing, seconds:=seconds)
    End Function

    ''' <summary>A fresh current folder, where the Excel stand-in writes its workbooks.</summary>
    Friend Function FreshFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "quavaRa-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Directory.SetCurrentDirectory(folder)
        Return folder
    End Function

    ''' <summary>A fresh folder that is also the driver's directory, where Save and Load keep Internal.iNt.</summary>
    Friend Function DriverDirectory() As String
        Dim folder As String = FreshFolder()
        Environment.SetEnvironmentVariable("SOLRIVIK_DIRECTORY", folder)
        Return folder
    End Function

    ''' <summary>The one workbook written in folder, as rows of cells.</summary>
    Friend Function Workbook(ByVal folder As String) As String()()
        Dim books As String() = Directory.GetFiles(folder, "Book*.csv")
        Assert.Single(books)
        Return File.ReadAllLines(books(0)).Select(Function(line) line.Split(","c)).ToArray()
    End Function
End Module

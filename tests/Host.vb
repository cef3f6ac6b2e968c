''' <summary>
''' Every test class joins this collection: the tests share the program's globals and forms, so they
''' run one at a time, and the main form (with its tray icon) is closed at the end while the display
''' is still there.
''' </summary>
<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramCollection), IDisposable

    ''' <summary>
    ''' The program's application object comes first, as at its start: it sets the principal policy
    ''' that IsAdmin's role check rests on.
    ''' </summary>
    Public Sub New()
        Assert.NotNull(InfBlocker.My.MyProject.Application)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Quit()
    End Sub
End Class

Module Host
    Function SettingsFile() As String
        Return IO.Path.Combine(App.Path, "Settings.cfg")
    End Function

    ''' <summary>
    ''' A new folder that stands for a drive root: its path ends with the separator.
    ''' </summary>
    Function NewFolder() As String
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N")) & "/"
        IO.Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' The program's main form, as its own code reaches it.
    ''' </summary>
    Function Main() As frmmain
        Return InfBlocker.My.MyProject.Forms.frmmain
    End Function

    ''' <summary>
    ''' Closes the main form as Exit does: Mono's NotifyIcon is not disposed with the form's
    ''' components, so only FormClosed takes the tray icon down.
    ''' </summary>
    Sub Quit()
        Main.Close()
        InfBlocker.My.MyProject.Forms.frmmain = Nothing
    End Sub

    ''' <summary>
    ''' Starts the program afresh: a new main form is created and loaded.
    ''' </summary>
    Function Start() As frmmain
        Quit()
        Main.Show()
        Return Main()
    End Function

    ''' <summary>
    ''' The device's stand-in: a WM_DEVICECHANGE sent to the main form's window handle through
    ''' Mono's own message layer.
    ''' </summary>
    Sub SendDeviceChange(ByVal Change As Integer)
        Dim Msg As Type = Type.GetType("System.Windows.Forms.Msg, System.Windows.Forms")
        Type.GetType("System.Windows.Forms.XplatUI, System.Windows.Forms").GetMethod("SendMessage",
            Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic, Nothing,
            {GetType(IntPtr), Msg, GetType(IntPtr), GetType(IntPtr)}, Nothing).Invoke(Nothing,
            {Main.Handle, [Enum].ToObject(Msg, &H219), New IntPtr(Change), IntPtr.Zero})
    End Sub

    ''' <summary>
    ''' Runs the action, pressing Return on the first message box that it shows, and gives that
    ''' box's title ("" when none showed).
    ''' </summary>
    Function Answer(ByVal Action As Action) As String
        Dim Info As New ProcessStartInfo("xdotool", "search --sync --onlyvisible --name ""^(Success!|Error!|Warning!|Privilege Required)$"" getwindowname %1 mousemove --window %1 20 20 key Return")
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Dim Xdotool As Process = Process.Start(Info)
        Action()
        If Not Xdotool.WaitForExit(3000) Then Xdotool.Kill()
        Return Xdotool.StandardOutput.ReadToEnd.Trim
    End Function

    ''' <summary>
    ''' What the program writes to the console while the action runs.
    ''' </summary>
    Function Logged(ByVal Action As Action) As String
        Dim Out As IO.TextWriter = Console.Out, Log As New IO.StringWriter
        Console.SetOut(Log)
        Try
            Action()
        Finally
            Console.SetOut(Out)
        End Try
        Return Log.ToString
    End Function
End Module

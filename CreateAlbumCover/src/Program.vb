' Entry point that reads the command line and chooses one of three paths: print help, render
' without showing the editor, or open the editor. The help and headless paths attach to the parent
' console first so their text is visible. The headless path builds the same form the editor uses,
' marks it quiet, shows it off-screen, and lets it carry out the command line. Its result becomes
' the process exit code.
Imports System.Runtime.InteropServices
Imports TelnoTix

Friend Module Program

    ''' <summary>
    ''' Passing -1 to AttachConsole asks for the console of the parent process rather than a
    ''' specific process id.
    ''' </summary>
    Private Const ParentProcess As Integer = -1
    <DllImport("kernel32.dll")>
    Private Function AttachConsole(ProcessId As Integer) As Boolean
    End Function

    <STAThread()>
    Sub Main(ByVal RawArgs() As String)

        Dim Args As New CommandLineArgs(RawArgs)

        ' Help is handled before visual styles are set up, because it never creates a window.
        If Args.HelpRequested Then
            UseConsole()
            Console.WriteLine(HelpText())
            Exit Sub
        End If

        ' These two calls must come before any form is created.
        ' SetCompatibleTextRenderingDefault throws once a window exists.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' Either switch on its own selects headless mode. Per the help text, the value returned
        ' becomes the exit code: 0 when everything asked for was produced, 1 otherwise.
        If Args.Has("Output") OrElse Args.Has("Batch") Then
            UseConsole()
            Environment.ExitCode = RunHeadless(Args)
        Else
            Application.Run(New Frame(Args))
        End If

    End Sub

    ' A Windows subsystem application starts with no console. Unless both
    ' output streams are already redirected, attach to the parent's console
    ' so that text written here can be seen.
    Private Sub UseConsole()
        ' When only one of the two streams is redirected, the parent console is still attached so
        ' the other stream can reach it.
        If Console.IsOutputRedirected AndAlso Console.IsErrorRedirected Then Exit Sub
        AttachConsole(ParentProcess)
    End Sub

    Private Function RunHeadless(Args As CommandLineArgs) As Integer
        ' Quiet is set in the initializer, so it is in place before Show runs. The Using block
        ' disposes the form once RunCommandLine returns, or if it throws.
        Using Window As New Frame(Args) With {.Quiet = True}
            ' The form is shown off-screen and kept out of the taskbar, and
            ' pending messages are processed before the command line is run.
            Window.StartPosition = FormStartPosition.Manual
            ' The Manual start position is what makes this Location take effect. The point -32000,
            ' -32000 lies far outside any normal screen area.
            Window.Location = New Point(-32000, -32000)
            Window.ShowInTaskbar = False
            Window.Show()
            Application.DoEvents()
            ' The form does the rendering or batch work, reusing its own state rather than a
            ' separate code path.
            Return Window.RunCommandLine()
        End Using
    End Function

    ''' <summary>
    ''' The text is joined with vbCrLf and opens with a blank line, so it stands apart from whatever
    ''' the console already shows.
    ''' </summary>
    Private Function HelpText() As String
        Return vbCrLf &
            "Create Album Cover -- build a 500x500 album cover from a photo." & vbCrLf & vbCrLf &
            "  ""Create Album Cover.exe"" [photo] [switches]" & vbCrLf & vbCrLf &
            "  photo               The image to build the cover from." & vbCrLf & vbCrLf &
            "  -Artist=text        The album artist line." & vbCrLf &
            "  -Collection=text    The collection line." & vbCrLf &
            "  -Album=text         The album line." & vbCrLf & vbCrLf &
            "  -Layout=name        Fill (default), Fit, Stretch or Tile." & vbCrLf &
            "  -Backdrop=what      What shows behind the photo: a color name, a #RRGGBB" & vbCrLf &
            "                      value, or the path to an image file." & vbCrLf &
            "  -Darken=n           Shade the backdrop from the top down, 0 to 100 percent." & vbCrLf &
            "                      The photo itself is left alone." & vbCrLf & vbCrLf &
            "  -Output=file        Render to this file and exit, without showing a window." & vbCrLf &
            "                      A .png extension writes a PNG; anything else, a JPEG." & vbCrLf &
            "  -Batch=folder       Write Cover.jpg into every album subfolder of this" & vbCrLf &
            "                      folder, then exit. Each subfolder needs its own photo;" & vbCrLf &
            "                      the artist comes from the parent folder's name and the" & vbCrLf &
            "                      album from the subfolder's, less any ""1973 - "" prefix." & vbCrLf & vbCrLf &
            "  -Reset              Start from built-in defaults, forgetting saved settings." & vbCrLf &
            "  -Help, -?           This text." & vbCrLf & vbCrLf &
            "Without -Output or -Batch the editor opens, holding whatever you passed." & vbCrLf & vbCrLf &
            "The editor remembers its whole state between runs in" & vbCrLf &
            "HKCU\Software\Namtira\Create Album Cover: fonts, colors, the three lines of" & vbCrLf &
            "text, their positions, layout, backdrop and the photo itself. So set the look up" & vbCrLf &
            "once in the editor and the headless switches above follow it, overriding only" & vbCrLf &
            "what you name. A photo or backdrop image that has moved since is dropped" & vbCrLf &
            "quietly. A headless run never writes any of it back." & vbCrLf & vbCrLf &
            "Exit code is 0 when everything asked for was produced, 1 otherwise." & vbCrLf
    End Function

End Module

''' <summary>
''' Paths of the repository and the built program, and the program started as its users start it:
''' one argument holding the 13 "|" fields, encoded the way frmLogin_Load decodes them.
''' </summary>
Module Programa
    Public ReadOnly Property RepoDir As String
        Get
            Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
            While Not Directory.Exists(Path.Combine(dir, "stubs"))
                dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
            End While
            Return dir
        End Get
    End Property

    ''' <summary>Starts the built program (its folder holds the wininet stand-in) with the fields given.</summary>
    Public Function Iniciar(ByVal campos As String) As Process
        Dim exe As String = Path.Combine(RepoDir, "001_DescargaMasivaXML", "src", "bin", "Debug", "net48", "DescargaMasivaXML.exe")
        Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}""", exe, CodificaNIP_Password(Str_Rev(campos)))) With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    ''' <summary>Id of the first mapped X window whose name matches the pattern, or "" after the timeout.</summary>
    Public Function Ventana(ByVal patron As String, Optional ByVal segundos As Integer = 30) As String
        Dim limite As Date = Now.AddSeconds(segundos)
        Do
            Dim id As String = Xdotool("search --onlyvisible --name """ & patron & """").Split(ChrW(10)).First().Trim()
            If id <> "" OrElse Now > limite Then Return id
            Threading.Thread.Sleep(500)
        Loop
    End Function

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal nombre As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal nombre As String, ByVal existente As Boolean) As IntPtr
    Private Declare Function XChangeProperty Lib "libX11.so.6" (ByVal display As IntPtr, ByVal ventana As IntPtr, ByVal propiedad As IntPtr, ByVal tipo As IntPtr,
        ByVal formato As Integer, ByVal modo As Integer, ByRef datos As IntPtr, ByVal elementos As Integer) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    ''' <summary>
    ''' What a window manager does on activating a window (there is none under Xvfb): sets the root's
    ''' _NET_ACTIVE_WINDOW (type WINDOW, atom 33), from which Mono raises the form's Activated.
    ''' </summary>
    Public Sub Activar(ByVal ventana As String)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XChangeProperty(display, XDefaultRootWindow(display), XInternAtom(display, "_NET_ACTIVE_WINDOW", False), New IntPtr(33), 32, 0, New IntPtr(CLng(ventana)), 1)
        XCloseDisplay(display)
    End Sub

    Public Function Xdotool(ByVal argumentos As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim salida As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return salida
        End Using
    End Function
End Module

' Stand-in for Windows Script Host's WScript.Shell COM object, which exists only on Windows.
' This is not the vendor's code: it holds only the Run method ValriTra calls through
' CreateObject("WScript.Shell"), written from that caller.

<ComVisible(True), ProgId("WScript.Shell")>
Public Class Shell

    ''' <summary>
    ''' Starts the command line (program and arguments split as Windows splits a command line).
    ''' Waits for it and returns its exit code only when waitOnReturn is True; otherwise returns 0.
    ''' windowStyle is accepted for the caller's sake; no window is shown.
    ''' </summary>
    Public Function Run(ByVal command As String, Optional ByVal windowStyle As Integer = 1, Optional ByVal waitOnReturn As Boolean = False) As Integer
        Dim args As List(Of String) = SplitCommandLine(command)
        Dim info As New ProcessStartInfo(args(0)) With {.UseShellExecute = False}
        If IO.Path.DirectorySeparatorChar = "\"c Then
            info.Arguments = command.Substring(ProgramLength(command))
        Else
            ' Mono parses Arguments with shell rules: each argument goes single-quoted.
            info.Arguments = String.Join(" ", args.Skip(1).Select(Function(a) "'" & a.Replace("'", "'\''") & "'"))
        End If
        Using p As Process = Process.Start(info)
            If Not waitOnReturn Then Return 0
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    ' Length of the program name at the start: up to the closing quote when quoted, else up
    ' to the first blank (no backslash escapes in the program name).
    Private Shared Function ProgramLength(ByVal command As String) As Integer
        Dim i As Integer = 0
        Dim quoted As Boolean = False
        While i < command.Length AndAlso (quoted OrElse Not Char.IsWhiteSpace(command(i)))
            If command(i) = """"c Then quoted = Not quoted
            i += 1
        End While
        Return i
    End Function

    ' Windows command line rules: 2n backslashes before a quote give n and the quote toggles
    ' quoting; 2n+1 give n and a literal quote; other backslashes are literal.
    Friend Shared Function SplitCommandLine(ByVal command As String) As List(Of String)
        Dim result As New List(Of String)
        Dim n As Integer = ProgramLength(command)
        result.Add(command.Substring(0, n).Replace("""", ""))
        Dim i As Integer = n
        While i < command.Length
            While i < command.Length AndAlso Char.IsWhiteSpace(command(i))
                i += 1
            End While
            If i >= command.Length Then Exit While
            Dim arg As New StringBuilder()
            Dim quoted As Boolean = False
            While i < command.Length AndAlso (quoted OrElse Not Char.IsWhiteSpace(command(i)))
                Dim slashes As Integer = 0
                While i < command.Length AndAlso command(i) = "\"c
                    slashes += 1
                    i += 1
                End While
                If i < command.Length AndAlso command(i) = """"c Then
                    arg.Append("\"c, slashes \ 2)
                    If slashes Mod 2 = 1 Then
                        arg.Append(""""c)
                    ElseIf quoted AndAlso i + 1 < command.Length AndAlso command(i + 1) = """"c Then
                        arg.Append(""""c)
                        i += 1
                    Else
                        quoted = Not quoted
                    End If
                    i += 1
                Else
                    arg.Append("\"c, slashes)
                    If slashes = 0 AndAlso i < command.Length Then
                        arg.Append(command(i))
                        i += 1
                    End If
                End If
            End While
            result.Add(arg.ToString())
        End While
        Return result
    End Function
End Class

' The program started as its users start it: mono ValriTra.exe "<encoded parameters>", its settings
' read from ValriTra.exe.config with the SAT URLs pointed at stubs/SatStub.
Public Class InicioTests
    Implements IClassFixture(Of SatStubFixture)
    Implements IDisposable

    Private ReadOnly dir As String = DatosPrueba.CopiaDatos()

    Public Sub New(ByVal stub As SatStubFixture)
        Dim config As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ValriTra.exe.config")
        File.WriteAllText(config, Regex.Replace(File.ReadAllText(config), "https?://[^/""]+/", stub.BaseUrl))
        BaseLimpia()
    End Sub

    Private Function Iniciar(ParamArray campos() As String) As Process
        Dim info As New ProcessStartInfo("mono", "ValriTra.exe """ & Parametros(campos) & """") With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    Private Function Campos(ByVal modo As String, ByVal version As String) As String()
        Return {"AAA010101AAA", "Empresa de prueba", "2026-01-01", "2026-03-31", Path.Combine(dir, "Descargas").Replace("/", "\"),
                Path.Combine(dir, "Bitacora").Replace("/", "\"), Path.Combine(dir, "fiel.cer").Replace("/", "\"),
                Path.Combine(dir, "fiel.key").Replace("/", "\"), "12345678a", modo, version}
    End Function

    <Fact>
    Public Sub AutomaticoAbreLaEmpresaSolicitaVerificaDescargaYTermina()
        EmpresaDePrueba()
        Using p As Process = Iniciar(Campos("AUTOMATICO", "8.0"))
            Assert.True(p.WaitForExit(180000), "the program did not end")
            Assert.Equal(0, p.ExitCode)
        End Using
        ' CFDI and Metadata, Emitidos and Recibidos: four packages, each request deleted once downloaded.
        Assert.Equal(4, Directory.GetFiles(Path.Combine(dir, "Descargas"), "*_01.zip").Length)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM tb_solicitudes")))
    End Sub

    ' The refusal shows a message box (its window is named ValriTra; closed here with the X display's
    ' keyboard through xdotool, once it is mapped) and ends the program.
    <Theory>
    <InlineData(10, "8.0")>
    <InlineData(11, "7.0")>
    Public Sub RechazaParametrosIncompletosYOtraVersion(ByVal cuantos As Integer, ByVal version As String)
        Dim antes As String() = Ventanas()
        Using p As Process = Iniciar(Campos("MANUAL", version).Take(cuantos).ToArray())
            Dim caja As String = Nothing
            For i As Integer = 1 To 100
                caja = Ventanas().Except(antes).FirstOrDefault()
                If caja IsNot Nothing OrElse p.HasExited Then Exit For
                Threading.Thread.Sleep(200)
            Next
            If caja IsNot Nothing Then Xdotool("windowfocus --sync " & caja & " key Return")
            Dim termino As Boolean = p.WaitForExit(15000)
            If Not termino Then p.Kill()
            Assert.True(caja IsNot Nothing AndAlso termino, "no refusal")
        End Using
    End Sub

    Private Shared Function Ventanas() As String()
        Return Xdotool("search --onlyvisible --name ^ValriTra$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Xdotool(ByVal argumentos As String) As String
        Using x As Process = Process.Start(New ProcessStartInfo("xdotool", argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim salida As String = x.StandardOutput.ReadToEnd()
            x.WaitForExit()
            Return salida
        End Using
    End Function

    ' Leaves the database empty for the next test and for the program.
    Public Sub Dispose() Implements IDisposable.Dispose
        BaseLimpia()
    End Sub
End Class

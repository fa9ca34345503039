''' <summary>
''' Starts stubs/SatStub (built with the solution) on a free port of 127.0.0.1 over
''' stubs/SatStub/data and points modVariables' four SAT service URLs at it; stops it at the end.
''' Use it with IClassFixture(Of SatStubFixture); call ApuntarServicios again if another class
''' moved the URLs.
''' </summary>
Public Class SatStubFixture
    Implements IDisposable

    Public ReadOnly BaseUrl As String
    Private ReadOnly proceso As Process

    Public Sub New()
        Dim libre As New TcpListener(IPAddress.Loopback, 0)
        libre.Start()
        Dim puerto As Integer = CType(libre.LocalEndpoint, IPEndPoint).Port
        libre.Stop()
        Dim stub As String = Path.Combine(DatosPrueba.RepoDir, "stubs", "SatStub")
        Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", Path.Combine(stub, "bin", "Debug", "net48", "SatStub.exe"), puerto, Path.Combine(stub, "data"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim listo As New Threading.ManualResetEventSlim()
        Dim url As String = Nothing
        proceso = New Process With {.StartInfo = info}
        AddHandler proceso.OutputDataReceived, Sub(s, e)
                                                   If e.Data IsNot Nothing AndAlso e.Data.StartsWith("SatStub listening on ") Then
                                                       url = e.Data.Substring("SatStub listening on ".Length).Trim()
                                                       listo.Set()
                                                   End If
                                               End Sub
        proceso.Start()
        proceso.BeginOutputReadLine()
        If Not listo.Wait(30000) Then
            Dispose()
            Throw New TimeoutException("SatStub did not start")
        End If
        BaseUrl = url
        ApuntarServicios()
    End Sub

    Public Sub ApuntarServicios()
        modVariables.urlAutentica = BaseUrl & "Autenticacion/Autenticacion.svc"
        modVariables.urlSolicitud = BaseUrl & "SolicitaDescargaService.svc"
        modVariables.urlVerificarSolicitud = BaseUrl & "VerificaSolicitudDescargaService.svc"
        modVariables.urlDescargarSolicitud = BaseUrl & "DescargaMasivaService.svc"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not proceso.HasExited Then proceso.Kill()
        proceso.WaitForExit()
        proceso.Dispose()
    End Sub
End Class

''' <summary>Paths of the repository and of the test e.firma files, and PFX made from them.</summary>
Public Module DatosPrueba
    Public ReadOnly Property RepoDir As String
        Get
            Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
            While Not Directory.Exists(Path.Combine(dir, "stubs"))
                dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
            End While
            Return dir
        End Get
    End Property

    Private raiz As String

    ''' <summary>A fresh folder holding copies of tests/data (so programs may write beside them).</summary>
    Public Function CopiaDatos() As String
        If raiz Is Nothing Then ' one folder per run, emptied by the next run
            raiz = Path.Combine(Path.GetTempPath(), "valritra-tests")
            If Directory.Exists(raiz) Then Directory.Delete(raiz, True)
        End If
        Dim destino As String = Path.Combine(raiz, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(destino)
        For Each f As String In Directory.GetFiles(Path.Combine(RepoDir, "002_ValriTra", "tests", "data"))
            File.Copy(f, Path.Combine(destino, Path.GetFileName(f)))
        Next
        Return destino
    End Function

    ''' <summary>PFX (password 12345678a) of tests/data/nombre.cer + .key, built by UtilsWsSat.GeneraPFXChk.</summary>
    Public Function Pfx(ByVal nombre As String) As Byte()
        Dim dir As String = CopiaDatos()
        Dim salida As String = Path.Combine(dir, nombre & ".pfx")
        Assert.True(New ValriTra.MibeRex.UtilsWsSat().GeneraPFXChk(Path.Combine(dir, nombre & ".cer"), Path.Combine(dir, nombre & ".key"), "12345678a", salida))
        Return File.ReadAllBytes(salida)
    End Function
End Module

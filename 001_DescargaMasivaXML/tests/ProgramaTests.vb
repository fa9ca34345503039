Public Class ProgramaTests
    Private Const Campos As String = "aaa010101aaa|clave|2026-01-01|2026-01-31|{0}|{0}|0|CIEC||||1|6.0"

    ''' <summary>The login takes the parameters; Ingresar opens the menu with the download screen inside.</summary>
    <Fact>
    Public Sub ParametrosCompletosLlevanAlMenu()
        Using p As Process = Iniciar(String.Format(Campos, Path.GetTempPath()))
            Try
                Assert.NotEqual("", Ventana("^Iniciar Sesion$"))
                ' No window manager here to activate the form (Activated clicks Ingresar): click it.
                Xdotool("mousemove --window " & Ventana("^Ingresar$") & " 10 10 click 1")
                ' The menu's title carries the maximized MDI child's text, el_user: the RFC in upper case.
                Dim menu As String = Ventana("^Zenvovia_OrganizadorXML V6")
                Assert.Equal("Zenvovia_OrganizadorXML V6 - [AAA010101AAA]", Xdotool("getwindowname " & menu).Trim())
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>With field 2 empty, activation shows the clave message once; the user then types it and goes on.</summary>
    <Fact>
    Public Sub SinClaveElMensajeSaleUnaVez()
        Using p As Process = Iniciar(String.Format(Campos, Path.GetTempPath()).Replace("|clave|", "||"))
            Try
                Dim login As String = Ventana("^Iniciar Sesion$")
                Activar(login)
                Xdotool("mousemove --window " & Ventana("^OK$") & " 5 5 click 1")
                ' The activation leaves the login and comes back to it, as a window manager does.
                Activar("0")
                Activar(login)
                Assert.Equal("", Ventana("^OK$", 3))
                Xdotool("mousemove --window " & login & " 100 66 click 1")
                Xdotool("type clave")
                Xdotool("mousemove --window " & Ventana("^Ingresar$") & " 10 10 click 1")
                Assert.NotEqual("", Ventana("^Zenvovia_OrganizadorXML V6"))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>A missing required field (the start date) shows its message and ends the program.</summary>
    <Fact>
    Public Sub FaltaUnParametroTerminaElPrograma()
        Using p As Process = Iniciar(String.Format(Campos, Path.GetTempPath()).Replace("|2026-01-01|", "||"))
            Try
                Dim mensaje As String = Ventana("^DescargaMasivaXML$")
                Assert.NotEqual("", mensaje)
                Xdotool("key --window " & mensaje & " Return")
                Assert.True(p.WaitForExit(15000))
                Assert.Equal("", Ventana("^Zenvovia_OrganizadorXML", 1))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>The captcha the portal sends (a base64 JPEG) becomes the image shown.</summary>
    <Fact>
    Public Sub Base64ToImagenLeeElCaptcha()
        Dim base64 As String
        Using captcha As New Bitmap(120, 40), g As Graphics = Graphics.FromImage(captcha), ms As New MemoryStream()
            g.Clear(Color.White)
            g.DrawString("x7Kq2", SystemFonts.DefaultFont, Brushes.Black, 10, 10)
            captcha.Save(ms, Imaging.ImageFormat.Jpeg)
            base64 = Convert.ToBase64String(ms.ToArray())
        End Using
        Using forma As New frmDescargaCAPCHA(), imagen As Image = forma.Base64ToImagen(base64)
            Assert.Equal(New Size(120, 40), imagen.Size)
            Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, imagen.RawFormat.Guid)
        End Using
    End Sub

    ''' <summary>Consulta against the SatStub: a CFDI of its data is Vigente, another UUID No Encontrado.</summary>
    <Fact>
    Public Sub ConsultaDevuelveElEstadoDelCfdi()
        Dim libre As New TcpListener(IPAddress.Loopback, 0)
        libre.Start()
        Dim puerto As Integer = CType(libre.LocalEndpoint, IPEndPoint).Port
        libre.Stop()
        Dim stub As String = Path.Combine(RepoDir, "stubs", "SatStub")
        Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", Path.Combine(stub, "bin", "Debug", "net48", "SatStub.exe"), puerto, Path.Combine(stub, "data"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using sat As Process = Process.Start(info)
            Try
                Do
                    Dim linea As String = sat.StandardOutput.ReadLine()
                    Assert.NotNull(linea)
                    If linea.StartsWith("SatStub listening on ") Then Exit Do
                Loop
                Dim cliente As New ValidaSAT.ConsultaCFDIServiceClient(New ServiceModel.BasicHttpBinding(),
                    New ServiceModel.EndpointAddress(String.Format("http://127.0.0.1:{0}/ConsultaCFDIService.svc", puerto)))
                Dim expresion As String = "?re=AAA010101AAA&rr=BBB020202BB1&tt=1000.00&id="
                Dim acuse As ValidaSAT.Acuse = cliente.Consulta(expresion & "7C1E2A10-0001-4A6B-9C01-20260110A001")
                Assert.Equal("Vigente", acuse.Estado)
                Assert.StartsWith("S - ", acuse.CodigoEstatus)
                acuse = cliente.Consulta(expresion & "00000000-0000-0000-0000-000000000000")
                Assert.Equal("No Encontrado", acuse.Estado)
                Assert.StartsWith("N - 602", acuse.CodigoEstatus)
            Finally
                If Not sat.HasExited Then sat.Kill()
            End Try
        End Using
    End Sub
End Class

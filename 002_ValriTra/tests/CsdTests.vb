Public Class CsdTests

    ' ValidarCSD refuses through a MessageBox. A WinForms timer on the test's thread ticks inside
    ' the box's modal loop, keeps its text and closes it, so nothing waits for a user.
    Private Function ValidarCSDSinDialogo(ByVal dir As String, ByVal key As String, ByVal pass As String, ByRef mensaje As String, Optional ByVal cer As String = "fiel.cer") As Boolean
        Dim visto As String = Nothing
        Using reloj As New Timer With {.Interval = 300}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           visto = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f))
                                           f.Close()
                                       Next
                                   End Sub
            reloj.Start()
            modVariables.DirKEY = Path.Combine(dir, key)
            ValidarCSDSinDialogo = ValidarCSD(Path.Combine(dir, cer), modVariables.DirKEY, pass)
        End Using
        mensaje = visto
    End Function

    <Fact>
    Public Sub ValidarCSDAceptaLaEFirmaYGeneraUnPfxLegible()
        Dim dir As String = CopiaDatos()
        Dim mensaje As String = Nothing
        Assert.True(ValidarCSDSinDialogo(dir, "fiel.key", "12345678a", mensaje))
        Assert.Null(mensaje)
        Assert.True(modVariables.ExistePFX)
        Assert.Equal(Path.Combine(dir, "fiel.pfx"), modVariables.DirPFX)
        Assert.True(New X509Certificate2(File.ReadAllBytes(modVariables.DirPFX), "12345678a").HasPrivateKey)
        ' An upper-case extension: the PFX goes beside the certificate and leaves it as it was.
        File.Move(Path.Combine(dir, "fiel.cer"), Path.Combine(dir, "FIEL.CER"))
        Assert.True(ValidarCSDSinDialogo(dir, "fiel.key", "12345678a", mensaje, "FIEL.CER"))
        Assert.Equal(Path.Combine(dir, "FIEL.pfx"), modVariables.DirPFX)
        Assert.Equal(File.ReadAllBytes(Path.Combine(RepoDir, "002_ValriTra", "tests", "data", "fiel.cer")), File.ReadAllBytes(Path.Combine(dir, "FIEL.CER")))
    End Sub

    <Theory>
    <InlineData("fiel.key", "otraclave", "La contraseña es incorrecta, ingresela de nuevo.")>
    <InlineData("otra.key", "12345678a", "La llave no corresponde al certificado. Vuelva a seleccionar")>
    Public Sub ValidarCSDRechazaContraseñaErroneaYLlaveAjena(ByVal key As String, ByVal pass As String, ByVal esperado As String)
        Dim mensaje As String = Nothing
        Assert.False(ValidarCSDSinDialogo(CopiaDatos(), key, pass, mensaje))
        Assert.Equal(esperado, mensaje)
    End Sub

    <Fact>
    Public Sub ValidarFIELChkAceptaYGeneraPFXChkConstruyeElPfx()
        Dim dir As String = CopiaDatos()
        Dim utils As New ValriTra.MibeRex.UtilsWsSat()
        Dim consola As TextWriter = Console.Out, salida As New StringWriter()
        Console.SetOut(salida)
        Try
            Assert.True(utils.ValidarFIELChk(Path.Combine(dir, "sinou.cer"), Path.Combine(dir, "sinou.key"), "12345678a"))
        Finally
            Console.SetOut(consola)
        End Try
        ' The private key's parts (here its private exponent) are never written out.
        Assert.DoesNotContain("<D>", salida.ToString())
        Dim certificado As X509Certificate2 = New X509Certificate2(DatosPrueba.Pfx("sinou"), "12345678a")
        Assert.True(certificado.HasPrivateKey)
        Assert.Contains("CCC030303CC3", certificado.Subject)
    End Sub

    ' fiel.cer carries a subject OU (not an e.firma by UtilsWsSat's rule); otra.key is another
    ' certificate's key; a wrong password does not open the key.
    <Theory>
    <InlineData("fiel.cer", "fiel.key", "12345678a")>
    <InlineData("sinou.cer", "otra.key", "12345678a")>
    <InlineData("sinou.cer", "sinou.key", "otraclave")>
    Public Sub ValidarFIELChkRechaza(ByVal cer As String, ByVal key As String, ByVal pass As String)
        Dim dir As String = CopiaDatos()
        Assert.False(New ValriTra.MibeRex.UtilsWsSat().ValidarFIELChk(Path.Combine(dir, cer), Path.Combine(dir, key), pass))
    End Sub
End Class

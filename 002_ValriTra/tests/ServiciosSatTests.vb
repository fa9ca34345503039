' MibeRex's SAT requests as modFunciones joins them, against stubs/SatStub.
Public Class ServiciosSatTests
    Implements IClassFixture(Of SatStubFixture)

    ''' <summary>
    ''' This is built once per test from the test PFX and signs every request sent below.
    ''' </summary>
    Private ReadOnly cert As X509Certificate2

    Public Sub New(ByVal stub As SatStubFixture)
        stub.ApuntarServicios()
        modVariables.passPFX = "12345678a"
        cert = ObtenerX509Certificado(DatosPrueba.Pfx("fiel"))
        modVariables.RFCAutenticado = "AAA010101AAA"
        Dim token As String = ObtenerToken(cert)
        Assert.False(String.IsNullOrEmpty(token))
        ' The token is URL-decoded and wrapped as WRAP access_token="…", which is the Autorization
        ' value every later call receives.
        modVariables.Autorization = String.Format("WRAP access_token=""{0}""", Net.WebUtility.UrlDecode(token))
    End Sub

    ''' <summary>
    ''' This fills the modVariables query fields for an emitted-CFDI request that always ends on
    ''' 2026-03-31, then returns GenerarSolicitud's request id, or Nothing when it is rejected.
    ''' </summary>
    Private Function Solicitar(ByVal rfcEmisor As String, ByVal desde As String) As String
        modVariables.TipoConsulta = "Emitidos"
        modVariables.TipoSolicitud = "CFDI"
        modVariables.RfCEmisor = rfcEmisor
        modVariables.RfCReceptor = ""
        modVariables.FechaInicial = desde
        modVariables.FechaFinal = "2026-03-31"
        Return GenerarSolicitud(cert, modVariables.Autorization)
    End Function

    <Fact>
    Public Sub SolicitudAceptadaTerminadaYDescargadaHastaElLimite()
        Dim id As String = Solicitar("AAA010101AAA", "2026-01-01")
        Assert.False(String.IsNullOrEmpty(id))
        ' CodEstatus keeps the code of the last reply; 5000 here marks the request as accepted.
        Assert.Equal("5000", modVariables.CodEstatus)

        ' The list is cleared because verification adds package ids to it, and the test takes the
        ' package from index 0.
        modVariables.IdPaquetesArrayList.Clear()
        Dim verificacion As String() = VerificarSolicitud(cert, modVariables.Autorization, id).Split(","c)
        Assert.Equal({"3", "Terminada"}, verificacion.Take(2))
        Assert.Equal("2", verificacion(3))
        Dim paquete As String = CStr(modVariables.IdPaquetesArrayList(0))

        ' The stub allows two downloads of a package; each one answers 5000 with base64 zip
        ' content in field 2.
        For i As Integer = 1 To 2
            Dim descarga As String() = DescargarSolicitud(cert, modVariables.Autorization, paquete).Split(","c)
            Assert.Equal("5000", descarga(0))
            Assert.StartsWith("UEsDB", descarga(2)) ' a zip ("PK\3\4")
        Next
        ' The third download gets code 5008, and the trailing comma leaves the content field
        ' empty.
        Assert.Equal("5008,Maximo de descargas permitidas.,", DescargarSolicitud(cert, modVariables.Autorization, paquete))
    End Sub

    <Fact>
    Public Sub SolicitudDeOtroRfcRechazadaDejaCodigoYMensaje()
        ' The request uses an RFC other than the authenticated one, so it returns Nothing and
        ' leaves code 300 and the message in modVariables.
        Assert.Null(Solicitar("BBB020202BB1", "2026-01-01"))
        Assert.Equal("300", modVariables.CodEstatus)
        Assert.Equal("Usuario No Válido", modVariables.Mensaje)
    End Sub

    <Fact>
    Public Sub VerificacionSinInformacion()
        ' A random id is unknown to the stub: state 0, empty state text, the not-found message,
        ' and code 5004 in field 4.
        Dim desconocida As String() = VerificarSolicitud(cert, modVariables.Autorization, Guid.NewGuid().ToString()).Split(","c)
        Assert.Equal({"0", "", "No se encontró la información"}, desconocida.Take(3))
        Assert.Equal("5004", desconocida(4))

        ' The range from 2026-03-20 holds no CFDI, so the request is accepted but its verification
        ' comes back as state 5, Rechazada.
        Dim sinCfdis As String() = VerificarSolicitud(cert, modVariables.Autorization, Solicitar("AAA010101AAA", "2026-03-20")).Split(","c)
        Assert.Equal({"5", "Rechazada"}, sinCfdis.Take(2))
    End Sub

    ''' <summary>The digest signed is that of the request sent, canonicalized as the service reads it.</summary>
    <Fact>
    Public Sub VerificacionDigiereLaSolicitudQueEnvia()
        Dim peticion As New Xml.XmlDocument()
        peticion.LoadXml(New ValriTra.MibeRex.VerificaSolicitud().Generate(cert, "AAA010101AAA", "ID-1"))
        Dim firma As Xml.XmlNode = peticion.GetElementsByTagName("Signature")(0)
        Dim digest As String = firma("SignedInfo")("Reference")("DigestValue").InnerText
        ' The Signature is removed first because the digest was computed over the request without
        ' it.
        firma.ParentNode.RemoveChild(firma)
        Dim cuerpo As New Xml.XmlDocument()
        ' The element is reloaded as its own document so the exclusive canonicalization sees only
        ' that element and the namespaces it uses.
        cuerpo.LoadXml(peticion.GetElementsByTagName("des:VerificaSolicitudDescarga")(0).OuterXml)
        Dim c14n As New Security.Cryptography.Xml.XmlDsigExcC14NTransform()
        c14n.LoadInput(cuerpo)
        ' A SHA-1 over the canonical bytes, in base64, must equal the DigestValue the request
        ' carries.
        Assert.Equal(digest, Convert.ToBase64String(Security.Cryptography.SHA1.Create().ComputeHash(CType(c14n.GetOutput(GetType(Stream)), Stream))))
    End Sub
End Class

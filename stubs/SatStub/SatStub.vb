' Stand-in for SAT's web services, which can't be reached here: the bulk download services
' (Autenticacion, SolicitaDescarga, VerificaSolicitudDescarga, Descargar) and ConsultaCFDIService.
' This is not SAT's code: a small HTTP server on 127.0.0.1, written from the requests that ValriTra
' and DescargaMasivaXML build and the answers they read. It checks what it is sent and answers from
' a folder of CFDI files; tokens, requests and packages live in memory.
' Start: SatStub.exe <port> <folder of CFDI xml>. Every service shares the base address and is
' chosen by the SOAPAction header.
Module SatStub

    Private Const NsSoap As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const NsDsig As String = "http://www.w3.org/2000/09/xmldsig#"
    Private Const NsWsu As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"
    Private Const NsWsse As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"
    Private Const NsAut As String = "http://DescargaMasivaTerceros.gob.mx"
    Private Const NsDes As String = "http://DescargaMasivaTerceros.sat.gob.mx"
    Private Const NsAcuse As String = "http://schemas.datacontract.org/2004/07/Sat.Cfdi.Negocio.ConsultaCfdi.Servicio"
    Private Const ExcC14N As String = "http://www.w3.org/2001/10/xml-exc-c14n#"
    Private Const NoInfo As String = "No se encontró la información"

    Private Class Token
        Public Rfc As String
        Public Huella As String
        Public Expira As DateTime
    End Class

    Private Class Peticion
        Public Id As String
        Public Rfc As String
        Public TipoSolicitud As String
        Public RfcEmisor As String
        Public RfcReceptor As String
        Public FechaInicial As DateTime
        Public FechaFinal As DateTime
    End Class

    Private Class Paquete
        Public Id As String
        Public Peticion As Peticion
        Public Cfdis As List(Of Cfdi)
        Public Descargas As Integer
    End Class

    Private Class Cfdi
        Public Archivo As String
        Public Uuid As String
        Public RfcEmisor As String
        Public NombreEmisor As String
        Public RfcReceptor As String
        Public NombreReceptor As String
        Public RfcPac As String
        Public Fecha As DateTime
        Public FechaTimbrado As DateTime
        Public Total As String
        Public Efecto As String
    End Class

    Private Carpeta As String
    Private ReadOnly Tokens As New Dictionary(Of String, Token)
    Private ReadOnly Peticiones As New Dictionary(Of String, Peticion)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Paquetes As New Dictionary(Of String, Paquete)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Candado As New Object

    Sub Main(ByVal args() As String)
        If args.Length < 2 Then
            Console.Error.WriteLine("Uso: SatStub.exe <puerto> <carpeta de CFDI xml>")
            Environment.Exit(2)
        End If
        Carpeta = args(1)
        Dim prefijo As String = "http://127.0.0.1:" & CInt(args(0)) & "/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefijo)
        listener.Start()
        Console.WriteLine("SatStub listening on " & prefijo)
        Console.Out.Flush()
        Do
            Dim contexto As HttpListenerContext = listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub(o) Atender(contexto))
        Loop
    End Sub

    Private Sub Atender(ByVal contexto As HttpListenerContext)
        Dim estado As Integer = 200
        Dim respuesta As String
        Try
            Dim texto As String
            Using lector As New StreamReader(contexto.Request.InputStream, Encoding.UTF8)
                texto = lector.ReadToEnd()
            End Using
            Dim accion As String = If(contexto.Request.Headers("SOAPAction"), "").Trim().Trim(""""c)
            Dim autorizacion As String = contexto.Request.Headers("Authorization")
            Dim doc As New XmlDocument() With {.PreserveWhitespace = True}
            doc.LoadXml(texto)
            SyncLock Candado
                Select Case accion
                    Case NsAut & "/IAutenticacion/Autentica"
                        respuesta = Autentica(doc)
                    Case NsDes & "/ISolicitaDescargaService/SolicitaDescargaEmitidos"
                        respuesta = Solicita(doc, "Emitidos", autorizacion)
                    Case NsDes & "/ISolicitaDescargaService/SolicitaDescargaRecibidos"
                        respuesta = Solicita(doc, "Recibidos", autorizacion)
                    Case NsDes & "/IVerificaSolicitudDescargaService/VerificaSolicitudDescarga"
                        respuesta = Verifica(doc, autorizacion)
                    Case NsDes & "/IDescargaMasivaTercerosService/Descargar"
                        respuesta = Descargar(doc, autorizacion)
                    Case "http://tempuri.org/IConsultaCFDIService/Consulta"
                        respuesta = Consulta(doc)
                    Case Else
                        Throw New Exception("Acción SOAP desconocida: " & accion)
                End Select
            End SyncLock
        Catch ex As Exception
            estado = 500
            respuesta = Sobre("", "<s:Fault><faultcode>s:Client</faultcode><faultstring xml:lang=""es-MX"">" & Security.SecurityElement.Escape(ex.Message) & "</faultstring></s:Fault>")
        End Try
        Try
            Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(respuesta)
            contexto.Response.StatusCode = estado
            contexto.Response.ContentType = "text/xml; charset=utf-8"
            contexto.Response.ContentLength64 = bytes.Length
            contexto.Response.OutputStream.Write(bytes, 0, bytes.Length)
            contexto.Response.Close()
        Catch ex As Exception
            contexto.Response.Abort()
        End Try
    End Sub

    Private Function Sobre(ByVal encabezado As String, ByVal cuerpo As String) As String
        Return "<s:Envelope xmlns:s=""" & NsSoap & """>" & If(encabezado = "", "", "<s:Header>" & encabezado & "</s:Header>") _
               & "<s:Body>" & cuerpo & "</s:Body></s:Envelope>"
    End Function

    Private Function Espacios(ByVal doc As XmlDocument) As XmlNamespaceManager
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("s", NsSoap)
        ns.AddNamespace("ds", NsDsig)
        ns.AddNamespace("u", NsWsu)
        ns.AddNamespace("o", NsWsse)
        ns.AddNamespace("aut", NsAut)
        ns.AddNamespace("des", NsDes)
        Return ns
    End Function

    ' ---- Autenticacion: WS-Security header with a signed timestamp -> token for 5 minutes ----

    Private Function Autentica(ByVal doc As XmlDocument) As String
        Dim ns As XmlNamespaceManager = Espacios(doc)
        Dim seguridad As XmlNode = doc.SelectSingleNode("/s:Envelope/s:Header/o:Security", ns)
        If seguridad Is Nothing OrElse doc.SelectSingleNode("/s:Envelope/s:Body/aut:Autentica", ns) Is Nothing Then
            Throw New Exception("Falta el encabezado de seguridad o el elemento Autentica.")
        End If
        Dim sello As XmlElement = CType(seguridad.SelectSingleNode("u:Timestamp", ns), XmlElement)
        Dim binario As XmlElement = CType(seguridad.SelectSingleNode("o:BinarySecurityToken", ns), XmlElement)
        Dim firma As XmlElement = CType(seguridad.SelectSingleNode("ds:Signature", ns), XmlElement)
        If sello Is Nothing OrElse binario Is Nothing OrElse firma Is Nothing Then
            Throw New Exception("Faltan Timestamp, BinarySecurityToken o Signature.")
        End If
        Dim referencia As XmlElement = CType(firma.SelectSingleNode("ds:SignedInfo/ds:Reference", ns), XmlElement)
        If referencia Is Nothing OrElse referencia.GetAttribute("URI") <> "#" & sello.GetAttribute("Id", NsWsu) Then
            Throw New Exception("La firma no hace referencia al Timestamp.")
        End If
        Dim tokenRef As XmlElement = CType(firma.SelectSingleNode("ds:KeyInfo/o:SecurityTokenReference/o:Reference", ns), XmlElement)
        If tokenRef IsNot Nothing AndAlso tokenRef.GetAttribute("URI") <> "#" & binario.GetAttribute("Id", NsWsu) Then
            Throw New Exception("KeyInfo no hace referencia al BinarySecurityToken.")
        End If
        Dim cert As New X509Certificate2(Convert.FromBase64String(binario.InnerText.Trim()))
        Dim digestion As String
        Using sha1 As SHA1 = SHA1.Create()
            digestion = Convert.ToBase64String(sha1.ComputeHash(Canonica(sello)))
        End Using
        If digestion <> referencia.SelectSingleNode("ds:DigestValue", ns).InnerText.Trim() Then
            Throw New Exception("La digestión del Timestamp no corresponde.")
        End If
        If Not FirmaValida(firma, cert) Then
            Throw New Exception("La firma no corresponde con el certificado.")
        End If
        If DateTime.Now < cert.NotBefore OrElse DateTime.Now > cert.NotAfter Then
            Throw New Exception("Certificado Revocado o Caducado.")
        End If
        Dim ahora As DateTime = DateTime.UtcNow
        Dim creado As DateTime = FechaUtc(sello.SelectSingleNode("u:Created", ns))
        Dim expira As DateTime = FechaUtc(sello.SelectSingleNode("u:Expires", ns))
        If creado > ahora.AddMinutes(5) OrElse expira <= ahora OrElse expira <= creado Then
            Throw New Exception("El Timestamp está fuera de vigencia.")
        End If
        Dim rfc As String = RfcDe(cert)
        If rfc = "" Then Throw New Exception("El certificado no trae RFC (x500UniqueIdentifier).")

        Dim valor As String = Guid.NewGuid().ToString("N") & Guid.NewGuid().ToString("N")
        Tokens(valor) = New Token With {.Rfc = rfc, .Huella = cert.Thumbprint, .Expira = ahora.AddMinutes(5)}
        Return "<s:Envelope xmlns:s=""" & NsSoap & """ xmlns:u=""" & NsWsu & """><s:Header>" _
               & "<o:Security s:mustUnderstand=""1"" xmlns:o=""" & NsWsse & """><u:Timestamp u:Id=""_0"">" _
               & "<u:Created>" & ahora.ToString("yyyy-MM-ddTHH:mm:ss.fffZ") & "</u:Created>" _
               & "<u:Expires>" & ahora.AddMinutes(5).ToString("yyyy-MM-ddTHH:mm:ss.fffZ") & "</u:Expires>" _
               & "</u:Timestamp></o:Security></s:Header><s:Body>" _
               & "<AutenticaResponse xmlns=""" & NsAut & """><AutenticaResult>" & valor & "</AutenticaResult></AutenticaResponse>" _
               & "</s:Body></s:Envelope>"
    End Function

    Private Function FechaUtc(ByVal nodo As XmlNode) As DateTime
        If nodo Is Nothing Then Throw New Exception("El Timestamp no trae Created y Expires.")
        Return DateTime.Parse(nodo.InnerText.Trim(), CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal Or DateTimeStyles.AssumeUniversal)
    End Function

    ''' <summary>
    ''' Exclusive C14N of an element as it stands in its document: the namespaces declared on its
    ''' ancestors go along, and the transform keeps only those the element uses.
    ''' </summary>
    Private Function Canonica(ByVal elemento As XmlElement) As Byte()
        Dim aparte As New XmlDocument() With {.PreserveWhitespace = True}
        Dim copia As XmlElement = CType(aparte.ImportNode(elemento, True), XmlElement)
        aparte.AppendChild(copia)
        Dim padre As XmlNode = elemento.ParentNode
        While TypeOf padre Is XmlElement
            For Each atributo As XmlAttribute In padre.Attributes
                If (atributo.Prefix = "xmlns" OrElse atributo.Name = "xmlns") AndAlso copia.GetAttributeNode(atributo.Name) Is Nothing Then
                    copia.Attributes.Append(CType(aparte.ImportNode(atributo, False), XmlAttribute))
                End If
            Next
            padre = padre.ParentNode
        End While
        Dim transformada As New XmlDsigExcC14NTransform()
        transformada.LoadInput(aparte)
        Using salida As Stream = CType(transformada.GetOutput(GetType(Stream)), Stream), memoria As New MemoryStream()
            salida.CopyTo(memoria)
            Return memoria.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' RSA-SHA1 over the exclusive C14N of SignedInfo, checked with the given certificate.
    ''' </summary>
    Private Function FirmaValida(ByVal firma As XmlElement, ByVal cert As X509Certificate2) As Boolean
        Dim ns As XmlNamespaceManager = Espacios(firma.OwnerDocument)
        Dim info As XmlElement = CType(firma.SelectSingleNode("ds:SignedInfo", ns), XmlElement)
        Dim valor As XmlNode = firma.SelectSingleNode("ds:SignatureValue", ns)
        If info Is Nothing OrElse valor Is Nothing Then Return False
        Dim c14n As XmlElement = CType(info.SelectSingleNode("ds:CanonicalizationMethod", ns), XmlElement)
        Dim metodo As XmlElement = CType(info.SelectSingleNode("ds:SignatureMethod", ns), XmlElement)
        Dim digestion As XmlElement = CType(info.SelectSingleNode("ds:Reference/ds:DigestMethod", ns), XmlElement)
        If c14n Is Nothing OrElse c14n.GetAttribute("Algorithm") <> ExcC14N _
           OrElse metodo Is Nothing OrElse metodo.GetAttribute("Algorithm") <> NsDsig & "rsa-sha1" _
           OrElse digestion Is Nothing OrElse digestion.GetAttribute("Algorithm") <> NsDsig & "sha1" Then
            Return False
        End If
        Try
            Dim rsa As RSA = CType(cert.PublicKey.Key, RSA)
            Return rsa.VerifyData(Canonica(info), Convert.FromBase64String(valor.InnerText.Trim()), HashAlgorithmName.SHA1, RSASignaturePadding.Pkcs1)
        Catch ex As FormatException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' First word of the subject's x500UniqueIdentifier (OID 2.5.4.45): "RFC / CURP" -> RFC.
    ''' </summary>
    Private Function RfcDe(ByVal cert As X509Certificate2) As String
        Dim der As Byte() = cert.SubjectName.RawData
        For i As Integer = 0 To der.Length - 8
            If der(i) = &H6 AndAlso der(i + 1) = &H3 AndAlso der(i + 2) = &H55 AndAlso der(i + 3) = &H4 AndAlso der(i + 4) = &H2D Then
                Dim largo As Integer = der(i + 6)
                If largo < &H80 AndAlso i + 7 + largo <= der.Length Then
                    Return Encoding.UTF8.GetString(der, i + 7, largo).Trim().Split(" "c)(0).ToUpperInvariant()
                End If
            End If
        Next
        Return ""
    End Function

    ' ---- Signed requests (SolicitaDescarga, VerificaSolicitudDescarga, Descargar) ----

    ''' <summary>
    ''' Checks the WRAP token and the signature inside the request element, with the certificate of
    ''' its KeyInfo, which must be the token's. These requests digest their own text, not the
    ''' element, so the digest is left unchecked. Returns "" when all is well, else the SAT code:
    ''' 300 (token, certificate or RFC not the user's) or 301 (request or signature not well formed).
    ''' </summary>
    Private Function Firmante(ByVal peticion As XmlElement, ByVal autorizacion As String, ByRef token As Token) As String
        Dim m As Match = Regex.Match(If(autorizacion, ""), "access_token=""([^""]*)""")
        If Not m.Success OrElse Not Tokens.TryGetValue(m.Groups(1).Value, token) OrElse token.Expira <= DateTime.UtcNow Then
            token = Nothing
            Return "300"
        End If
        If peticion Is Nothing Then Return "301"
        Dim ns As XmlNamespaceManager = Espacios(peticion.OwnerDocument)
        Dim firma As XmlElement = CType(peticion.SelectSingleNode("ds:Signature", ns), XmlElement)
        Dim certificado As XmlNode = If(firma Is Nothing, Nothing, firma.SelectSingleNode("ds:KeyInfo/ds:X509Data/ds:X509Certificate", ns))
        If certificado Is Nothing Then Return "301"
        Dim cert As X509Certificate2
        Try
            cert = New X509Certificate2(Convert.FromBase64String(certificado.InnerText.Trim()))
        Catch ex As Exception
            Return "301"
        End Try
        If Not FirmaValida(firma, cert) Then Return "301"
        If cert.Thumbprint <> token.Huella Then Return "300"
        Return ""
    End Function

    Private Function Mensaje(ByVal codigo As String) As String
        Select Case codigo
            Case "300" : Return "Usuario No Válido"
            Case "301" : Return "XML Mal Formado"
            Case "5000" : Return "Solicitud Aceptada"
            Case "5008" : Return "Maximo de descargas permitidas."
            Case Else : Return NoInfo
        End Select
    End Function

    Private Function Solicita(ByVal doc As XmlDocument, ByVal tipo As String, ByVal autorizacion As String) As String
        Dim ns As XmlNamespaceManager = Espacios(doc)
        Dim sol As XmlElement = CType(doc.SelectSingleNode("/s:Envelope/s:Body/des:SolicitaDescarga" & tipo & "/des:solicitud", ns), XmlElement)
        Dim token As Token = Nothing
        Dim codigo As String = Firmante(sol, autorizacion, token)
        Dim pet As New Peticion()
        If codigo = "" Then
            pet.Rfc = token.Rfc
            pet.RfcEmisor = sol.GetAttribute("RfcEmisor").Trim().ToUpperInvariant()
            pet.RfcReceptor = sol.GetAttribute("RfcReceptor").Trim().ToUpperInvariant()
            pet.TipoSolicitud = sol.GetAttribute("TipoSolicitud")
            If If(tipo = "Emitidos", pet.RfcEmisor, pet.RfcReceptor) <> token.Rfc Then
                codigo = "300"
            ElseIf Not DateTime.TryParseExact(sol.GetAttribute("FechaInicial"), "yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, pet.FechaInicial) _
                   OrElse Not DateTime.TryParseExact(sol.GetAttribute("FechaFinal"), "yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, pet.FechaFinal) _
                   OrElse pet.FechaInicial > pet.FechaFinal _
                   OrElse (pet.TipoSolicitud <> "CFDI" AndAlso pet.TipoSolicitud <> "Metadata") Then
                codigo = "301"
            End If
        End If
        Dim id As String = ""
        If codigo = "" Then
            codigo = "5000"
            pet.Id = Guid.NewGuid().ToString().ToUpperInvariant()
            Peticiones(pet.Id) = pet
            id = " IdSolicitud=""" & pet.Id & """"
        End If
        Return Sobre("", "<SolicitaDescarga" & tipo & "Response xmlns=""" & NsDes & """><SolicitaDescarga" & tipo & "Result" & id _
                     & " CodEstatus=""" & codigo & """ Mensaje=""" & Mensaje(codigo) & """/></SolicitaDescarga" & tipo & "Response>")
    End Function

    Private Function Verifica(ByVal doc As XmlDocument, ByVal autorizacion As String) As String
        Dim ns As XmlNamespaceManager = Espacios(doc)
        Dim sol As XmlElement = CType(doc.SelectSingleNode("/s:Envelope/s:Body/des:VerificaSolicitudDescarga/des:solicitud", ns), XmlElement)
        Dim token As Token = Nothing
        Dim codigo As String = Firmante(sol, autorizacion, token)
        If codigo = "" AndAlso sol.GetAttribute("RfcSolicitante").Trim().ToUpperInvariant() <> token.Rfc Then codigo = "300"
        If codigo <> "" Then Return ResultadoVerifica(codigo, 0, codigo, 0, Mensaje(codigo), "")

        Dim pet As Peticion = Nothing
        If Not Peticiones.TryGetValue(sol.GetAttribute("IdSolicitud"), pet) OrElse pet.Rfc <> token.Rfc Then
            Return ResultadoVerifica("5004", 0, "5004", 0, NoInfo, "")
        End If
        Dim paq As Paquete = Nothing
        If Not Paquetes.TryGetValue(pet.Id & "_01", paq) Then
            ' Matching here looks only at the RFCs and the emission date. Every matching CFDI goes
            ' into a single package named after the request with _01, whereas SAT's service can
            ' split a large result across several packages.
            Dim encontrados As List(Of Cfdi) = LeerCfdis().FindAll(Function(c) Coincide(c, pet))
            If encontrados.Count = 0 Then Return ResultadoVerifica("5000", 5, "5004", 0, NoInfo, "")
            paq = New Paquete With {.Id = pet.Id & "_01", .Peticion = pet, .Cfdis = encontrados}
            Paquetes(paq.Id) = paq
        End If
        ' The request is reported finished (EstadoSolicitud 3) on the very first check. SAT's real
        ' service works asynchronously and can first answer with accepted or in-progress states
        ' before the request is finished.
        Return ResultadoVerifica("5000", 3, "5000", paq.Cfdis.Count, Mensaje("5000"), "<IdsPaquetes>" & paq.Id & "</IdsPaquetes>")
    End Function

    Private Function ResultadoVerifica(ByVal codEstatus As String, ByVal estado As Integer, ByVal codEstado As String,
                                       ByVal numero As Integer, ByVal texto As String, ByVal paquetes As String) As String
        Return Sobre("", "<VerificaSolicitudDescargaResponse xmlns=""" & NsDes & """><VerificaSolicitudDescargaResult CodEstatus=""" & codEstatus _
                     & """ EstadoSolicitud=""" & estado & """ CodigoEstadoSolicitud=""" & codEstado & """ NumeroCFDIs=""" & numero _
                     & """ Mensaje=""" & texto & """>" & paquetes & "</VerificaSolicitudDescargaResult></VerificaSolicitudDescargaResponse>")
    End Function

    Private Function Coincide(ByVal c As Cfdi, ByVal pet As Peticion) As Boolean
        Return (pet.RfcEmisor = "" OrElse c.RfcEmisor = pet.RfcEmisor) AndAlso (pet.RfcReceptor = "" OrElse c.RfcReceptor = pet.RfcReceptor) _
               AndAlso c.Fecha >= pet.FechaInicial AndAlso c.Fecha <= pet.FechaFinal
    End Function

    Private Function Descargar(ByVal doc As XmlDocument, ByVal autorizacion As String) As String
        Dim ns As XmlNamespaceManager = Espacios(doc)
        Dim pet As XmlElement = CType(doc.SelectSingleNode("/s:Envelope/s:Body/des:PeticionDescargaMasivaTercerosEntrada/des:peticionDescarga", ns), XmlElement)
        Dim token As Token = Nothing
        Dim codigo As String = Firmante(pet, autorizacion, token)
        If codigo = "" AndAlso pet.GetAttribute("RfcSolicitante").Trim().ToUpperInvariant() <> token.Rfc Then codigo = "300"
        Dim paq As Paquete = Nothing
        If codigo = "" AndAlso (Not Paquetes.TryGetValue(pet.GetAttribute("IdPaquete"), paq) OrElse paq.Peticion.Rfc <> token.Rfc) Then codigo = "5004"
        If codigo = "" AndAlso paq.Descargas >= 2 Then codigo = "5008"
        Dim contenido As String = ""
        If codigo = "" Then
            codigo = "5000"
            paq.Descargas += 1
            contenido = "<Paquete>" & Zip(paq) & "</Paquete>"
        End If
        Return Sobre("<respuesta xmlns=""" & NsDes & """ CodEstatus=""" & codigo & """ Mensaje=""" & Mensaje(codigo) & """/>",
                     "<RespuestaDescargaMasivaTercerosSalida xmlns=""" & NsDes & """>" & contenido & "</RespuestaDescargaMasivaTercerosSalida>")
    End Function

    ''' <summary>
    ''' The package as a base64 zip: CFDI -> each XML as UUID.xml; Metadata -> one text file with
    ''' SAT's "~"-separated layout, a header line and one line per CFDI.
    ''' </summary>
    Private Function Zip(ByVal paq As Paquete) As String
        Using memoria As New MemoryStream()
            Using archivo As New ZipArchive(memoria, ZipArchiveMode.Create, True)
                If paq.Peticion.TipoSolicitud = "Metadata" Then
                    Dim texto As New StringBuilder("Uuid~RfcEmisor~NombreEmisor~RfcReceptor~NombreReceptor~RfcPac~FechaEmision~FechaCertificacionSat~Monto~EfectoComprobante~Estatus~FechaCancelacion" & vbCrLf)
                    For Each c As Cfdi In paq.Cfdis
                        ' Every CFDI is written with Estatus 1 and no cancellation date, so the
                        ' metadata never lists a cancelled CFDI. SAT's metadata marks cancelled
                        ' ones with 0 and their cancellation date.
                        texto.Append(String.Join("~", c.Uuid, c.RfcEmisor, c.NombreEmisor, c.RfcReceptor, c.NombreReceptor, c.RfcPac,
                                                 c.Fecha.ToString("yyyy-MM-dd HH:mm:ss"), c.FechaTimbrado.ToString("yyyy-MM-dd HH:mm:ss"),
                                                 c.Total, c.Efecto, "1", "") & vbCrLf)
                    Next
                    Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(texto.ToString())
                    Using s As Stream = archivo.CreateEntry(paq.Id & ".txt").Open()
                        s.Write(bytes, 0, bytes.Length)
                    End Using
                Else
                    For Each c As Cfdi In paq.Cfdis
                        Dim bytes As Byte() = File.ReadAllBytes(c.Archivo)
                        Using s As Stream = archivo.CreateEntry(c.Uuid & ".xml").Open()
                            s.Write(bytes, 0, bytes.Length)
                        End Using
                    Next
                End If
            End Using
            Return Convert.ToBase64String(memoria.ToArray())
        End Using
    End Function

    ' ---- The folder of CFDI files ----

    Private Function LeerCfdis() As List(Of Cfdi)
        Dim lista As New List(Of Cfdi)
        Dim archivos As String() = Directory.GetFiles(Carpeta, "*.xml")
        Array.Sort(archivos, StringComparer.Ordinal)
        For Each ruta As String In archivos
            Try
                Dim doc As New XmlDocument()
                doc.Load(ruta)
                Dim comp As XmlElement = doc.DocumentElement
                Dim emisor As XmlElement = CType(comp.SelectSingleNode("*[local-name()='Emisor']"), XmlElement)
                Dim receptor As XmlElement = CType(comp.SelectSingleNode("*[local-name()='Receptor']"), XmlElement)
                Dim timbre As XmlElement = CType(comp.SelectSingleNode("*[local-name()='Complemento']/*[local-name()='TimbreFiscalDigital']"), XmlElement)
                If comp.LocalName <> "Comprobante" OrElse emisor Is Nothing OrElse receptor Is Nothing OrElse timbre Is Nothing Then Continue For
                lista.Add(New Cfdi With {
                    .Archivo = ruta, .Uuid = timbre.GetAttribute("UUID").ToUpperInvariant(),
                    .RfcEmisor = emisor.GetAttribute("Rfc").ToUpperInvariant(), .NombreEmisor = emisor.GetAttribute("Nombre"),
                    .RfcReceptor = receptor.GetAttribute("Rfc").ToUpperInvariant(), .NombreReceptor = receptor.GetAttribute("Nombre"),
                    .RfcPac = timbre.GetAttribute("RfcProvCertif"),
                    .Fecha = DateTime.Parse(comp.GetAttribute("Fecha"), CultureInfo.InvariantCulture),
                    .FechaTimbrado = DateTime.Parse(timbre.GetAttribute("FechaTimbrado"), CultureInfo.InvariantCulture),
                    .Total = comp.GetAttribute("Total"), .Efecto = comp.GetAttribute("TipoDeComprobante")})
            Catch ex As Exception
                ' A file that isn't a stamped CFDI is not part of the data.
            End Try
        Next
        Return lista
    End Function

    ' ---- ConsultaCFDIService: status of one CFDI from its printed expression ----

    Private Function Consulta(ByVal doc As XmlDocument) As String
        Dim nodo As XmlNode = doc.SelectSingleNode("//*[local-name()='Consulta' and namespace-uri()='http://tempuri.org/']/*[local-name()='expresionImpresa']")
        If nodo Is Nothing Then Throw New Exception("Falta expresionImpresa.")
        Dim expresion As String = nodo.InnerText.Trim()
        Dim campos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each par As String In expresion.Substring(expresion.IndexOf("?"c) + 1).Split("&"c)
            Dim i As Integer = par.IndexOf("="c)
            If i > 0 Then campos(par.Substring(0, i).Trim()) = Uri.UnescapeDataString(par.Substring(i + 1)).Trim()
        Next
        Dim valor As Func(Of String, String) = Function(k) If(campos.ContainsKey(k), campos(k), "")
        ' The total (tt), when given, must be the CFDI's.
        Dim total As Decimal
        Dim conTotal As Boolean = Decimal.TryParse(valor("tt"), NumberStyles.Number, CultureInfo.InvariantCulture, total)
        Dim hallado As Cfdi = LeerCfdis().Find(Function(c) c.Uuid = valor("id").ToUpperInvariant() _
            AndAlso c.RfcEmisor = valor("re").ToUpperInvariant() AndAlso c.RfcReceptor = valor("rr").ToUpperInvariant() _
            AndAlso (valor("tt") = "" OrElse (conTotal AndAlso total = Decimal.Parse(c.Total, CultureInfo.InvariantCulture))))
        Dim codigo As String = If(hallado Is Nothing, "N - 602: Comprobante no encontrado.", "S - Comprobante obtenido satisfactoriamente.")
        ' Only Vigente or No Encontrado is ever returned, and the result holds only CodigoEstatus
        ' and Estado. SAT's ConsultaCFDIService can also answer Cancelado and adds fields such as
        ' EsCancelable and EstatusCancelacion, which this stub leaves out.
        Dim estado As String = If(hallado Is Nothing, "No Encontrado", "Vigente")
        Return Sobre("", "<ConsultaResponse xmlns=""http://tempuri.org/""><ConsultaResult xmlns:a=""" & NsAcuse & """ xmlns:i=""http://www.w3.org/2001/XMLSchema-instance"">" _
                     & "<a:CodigoEstatus>" & codigo & "</a:CodigoEstatus><a:Estado>" & estado & "</a:Estado></ConsultaResult></ConsultaResponse>")
    End Function

End Module

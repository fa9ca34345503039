Namespace MibeRex
''' <summary>
''' Builds the signed SOAP envelope that asks the authentication service for a token, and reads that
''' token back from the response. Send, in SoapRequestBase, posts the envelope.
''' </summary>
Public Class Autenticacion
    Inherits SoapRequestBase

    Public Sub New()
        ' The URL and SOAP action are copied when the object is constructed. A later change to
        ' modVariables.urlAutentica does not reach an existing instance.
        MyBase.New(modVariables.urlAutentica, modVariables.urlAutenticaAction)
    End Sub

    ''' <summary>
    ''' Funcion que genera el XML de autenticación: encabezado WS-Security con un Timestamp de 5 minutos
    ''' firmado y el certificado como BinarySecurityToken.
    ''' </summary>
    ''' <param name="certificate">Certificado digital FiEl en formato X509Certificate2</param>
    ''' <returns>Devuelve la estructura XML que se envia al Servicio SOAP de Autenticación.</returns>
    Public Function Generate(ByVal certificate As X509Certificate2) As String

        ' One UtcNow value feeds both timestamps, so Expires is always exactly five minutes after
        ' Created. For example, a Created of 12:00:00.000Z gives an Expires of 12:05:00.000Z.
        Dim created As DateTime = DateTime.UtcNow
        Dim fechaCreated As String = created.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")
        Dim fechaExpires As String = created.AddMinutes(5).ToString("yyyy-MM-ddTHH:mm:ss.fffZ")
        ' A new Guid is made on each call. The same id is written as the BinarySecurityToken's
        ' u:Id and as the URI "#id" in KeyInfo, which is how the signature points to its
        ' certificate.
        Dim uuid As String = "uuid-" & Guid.NewGuid().ToString() & "-1"

        ' Forma canónica (C14N exclusiva) del Timestamp tal como queda en el documento: lleva
        ' la declaración xmlns:u que usa.
        Dim timestamp As String = "<u:Timestamp xmlns:u=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"" u:Id=""_0"">" _
                                  & "<u:Created>" & fechaCreated & "</u:Created>" _
                                  & "<u:Expires>" & fechaExpires & "</u:Expires>" _
                                  & "</u:Timestamp>"

        ' The digest is taken over this standalone Timestamp, which declares xmlns:u itself. The
        ' copy inside the envelope inherits that prefix from Envelope, so both canonicalize to the
        ' same bytes. Their Created, Expires and Id values must match character for character, or
        ' the digest will not verify.
        Dim digest As String = CreateDigest(timestamp)

        ' This SignedInfo is written in canonical form: explicit end tags and its own xmlns. The
        ' copy inside the envelope uses self-closing tags and inherits the namespace from
        ' Signature. Any change to one of them must be mirrored in the other.
        Dim SignedInfoWithoutSignature As String = "<SignedInfo xmlns=""http://www.w3.org/2000/09/xmldsig#"">" _
                                                   & "<CanonicalizationMethod Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""></CanonicalizationMethod>" _
                                                   & "<SignatureMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#rsa-sha1""></SignatureMethod>" _
                                                   & "<Reference URI=""#_0"">" _
                                                   & "<Transforms><Transform Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""></Transform></Transforms>" _
                                                   & "<DigestMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#sha1""></DigestMethod>" _
                                                   & "<DigestValue>" & digest & "</DigestValue>" _
                                                   & "</Reference></SignedInfo>"

        ' Sign reads certificate.PrivateKey as RSA, so the certificate passed in must carry its
        ' private key.
        Dim signature As String = Sign(SignedInfoWithoutSignature, certificate)

        ' The envelope combines three computed values: the digest, the signature over SignedInfo,
        ' and the certificate's raw bytes in base64 as the BinarySecurityToken.
        Dim xml As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:u=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"" xmlns:des=""http://DescargaMasivaTerceros.gob.mx"">" _
                            & "<s:Header>" _
                            & "<o:Security s:mustUnderstand=""1"" xmlns:o=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"">" _
                            & "<u:Timestamp u:Id=""_0"">" _
                            & "<u:Created>" & fechaCreated & "</u:Created>" _
                            & "<u:Expires>" & fechaExpires & "</u:Expires>" _
                            & "</u:Timestamp>" _
                            & "<o:BinarySecurityToken u:Id=""" & uuid & """ ValueType=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-x509-token-profile-1.0#X509v3"" EncodingType=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-soap-message-security-1.0#Base64Binary"">" _
                            & Convert.ToBase64String(certificate.RawData) _
                            & "</o:BinarySecurityToken>" _
                            & "<Signature xmlns=""http://www.w3.org/2000/09/xmldsig#"">" _
                            & "<SignedInfo>" _
                            & "<CanonicalizationMethod Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""/>" _
                            & "<SignatureMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#rsa-sha1""/>" _
                            & "<Reference URI=""#_0"">" _
                            & "<Transforms><Transform Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""/></Transforms>" _
                            & "<DigestMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#sha1""/>" _
                            & "<DigestValue>" & digest & "</DigestValue>" _
                            & "</Reference></SignedInfo>" _
                            & "<SignatureValue>" & signature & "</SignatureValue>" _
                            & "<KeyInfo>" _
                            & "<o:SecurityTokenReference>" _
                            & "<o:Reference ValueType=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-x509-token-profile-1.0#X509v3"" URI=""#" & uuid & """/>" _
                            & "</o:SecurityTokenReference>" _
                            & "</KeyInfo></Signature></o:Security></s:Header>" _
                            & "<s:Body><des:Autentica/></s:Body></s:Envelope>"

        ' The envelope is kept in the inherited xml field, which Send posts. Generate must
        ' therefore run before Send.
        Me.xml = xml
        Return xml
    End Function

    ''' <summary>
    ''' Funcion que obtiene el token que retorna el Servicio SOAP de Autenticación
    ''' </summary>
    ''' <param name="xmlDoc">Respuesta del Servicio de Autenticación</param>
    ''' <returns>Devuelve el token</returns>
    Public Overrides Function GetResult(ByVal xmlDoc As XmlDocument) As String
        ' The token is the text of the first AutenticaResult element. If the response has none,
        ' the index returns Nothing and reading InnerText throws a NullReferenceException.
        Return xmlDoc.GetElementsByTagName("AutenticaResult")(0).InnerText
    End Function
End Class
End Namespace

Namespace MibeRex
''' <summary>
''' Builds the signed request that downloads one package by its id. GetResult then turns the
''' response into status, message and package.
''' </summary>
Public Class DescargarSolicitud
    Inherits SoapRequestBase

    Public Sub New()
        ' The URL and action come from modVariables when the object is constructed, the same way
        ' as in Autenticacion.
        MyBase.New(modVariables.urlDescargarSolicitud, modVariables.urlDescargarSolicitudAction)
    End Sub

    ''' <summary>
    ''' Funcion que genera el XML para la descarga de un paquete.
    ''' </summary>
    ''' <param name="certificate">Certificado digital FiEl en formato X509Certificate2</param>
    ''' <param name="rfcSolicitante">RFC Solicitante</param>
    ''' <param name="idPaquete">ID del paquete retornado por el Servicio SOAP Verifica</param>
    ''' <returns>Devuelve la estructura XML que se envia al Servicio SOAP para la descarga del paquete.</returns>
    Public Function Generate(ByVal certificate As X509Certificate2, ByVal rfcSolicitante As String, ByVal idPaquete As String) As String
        ' An RFC may hold "&": it is escaped for the XML.
        rfcSolicitante = System.Security.SecurityElement.Escape(rfcSolicitante)

        ' The escaped RFC is used both here and in the envelope, so the digested text and the sent
        ' text agree. For example, "A&B" becomes "A&amp;B" in both places. The attributes must
        ' also stay in the same order, IdPaquete then RfcSolicitante, in both strings.
        Dim bodyWithoutDigest As String = "<des:PeticionDescargaMasivaTercerosEntrada xmlns:des=""http://DescargaMasivaTerceros.sat.gob.mx"">" _
                                          & "<des:peticionDescarga IdPaquete=""" & idPaquete & """ RfcSolicitante=""" & rfcSolicitante & """>" _
                                          & "</des:peticionDescarga>" _
                                          & "</des:PeticionDescargaMasivaTercerosEntrada>"

        ' The digest is computed over the request element with an empty peticionDescarga. The
        ' Signature that the envelope later puts inside that element is not part of the digested
        ' text.
        Dim digest As String = CreateDigest(bodyWithoutDigest)

        ' This is the same canonical SignedInfo layout as in Autenticacion. Here, too, the copy
        ' embedded in the envelope must carry the same digest and algorithms.
        Dim SignedInfoWithoutSignature As String = "<SignedInfo xmlns=""http://www.w3.org/2000/09/xmldsig#"">" _
                                                   & "<CanonicalizationMethod Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""></CanonicalizationMethod>" _
                                                   & "<SignatureMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#rsa-sha1""></SignatureMethod>" _
                                                   & "<Reference URI=""#_0"">" _
                                                   & "<Transforms><Transform Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""></Transform></Transforms>" _
                                                   & "<DigestMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#sha1""></DigestMethod>" _
                                                   & "<DigestValue>" & digest & "</DigestValue>" _
                                                   & "</Reference></SignedInfo>"

        ' The RSA-SHA1 signature is computed over the canonical SignedInfo string above, not over
        ' the envelope's self-closing copy.
        Dim signature As String = Sign(SignedInfoWithoutSignature, certificate)

        ' Unlike the authentication envelope, the header is empty and the Signature sits inside
        ' peticionDescarga. KeyInfo identifies the certificate by issuer name and serial number
        ' and also embeds the whole certificate in base64.
        Dim xml As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:u=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"" xmlns:des=""http://DescargaMasivaTerceros.sat.gob.mx"" xmlns:xd=""http://www.w3.org/2000/09/xmldsig#"">" _
                            & "<s:Header/>" _
                            & "<s:Body>" _
                            & "<des:PeticionDescargaMasivaTercerosEntrada>" _
                            & "<des:peticionDescarga IdPaquete=""" & idPaquete & """ RfcSolicitante=""" & rfcSolicitante & """>" _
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
                            & "<X509Data>" _
                            & "<X509IssuerSerial><X509IssuerName>" & certificate.Issuer & "</X509IssuerName><X509SerialNumber>" & certificate.SerialNumber & "</X509SerialNumber></X509IssuerSerial>" _
                            & "<X509Certificate>" & Convert.ToBase64String(certificate.RawData) & "</X509Certificate>" _
                            & "</X509Data></KeyInfo></Signature></des:peticionDescarga></des:PeticionDescargaMasivaTercerosEntrada></s:Body></s:Envelope>"

        ' The envelope is stored for Send, which posts it. Generate must therefore run first.
        Me.xml = xml
        Return xml
    End Function

    ''' <summary>
    ''' Funcion que obtiene el resultado del Servicio SOAP de Descarga
    ''' </summary>
    ''' <param name="xmlDoc">Respuesta del Servicio de Descarga</param>
    ''' <returns>Devuelve "CodEstatus,Mensaje,Paquete"; Paquete (el zip en base64) queda vacio cuando no viene</returns>
    Public Overrides Function GetResult(ByVal xmlDoc As XmlDocument) As String
        ' local-name() matches the element whatever namespace prefix the service uses.
        ' SelectSingleNode takes the first match in document order.
        Dim respuesta As XmlNode = xmlDoc.SelectSingleNode("//*[local-name()='respuesta']")
        ' The response may carry no Paquete element. In that case the lookup gives Nothing, which
        ' is handled on the next line.
        Dim paquete As XmlNode = xmlDoc.SelectSingleNode("//*[local-name()='Paquete']")
        ' With CodEstatus "5000", Mensaje "Solicitud Aceptada" and no Paquete, the result is
        ' "5000,Solicitud Aceptada,". A comma inside Mensaje is not escaped, so the result then
        ' splits into more than three parts. A missing respuesta element or attribute throws a
        ' NullReferenceException.
        Return respuesta.Attributes("CodEstatus").Value & "," & respuesta.Attributes("Mensaje").Value & "," & If(paquete Is Nothing, "", paquete.InnerText)
    End Function
End Class
End Namespace

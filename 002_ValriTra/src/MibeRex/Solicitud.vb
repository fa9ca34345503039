Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Namespace MibeRex
Public Class Solicitud
    Inherits SoapRequestBase

    Public Sub New()
        ' The SOAP action ends with modVariables.TipoConsulta, so that value must be set before
        ' this object is built; changing it later leaves the action unchanged. With "Emitidos" the
        ' action ends in SolicitaDescargaEmitidos.
        MyBase.New(modVariables.urlSolicitud,
                   modVariables.urlSolicitudAction & modVariables.TipoConsulta)
    End Sub


    ''' <summary>
    ''' Funcion que genera el XML para la solicitud de consulta de CFDI Emitidos y Recibidos.
    ''' </summary>
    ''' <param name="certificate">Certificado digital FiEl en formato X509Certificate2</param>
    ''' <param name="TipoSolicitud">Tipo de Solicitud Paquetes: CFDI y Metadata</param>
    ''' <param name="xrfcEmisor">RFC Emisor a consultar</param>
    ''' <param name="rfcReceptor">RFC Receptor a consultar</param>
    ''' <param name="rfcSolicitante">RFC Solicitante</param>
    ''' <param name="xTipoConsulta">Extensión de la Version de Servicio</param>
    ''' <returns>Devuelve la estructura XML que se envia al Servicio SOAP para la Solicitud de XMLs.</returns>
    Public Function Generate(ByVal certificate As X509Certificate2, ByVal TipoSolicitud As String,
                             ByVal xrfcEmisor As String, ByVal rfcReceptor As String,
                             ByVal rfcSolicitante As String, ByVal xTipoConsulta As String,
                             ByVal EstadoComprobante As String, ByVal fechaInicial As String,
                             ByVal fechaFinal As String, Optional ByVal RfcAcuentaTerceros As String = "") As String

        ' The same variables go in by value and come back by reference, so the date-only inputs
        ' are read before being overwritten. A value like yyyy-MM-dd becomes yyyy-MM-ddT00:00:00
        ' and yyyy-MM-ddT23:59:59.
        FixFecha(fechaInicial, fechaFinal, fechaInicial, fechaFinal)
        ' An RFC may hold "&": the values are escaped for the XML.
        xrfcEmisor = System.Security.SecurityElement.Escape(xrfcEmisor)
        rfcReceptor = System.Security.SecurityElement.Escape(rfcReceptor)

        Dim bodyWithoutDigest As String = "<des:SolicitaDescarga" & xTipoConsulta & ">" _
                                          & "<des:solicitud " & If(modVariables.TipoConsulta = "Emitidos", "EstadoComprobante=""Todos", "EstadoComprobante=""Vigente") & """ FechaInicial=""" & fechaInicial & """ FechaFinal=""" & fechaFinal & """ TipoSolicitud=""" & TipoSolicitud & If(modVariables.TipoConsulta = "Emitidos", """ RfcEmisor=""" & xrfcEmisor & """>", """ RfcEmisor=""" & xrfcEmisor & """ RfcReceptor=""" & rfcReceptor & """>") _
                                          & "</des:solicitud>" _
                                          & "</des:SolicitaDescarga" & xTipoConsulta & ">"

        ' Only this body string is hashed. The envelope below is assembled separately and is not
        ' hashed again.
        Dim digest As String = CreateDigest(bodyWithoutDigest)

        ' This SignedInfo is what gets signed. The copy inside the envelope must declare the same
        ' algorithms and the same digest, or the signature will not match it.
        Dim SignedInfoWithoutSignature As String = "<SignedInfo xmlns=""http://www.w3.org/2000/09/xmldsig#"">" _
                                                   & "<CanonicalizationMethod Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""></CanonicalizationMethod>" _
                                                   & "<SignatureMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#rsa-sha1""></SignatureMethod>" _
                                                   & "<Reference URI=""#_0"">" _
                                                   & "<Transforms><Transform Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""></Transform></Transforms>" _
                                                   & "<DigestMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#sha1""></DigestMethod>" _
                                                   & "<DigestValue>" & digest & "</DigestValue>" _
                                                   & "</Reference></SignedInfo>"

        ' The certificate passed to Sign is the one embedded in KeyInfo, so the signature is
        ' checked against that same certificate.
        Dim signature As String = Sign(SignedInfoWithoutSignature, certificate)

        ' The Signature sits inside des:solicitud. KeyInfo carries the issuer name, the serial
        ' number and the base64 DER of the certificate.
        Dim xml As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:u=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"" xmlns:des=""http://DescargaMasivaTerceros.sat.gob.mx"" xmlns:xd=""http://www.w3.org/2000/09/xmldsig#"">" _
                            & "<s:Header/>" _
                            & "<s:Body>" _
                            & "<des:SolicitaDescarga" & xTipoConsulta & ">" _
                            & "<des:solicitud " & If(modVariables.TipoConsulta = "Emitidos", "EstadoComprobante=""Todos", "EstadoComprobante=""Vigente") & """ FechaInicial=""" & fechaInicial & """ FechaFinal=""" & fechaFinal & """ TipoSolicitud=""" & TipoSolicitud & If(modVariables.TipoConsulta = "Emitidos", """ RfcEmisor=""" & xrfcEmisor & """>", """ RfcEmisor=""" & xrfcEmisor & """ RfcReceptor=""" & rfcReceptor & """>") _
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
                            & "</X509Data></KeyInfo></Signature></des:solicitud></des:SolicitaDescarga" & xTipoConsulta & "></s:Body></s:Envelope>"

        'guardamos para debug
        Me.xml = xml

        ' The whole request, including the certificate, is written to the console.
        Console.WriteLine(vbCrLf & vbCrLf & " =====  Envio XML de Solicitud  ===== " & vbCrLf & xml)
        Return xml
    End Function

    ''' <summary>
    ''' formar el y la fecha inicial y final
    ''' </summary>
    Private Sub FixFecha(ByVal fechaInicial1 As String, ByVal fechaFinal1 As String, ByRef fechaInicial As String, ByRef fechaFinal As String)
        ' The range covers whole days, from the first second of the start date to the last second
        ' of the end date.
        fechaInicial = fechaInicial1 & "T00:00:00"
        fechaFinal = fechaFinal1 & "T23:59:59"
    End Sub


    ''' <summary>
    ''' Funcion que obtine el identificador que retorna el Servicio SOAP Solicitud
    ''' </summary>
    ''' <param name="xmlDoc">Respuesta del Servicio de Solicitud</param>
    ''' <returns>Devuelve el ID de la Solicitud generada</returns>
    Public Overrides Function GetResult(ByVal xmlDoc As XmlDocument) As String
        ' Returns the uppercased IdSolicitud when CodEstatus is 5000, otherwise Nothing; the code
        ' and message are left in modVariables.CodEstatus and Mensaje. A missing attribute sends
        ' control to the handler. If the Result node itself is missing, the handler's own lookup
        ' fails too, and that exception propagates instead.
        Try
            'Obtienes los Atributos del Nodo SolicitaDescargaResult
            Dim cod_estatus As String = xmlDoc.GetElementsByTagName("SolicitaDescarga" & modVariables.TipoConsulta & "Result")(0).Attributes("CodEstatus").Value 'Cod_Estatus del Nodo SolicitaDescargaResult
            Dim mensaje As String = xmlDoc.GetElementsByTagName("SolicitaDescarga" & modVariables.TipoConsulta & "Result")(0).Attributes("Mensaje").Value 'Mensaje del Nodo SolicitaDescargaResult
            modVariables.CodEstatus = cod_estatus
            modVariables.Mensaje = mensaje

            'Verificas si el CodEstatus es 5000 para capturar el ID de la solicitud
            If cod_estatus = "5000" Then
                Dim idSolicitud As String = xmlDoc.GetElementsByTagName("SolicitaDescarga" & modVariables.TipoConsulta & "Result")(0).Attributes("IdSolicitud").Value 'Id de Solcitud
                Return UCase(idSolicitud)
            ElseIf cod_estatus <> "5000" Then
                Return Nothing
            End If
        Catch ex As Exception
            Dim ms As String = xmlDoc.GetElementsByTagName("SolicitaDescarga" & modVariables.TipoConsulta & "Result")(0).Attributes("Mensaje").Value 'Mensaje del Nodo SolicitaDescargaResult
            Throw New Exception(ms & ": " & ex.Message)
        End Try
        Return Nothing
    End Function
End Class
End Namespace

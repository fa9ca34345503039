Namespace MibeRex
''' <summary>
''' Base de las peticiones SOAP a los servicios de descarga masiva: guarda la direccion y la
''' accion SOAP, calcula digestiones y firmas, envia el XML generado y entrega la respuesta a
''' GetResult de cada servicio.
''' </summary>
Public MustInherit Class SoapRequestBase

    Protected url As String
    Protected action As String
    ' XML que genera Generate y que envia Send.
    Public xml As String

    Public Sub New(ByVal url As String, ByVal action As String)
        Me.url = url
        Me.action = action
    End Sub

    ''' <summary>
    ''' Envia el XML al servicio y devuelve lo que GetResult obtiene de la respuesta.
    ''' </summary>
    ''' <param name="authorization">Valor del encabezado Authorization (WRAP access_token="..."); Nothing para no enviarlo</param>
    Public Function Send(ByVal authorization As String) As String
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "text/xml; charset=utf-8"
        request.Headers.Add("SOAPAction", action)
        If Not String.IsNullOrEmpty(authorization) Then
            request.Headers.Add(HttpRequestHeader.Authorization, authorization)
        End If

        Dim bytes As Byte() = Encoding.UTF8.GetBytes(xml)
        request.ContentLength = bytes.Length
        Using stream As Stream = request.GetRequestStream()
            stream.Write(bytes, 0, bytes.Length)
        End Using

        Dim xmlDoc As New XmlDocument()
        Using response As WebResponse = request.GetResponse()
            Using reader As New StreamReader(response.GetResponseStream(), Encoding.UTF8)
                xmlDoc.LoadXml(reader.ReadToEnd())
            End Using
        End Using
        Return GetResult(xmlDoc)
    End Function

    ''' <summary>
    ''' Digestion SHA-1 en base64 del texto (UTF-8).
    ''' </summary>
    Protected Function CreateDigest(ByVal sourceData As String) As String
        Using sha1 As SHA1 = SHA1.Create()
            Return Convert.ToBase64String(sha1.ComputeHash(Encoding.UTF8.GetBytes(sourceData)))
        End Using
    End Function

    ''' <summary>
    ''' Firma RSA-SHA1 en base64 del texto con la llave privada del certificado.
    ''' </summary>
    Protected Function Sign(ByVal sourceData As String, ByVal certificate As X509Certificate2) As String
        Dim rsa As RSA = CType(certificate.PrivateKey, RSA)
        Return Convert.ToBase64String(rsa.SignData(Encoding.UTF8.GetBytes(sourceData), HashAlgorithmName.SHA1, RSASignaturePadding.Pkcs1))
    End Function

    Public MustOverride Function GetResult(ByVal xmlDoc As XmlDocument) As String

End Class
End Namespace

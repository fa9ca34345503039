' Builds the signed SOAP envelope that asks the verification service about an earlier download
' request, and turns the service's reply into one comma-joined status string. Generate digests the
' request body and signs a SignedInfo that carries that digest. It then embeds the digest, the
' signature and the certificate into the envelope, and the base class's xml field keeps the last
' envelope built. GetResult reads the reply attributes and maps numeric codes to Spanish
' descriptions. On full success it also appends each package identifier to the shared
' modVariables.IdPaquetesArrayList, walking the reply with GetChildNode.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml

Namespace MibeRex
Public Class VerificaSolicitud
    Inherits SoapRequestBase

    ''' <summary>
    ''' The endpoint URL and SOAP action are read from modVariables once, when the instance is
    ''' built; unlike Solicitud, no query-type suffix is appended to the action.
    ''' </summary>
    Public Sub New()
        MyBase.New(modVariables.urlVerificarSolicitud,
                   modVariables.urlVerificarSolicitudAction)
    End Sub

    ''' <summary>
    ''' Funcion que genera el XML para la solicitud de verificación de estado.
    ''' </summary>
    ''' <param name="certificate">Certificado digital FiEl en formato X509Certificate2</param>
    ''' <param name="rfcSolicitante">RFC Solicitante</param>
    ''' <param name="idSolicitud">ID de solicitud retornada por el Servicio SOAP Solicitud</param>
    ''' <returns>Devuelve la estructura XML que se envia al Servicio SOAP para la verificacion de estado.</returns>
    Public Function Generate(ByVal certificate As X509Certificate2, _
                             ByVal rfcSolicitante As String, _
                             ByVal idSolicitud As String) As String
        ' An RFC may hold "&": it is escaped for the XML.
        rfcSolicitante = System.Security.SecurityElement.Escape(rfcSolicitante)

        ' The digested copy declares the des namespace on its own root and leaves solicitud
        ' without the Signature that the envelope later nests inside it, so any change to the
        ' attributes or their order must be made in both strings.
        Dim bodyWithoutDigest As String = "<des:VerificaSolicitudDescarga xmlns:des=""http://DescargaMasivaTerceros.sat.gob.mx"">" _
                                  & "<des:solicitud IdSolicitud=""" & idSolicitud & """ RfcSolicitante=""" & rfcSolicitante & """>" _
                                  & "</des:solicitud>" _
                                  & "</des:VerificaSolicitudDescarga>"

        ' The same digest is placed in the SignedInfo that gets signed and in the one sent, so
        ' both must carry this one value.
        Dim digest As String = CreateDigest(bodyWithoutDigest)

        ' The signed SignedInfo is written in canonical form, with its namespace declared and
        ' explicit end tags, while the copy in the envelope uses self-closing tags; both
        ' canonicalize to the same text only while algorithm URIs and element order stay
        ' identical.
        Dim SignedInfoWithoutSignature As String = "<SignedInfo xmlns=""http://www.w3.org/2000/09/xmldsig#"">" _
                                                   & "<CanonicalizationMethod Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""></CanonicalizationMethod>" _
                                                   & "<SignatureMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#rsa-sha1""></SignatureMethod>" _
                                                   & "<Reference URI=""#_0"">" _
                                                   & "<Transforms><Transform Algorithm=""http://www.w3.org/2001/10/xml-exc-c14n#""></Transform></Transforms>" _
                                                   & "<DigestMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#sha1""></DigestMethod>" _
                                                   & "<DigestValue>" & digest & "</DigestValue>" _
                                                   & "</Reference></SignedInfo>"

        ' Sign receives only the SignedInfo string, so the signature covers the request body
        ' indirectly, through the digest inside it.
        Dim signature As String = Sign(SignedInfoWithoutSignature, certificate)

        ' KeyInfo carries the issuer name, the serial number and the whole certificate in Base64
        ' from RawData, so the signer's certificate travels with the request.
        Dim xml As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:u=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"" xmlns:des=""http://DescargaMasivaTerceros.sat.gob.mx"" xmlns:xd=""http://www.w3.org/2000/09/xmldsig#"">" _
                            & "<s:Header/>" _
                            & "<s:Body>" _
                            & "<des:VerificaSolicitudDescarga>" _
                       & "<des:solicitud IdSolicitud=""" & idSolicitud & """ RfcSolicitante=""" & rfcSolicitante & """>" _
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
                             & "</X509Data></KeyInfo></Signature></des:solicitud></des:VerificaSolicitudDescarga></s:Body></s:Envelope>"

        'guardamos para debug
        Me.xml = xml

        Console.WriteLine(vbCrLf & vbCrLf & " =====  Envio XML de Verificación de Solicitud  ===== " & vbCrLf & xml & vbCrLf)
        Return xml
    End Function

    ''' <summary>
    ''' Funcion que obtiene los Identificadores que retorna el Servicio SOAP Verifica
    ''' </summary>
    ''' <param name="xmlDoc">Respuesta del Servicio de Verifica Solicitud</param>
    ''' <returns>Devuelve los Identificadores de Paquetes</returns>
    Public Overrides Function GetResult(ByVal xmlDoc As XmlDocument) As String
        ' IDP stays Nothing unless at least one package identifier is read; Nothing later becomes
        ' an empty last field.
        Dim IDP As String
        Try
            'Se meten los datos a una lista, para recorrer su contenido con un ciclo

            Console.WriteLine(vbCrLf & vbCrLf & " =====  Respuesta XML Verifica Solicitud  ===== " & vbCrLf & xmlDoc.InnerXml & vbCrLf)

            'Capturas el Estado_Solicitud
            Dim Estado_Solicitud As Integer = Convert.ToInt16(xmlDoc.GetElementsByTagName("VerificaSolicitudDescargaResult")(0).Attributes("EstadoSolicitud").Value)

            ' Values outside 1 to 6 leave the description empty; a non-numeric EstadoSolicitud has
            ' already thrown in Convert.ToInt16 and reached the outer handler.
            Dim EstadoSolDes As String = String.Empty
            'Validación para capturar Nombre
            If Estado_Solicitud = 1 Then
                EstadoSolDes = "Aceptada"
            End If
            If Estado_Solicitud = 2 Then
                EstadoSolDes = "En Proceso"
            End If
            If Estado_Solicitud = 3 Then
                EstadoSolDes = "Terminada"
            End If
            If Estado_Solicitud = 4 Then
                EstadoSolDes = "Error"
            End If
            If Estado_Solicitud = 5 Then
                EstadoSolDes = "Rechazada"
            End If
            If Estado_Solicitud = 6 Then
                EstadoSolDes = "Vencida"
            End If


            Dim numCfdis As String = String.Empty
            Dim msjM As String = String.Empty
            Dim Estado As String = String.Empty
            Dim res As String = String.Empty
            Dim CodEstadoSolicitud As String = String.Empty

            'Capturar cod_estatus  del Nodo VerificaSolicitudDescargaResult
            Dim codEstatusRes As String = xmlDoc("s:Envelope")("s:Body")("VerificaSolicitudDescargaResponse")("VerificaSolicitudDescargaResult").Attributes("CodEstatus").Value

            ' The string attribute is compared with a number here and in the package check below,
            ' so a non-numeric CodEstatus raises a conversion error that ends in the outer
            ' handler. When CodEstatus is 500, the finer CodigoEstadoSolicitud attribute supplies
            ' the code; otherwise CodEstatus itself does.
            If codEstatusRes = 500 Then
                'Capturamos el CodigoEstadoSolicitud del Nodo VerificaSolicitudDescargaResult
                CodEstadoSolicitud = xmlDoc("s:Envelope")("s:Body")("VerificaSolicitudDescargaResponse")("VerificaSolicitudDescargaResult").Attributes("CodigoEstadoSolicitud").Value
            Else
                CodEstadoSolicitud = codEstatusRes
            End If

            'Definimos la descripción de Error que nos retorna del Codigo de Respuesta del Nodo VerificaSolicitudDescargaResult
            If codEstatusRes = "304" Then
                ' The checks run in order and a later match overwrites Estado. For CodEstatus 304
                ' the derived code is also "304", so both checks give the same text. CodEstatus
                ' 500 with CodigoEstadoSolicitud 5004 gives "No se encontró la Solicitud"; an
                ' unlisted code leaves Estado empty.
                Estado = "Certificado Revocado o Caducado"
            End If
            If CodEstadoSolicitud = "300" Then
                Estado = "Usuario No Válido"
            End If
            If CodEstadoSolicitud = "301" Then
                Estado = "XML Mal Formado"
            End If
            If CodEstadoSolicitud = "302" Then
                Estado = "Sello Mal Formado"
            End If
            If CodEstadoSolicitud = "303" Then
                Estado = "Sello no corresponde con RFC Solicitante"
            End If
            If CodEstadoSolicitud = "304" Then
                Estado = "Certificado Revocado o Caducado"
            End If
            If CodEstadoSolicitud = "305" Then
                Estado = "Certificado Inválido"
            End If
            If CodEstadoSolicitud = "5000" Then
                Estado = "Solicitud recibida con éxito"
            End If
            If CodEstadoSolicitud = "5004" Then
                Estado = "No se encontró la Solicitud"
            End If

            'Verificar el estado del CodEstatus (5000) para obtener la cantidad de paquetes y los ID de descarga de los paquetes
            Try
                ' Packages are read only when both codes are 5000, which, given the assignment
                ' above, happens exactly when CodEstatus is 5000.
                If codEstatusRes = 5000 And CodEstadoSolicitud = "5000" Then
                    ' The walk goes Envelope, Body, Response, Result by qualified names, so a
                    ' reply using other prefixes yields no packages and raises no error.
                    Dim nodes As XmlNodeList = xmlDoc.ChildNodes

                    If nodes IsNot Nothing Then
                        Dim size As Integer = nodes.Count
                        For Each item As XmlNode In nodes
                            If item.Name = "s:Envelope" Then
                                Dim body As XmlNode = GetChildNode(item, "s:Body")
                                If body IsNot Nothing Then
                                    Dim verificaSolicitudDescarga As XmlNode = GetChildNode(body, "VerificaSolicitudDescargaResponse")
                                    If verificaSolicitudDescarga IsNot Nothing Then
                                        Dim Result As XmlNode = GetChildNode(verificaSolicitudDescarga, "VerificaSolicitudDescargaResult")
                                        If Result IsNot Nothing Then
                                            Console.WriteLine(Result.ChildNodes.Count)
                                            For i As Integer = 0 To Result.ChildNodes.Count - 1 Step 1
                                                ' The shared list is appended to and not cleared
                                                ' here, so identifiers from earlier calls remain; a
                                                ' failure mid-loop leaves the ones already added,
                                                ' even though IDP is reset below.
                                                modVariables.IdPaquetesArrayList.Add(Result.ChildNodes.Item(i).InnerText)
                                                ' Builds a comma-separated list: with children
                                                ' holding A and B, IDP goes from Nothing to "A",
                                                ' then "A,B".
                                                IDP = If(IDP Is Nothing, "", IDP & ",") & Result.ChildNodes.Item(i).InnerText
                                                Console.WriteLine(Result.ChildNodes.Item(i).InnerText)
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Catch exeption As Exception
                ' A failure in the package walk drops only the joined identifiers; the status
                ' fields are still read below.
                IDP = Nothing
            End Try


            ' If the Mensaje or NumeroCFDIs attribute is absent, Attributes returns Nothing, so
            ' reading Value throws and the outer handler wraps the error.
            Dim Mensaje As String = xmlDoc("s:Envelope")("s:Body")("VerificaSolicitudDescargaResponse")("VerificaSolicitudDescargaResult").Attributes("Mensaje").Value

            'Llamamos al Nodo NumeroCFDIs para capturar la cantidad de CFDIs del Nodo VerificaSolicitudDescargaResult
            Dim numeroCFDIs As String = xmlDoc("s:Envelope")("s:Body")("VerificaSolicitudDescargaResponse")("VerificaSolicitudDescargaResult").Attributes("NumeroCFDIs").Value

            If IDP Is Nothing Then
                res = ""
            Else
                res = IDP
            End If

            If Mensaje Is Nothing Then
                msjM = ""
            Else
                msjM = Mensaje
            End If

            If numeroCFDIs Is Nothing Then
                numCfdis = ""
            Else
                numCfdis = numeroCFDIs
            End If


            Console.WriteLine(vbCrLf & vbCrLf & "=== Id de los Paquetes::: " & res & vbCrLf)

            ' The fields are the state number, state description, message, CFDI count, code, code
            ' description and then the package identifiers, which hold commas themselves.
            ' EstadoSolicitud 3, Mensaje M, NumeroCFDIs 25, CodEstatus 5000 and packages A and B
            ' give "3,Terminada,M,25,5000,Solicitud recibida con éxito,A,B". Callers splitting on
            ' commas must treat everything from the seventh field on as identifiers, and a message
            ' containing commas shifts every later field.
            Return Estado_Solicitud & "," & EstadoSolDes & "," & msjM & "," & numCfdis & "," & CodEstadoSolicitud & "," & Estado & "," & res

        Catch ex As Exception
            ' Each failure outside the inner package block is rethrown as a plain Exception with a
            ' fixed Spanish prefix and the original message, so the original exception type is
            ' lost.
            Throw New Exception("Ocurrio un Error en la respuesta de verificación de solicitud: " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Searches only direct children and returns the first whose qualified Name, prefix included,
    ''' equals nodeName. It returns Nothing for a Nothing node or when no child matches, and ByRef
    ''' is never used to replace the caller's node.
    ''' </summary>
    Public Function GetChildNode(ByRef node As XmlNode, ByVal nodeName As String) As XmlNode
        If node IsNot Nothing Then
            Dim nodes As XmlNodeList = node.ChildNodes

            If nodes IsNot Nothing Then
                For Each item As XmlNode In nodes
                    If item.Name = nodeName Then
                        Return item
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function
End Class
End Namespace

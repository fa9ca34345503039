Imports System.IO
Imports System.Text

Namespace MibeRex
Public Class UtilsWsSat

#Region "Funciones Globales"
    ''' <summary>
    ''' Function para validar Certificado de la FIEL con la KEY
    ''' </summary>
    ''' <param name="cer">Ruta del Archivo CER de la FIEL</param>
    ''' <param name="key">Ruta del archivo KEY de la Fiel</param>
    ''' <param name="password">Contraseña de la Llave KEY de la FIEL</param>
    ''' <returns>Retorna TRUE si Ambos archivos son validos y son compatibles uno con el otro, 
    ''' retorna FALSE, no son compatibles, o el certificado esta caducado</returns>
    Public Function ValidarFIELChk(ByVal cer As String, ByVal key As String, ByVal password As String) As Boolean

        'Carga de los Certificado
        Dim Cert As Chilkat.Cert = New Chilkat.Cert()
        ' Returns False when the certificate fails to load, has a subject OU, is expired, or its
        ' modulus differs from the key's.
        Dim success As Boolean = Cert.LoadFromFile(cer)
        Dim rsaKey As Chilkat.PrivateKey = New Chilkat.PrivateKey()
        If (success = False) Then
            Console.WriteLine(Cert.LastErrorText)
            Return success
        End If

        'Verificar si el Certificado que cargo es de la FIEL
        If (Not Cert.SubjectOU = "") Then
            ' A certificate with a non-empty subject OU is rejected as not being an e.firma.
            Console.WriteLine("Certificado Invalido: Debe usar un certificado de E.FIRMA")
            Return False
        End If

        'Verificar si el Certificado esta caducado
        If (Cert.Expired) Then
            ' Expiry is judged against the current clock.
            Console.WriteLine("El Certificado ha caducado con fecha: " & Cert.ValidTo.Date)
            Return False
        End If

        'Validar los String Modulus de la FIEL con la KEY
        Dim StrModulus_Cert As String = GetModulusCERChk(cer)
        ' Both moduli come back as uppercase hex from BytesToString, so a plain string comparison
        ' is enough. Equal moduli show the key belongs to this certificate.
        Dim StrModulus_Key As String = GetModulusKEYChk(key, password)

        'Comparar los resultados de los Modulus
        If (Not StrModulus_Cert = StrModulus_Key) Then
            Return False
        End If

        'Obtener el RFC y el Nombre del Certificado
        Dim X509Subject As String = Cert.SubjectDN

        If (Cert.SubjectOU = "") Then
            If (X509Subject <> String.Empty) Then
                If X509Subject IsNot Nothing Then
                    Dim partes As String() = X509Subject.Split(New Char() {","c}, 7)
                End If
            End If
        End If

        ' success can only be True here, since every failed check returned earlier.
        Return success
    End Function

    ''' <summary>
    ''' Function que genera el archivo PFX a partir del CER y la KEY de la Fiel
    ''' </summary>
    ''' <param name="dirCSD">Ruta del Archivo CER de la Fiel</param>
    ''' <param name="dirKEY">Ruta del Archivo KEY de la Fiel</param>
    ''' <param name="password">Contraseña de la Llave KEY</param>
    ''' <param name="dirOutPFX">Ruta del Archivo PFX a generar</param>
    Public Function GeneraPFXChk(ByVal dirCSD As String, ByVal dirKEY As String, ByVal password As String, ByVal dirOutPFX As String) As Boolean

        Dim Cer As Chilkat.Cert = New Chilkat.Cert()
        Dim Key As Chilkat.PrivateKey = New Chilkat.PrivateKey()
        Dim success As Boolean = Cer.LoadFromFile(dirCSD)

        If (success = False) Then
            Console.WriteLine(Cer.LastErrorText)
            Return success
        End If

        ' The key file must be encrypted PKCS#8, opened with the given password.
        success = Key.LoadPkcs8EncryptedFile(dirKEY, password)

        If (success = False) Then
            Console.WriteLine(Key.LastErrorText)
            Return success
        End If

        success = Cer.SetPrivateKey(Key)

        If (success = False) Then
            Debug.WriteLine(Cer.LastErrorText)
            Return success
        End If

        ' The PFX is protected with the same password as the key. True asks Chilkat to include the
        ' certificate chain.
        success = Cer.ExportToPfxFile(dirOutPFX, password, True)

        If (success = False) Then
            Debug.WriteLine("Error al generar el archivo. " & Cer.LastErrorText)
            Return success
        End If

        Console.WriteLine("Termino Correctamente")

        Return success

    End Function

    ''' <summary>
    ''' Obtiene el String Modulus del Archivo Certificado .CER
    ''' </summary>
    ''' <param name="Certificate">Ruta del Archivo CER de la Fiel</param>
    ''' <returns>Retorna el String Modulus</returns>
    Private Function GetModulusCERChk(ByVal Certificate As String) As String

        Dim cert As Chilkat.Cert
        cert = New Chilkat.Cert()
        Dim xml As New Chilkat.Xml()

        Dim success As Boolean = cert.LoadFromFile(Certificate)

        If (success = False) Then
            Console.WriteLine("Ocurrio un Error: " & vbCrLf & vbCrLf & cert.LastErrorText)
            ' Returns Nothing when the certificate cannot be loaded.
            Return Nothing
        End If

        Dim pubKey As Chilkat.PublicKey = cert.ExportPublicKey()

        ' Chilkat's public-key XML carries the RSA modulus base64-encoded in a Modulus element.
        xml.LoadXml(pubKey.GetXml())

        Console.WriteLine("Public Key XML:")
        Console.WriteLine(xml.GetXml())

        Dim modulus_b64 As String = xml.GetChildContent("Modulus")

        Console.WriteLine("Base64 modulus = " & modulus_b64)

        Dim modulus() As Byte = Convert.FromBase64String(modulus_b64)
        Dim modulus_bin2hex As String = BytesToString(modulus)
        Console.WriteLine("Modulus: " & modulus_bin2hex)

        Return modulus_bin2hex
    End Function

    ''' <summary>
    ''' Obtiene el String Modulus del Archivo Llave KEY
    ''' </summary>
    ''' <param name="key">Ruta del Archivo KEY de la Fiel</param>
    ''' <param name="Password">Contraseña de la KEY</param>
    ''' <returns>Retorna el String Modulus</returns>
    Private Function GetModulusKEYChk(ByVal key As String, ByVal Password As String) As String
        Dim privKey As Chilkat.PrivateKey
        privKey = New Chilkat.PrivateKey()

        '  Load a private key from an encrypted PKCS8 file.
        '  See also LoadPkcs8Pem, LoadXmlFile, LoadPkcs8File
        Dim success As Boolean = privKey.LoadPkcs8EncryptedFile(key, Password)
        If (success = False) Then
            ' Any load failure lands here, not only a wrong password.
            Console.WriteLine("La contraseña es incorrecta, ingresela de nuevo. ")
            Return Nothing
        End If

        Dim xml As New Chilkat.Xml

        xml.LoadXml(privKey.GetXml())

        Dim modulus_b64 As String = xml.GetChildContent("Modulus")

        Console.WriteLine("Base64 modulus = " & modulus_b64)

        Dim modulus() As Byte = Convert.FromBase64String(modulus_b64)
        Dim modulus_bin2hex As String = BytesToString(modulus)
        Console.WriteLine("Modulus = " & modulus_bin2hex)

        Return modulus_bin2hex
    End Function

    ''' <summary>
    ''' Convierte los Bytes de los Certificados a String
    ''' </summary>
    ''' <param name="Input">Variable de Byte para Convertir</param>
    ''' <returns>Devuelve la conversión de Bytes a String</returns>
    Private Function BytesToString(ByVal Input As Byte()) As String
        ' Each byte becomes two uppercase hex digits. Hex drops the leading zero, so it is padded
        ' back: 10 gives "A" and is padded to "0A", 255 gives "FF". The output is twice the byte
        ' count.
        Dim OutputChars As New StringBuilder(Input.Length * 2)
        Dim Temp As String
        For Each Bit As Byte In Input
            Temp = Hex(Bit)
            If Temp.Length = 1 Then Temp = "0" & Temp
            OutputChars.Append(Temp)
        Next
        Return OutputChars.ToString()
    End Function

#End Region

End Class
End Namespace

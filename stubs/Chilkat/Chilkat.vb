' Stand-in for the certificate, key and XML classes of the Chilkat .NET library, which is
' commercial and not served. This is not the vendor's code: it holds only the members that
' ValriTra's MibeRex.UtilsWsSat calls, written from those callers, doing the work on
' BouncyCastle (Portable.BouncyCastle).

''' <summary>A DER or PEM X.509 certificate, optionally with its private key.</summary>
Public Class Cert
    Private cert As X509Certificate
    Private key As PrivateKey
    Public Property LastErrorText As String = ""

    Public Function LoadFromFile(ByVal path As String) As Boolean
        Try
            cert = New X509CertificateParser().ReadCertificate(File.ReadAllBytes(path))
            If cert Is Nothing Then Throw New InvalidDataException("No certificate in " & path)
            Return True
        Catch ex As Exception
            LastErrorText = ex.Message
            Return False
        End Try
    End Function

    Public ReadOnly Property SubjectDN As String
        Get
            Return cert.SubjectDN.ToString()
        End Get
    End Property

    Public ReadOnly Property SubjectOU As String
        Get
            Return String.Join(", ", cert.SubjectDN.GetValueList(Org.BouncyCastle.Asn1.X509.X509Name.OU).Cast(Of String)())
        End Get
    End Property

    Public ReadOnly Property ValidTo As Date
        Get
            Return cert.NotAfter.ToLocalTime()
        End Get
    End Property

    Public ReadOnly Property Expired As Boolean
        Get
            Return DateTime.UtcNow > cert.NotAfter.ToUniversalTime()
        End Get
    End Property

    Public Function ExportPublicKey() As PublicKey
        Return New PublicKey(CType(cert.GetPublicKey(), RsaKeyParameters))
    End Function

    ''' <summary>Attaches the key; fails when it is not the key of this certificate.</summary>
    Public Function SetPrivateKey(ByVal privKey As PrivateKey) As Boolean
        If privKey.Key Is Nothing OrElse Not privKey.Key.Modulus.Equals(CType(cert.GetPublicKey(), RsaKeyParameters).Modulus) Then
            LastErrorText = "The private key does not belong to this certificate."
            Return False
        End If
        key = privKey
        Return True
    End Function

    ''' <summary>Writes a PKCS#12 file with the certificate and its private key.</summary>
    Public Function ExportToPfxFile(ByVal path As String, ByVal password As String, ByVal includeCertChain As Boolean) As Boolean
        Try
            Dim store As Pkcs12Store = New Pkcs12StoreBuilder().Build()
            Dim certEntry As New X509CertificateEntry(cert)
            store.SetKeyEntry("1", New AsymmetricKeyEntry(key.Key), New X509CertificateEntry() {certEntry})
            Using fs As FileStream = File.Create(path)
                store.Save(fs, password.ToCharArray(), New SecureRandom())
            End Using
            Return True
        Catch ex As Exception
            LastErrorText = ex.Message
            Return False
        End Try
    End Function
End Class

''' <summary>An RSA private key.</summary>
Public Class PrivateKey
    Friend Key As RsaPrivateCrtKeyParameters
    Public Property LastErrorText As String = ""

    ''' <summary>Loads a DER encrypted PKCS#8 key, decrypting it with the password.</summary>
    Public Function LoadPkcs8EncryptedFile(ByVal path As String, ByVal password As String) As Boolean
        Try
            Key = CType(PrivateKeyFactory.DecryptKey(password.ToCharArray(), File.ReadAllBytes(path)), RsaPrivateCrtKeyParameters)
            Return True
        Catch ex As Exception
            LastErrorText = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>The key as RSAKeyValue XML, each value base64 big-endian.</summary>
    Public Function GetXml() As String
        Return "<RSAKeyValue>" & KeyXml.Element("Modulus", Key.Modulus) & KeyXml.Element("Exponent", Key.PublicExponent) &
               KeyXml.Element("P", Key.P) & KeyXml.Element("Q", Key.Q) & KeyXml.Element("DP", Key.DP) &
               KeyXml.Element("DQ", Key.DQ) & KeyXml.Element("InverseQ", Key.QInv) & KeyXml.Element("D", Key.Exponent) & "</RSAKeyValue>"
    End Function
End Class

''' <summary>An RSA public key.</summary>
Public Class PublicKey
    Private ReadOnly key As RsaKeyParameters

    Friend Sub New(ByVal key As RsaKeyParameters)
        Me.key = key
    End Sub

    Public Function GetXml() As String
        Return "<RSAPublicKey>" & KeyXml.Element("Modulus", key.Modulus) & KeyXml.Element("Exponent", key.Exponent) & "</RSAPublicKey>"
    End Function
End Class

Friend Module KeyXml
    Function Element(ByVal name As String, ByVal value As Org.BouncyCastle.Math.BigInteger) As String
        Return "<" & name & ">" & Convert.ToBase64String(value.ToByteArrayUnsigned()) & "</" & name & ">"
    End Function
End Module

''' <summary>A loaded XML document.</summary>
Public Class Xml
    Private ReadOnly doc As New System.Xml.XmlDocument()

    Public Function LoadXml(ByVal xmlText As String) As Boolean
        Try
            doc.LoadXml(xmlText)
            Return True
        Catch ex As System.Xml.XmlException
            Return False
        End Try
    End Function

    Public Function GetXml() As String
        Return doc.OuterXml
    End Function

    ''' <summary>Text of the root's first child with that tag, or Nothing.</summary>
    Public Function GetChildContent(ByVal tag As String) As String
        Dim child As System.Xml.XmlNode = doc.DocumentElement?.Item(tag)
        Return child?.InnerText
    End Function
End Class

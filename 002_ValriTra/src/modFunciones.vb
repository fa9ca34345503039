' Holds the steps of a web-service download workflow and loads the company data those steps depend
' on. CargarDatosEmpresa reads the company row and fills RFCAutenticado, RazonSocialAutenticado,
' modVariables.passPFX and pfx509Autenticado. The certificate is handed to each request object's
' Generate. ObtenerToken returns the authorization string that GenerarSolicitud,
' VerificarSolicitud and DescargarSolicitud pass to Send, and they read their query values from
' modVariables. GuardarSolicitud writes a Base64 download to a zip file, marks the request as
' downloaded in tb_solicitudes and reloads the request grid.
Imports ValriTra.MibeRex
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports System.IO.Compression


Module modFunciones

    Private DataSet As DataSet

    ' Funciones de inteligencia de negocio 

    Public Function ObtenerX509Certificado(pfx As Byte()) As X509Certificate2
        ' Reads modVariables.passPFX, so CargarDatosEmpresa must have set it first. A wrong
        ' password makes the constructor throw. PersistKeySet keeps the private key in the machine
        ' key store after the object is released.
        Return New X509Certificate2(pfx, modVariables.passPFX, (X509KeyStorageFlags.MachineKeySet Or X509KeyStorageFlags.Exportable Or X509KeyStorageFlags.PersistKeySet))
    End Function

    Public Function ObtenerToken(certificate As X509Certificate2) As String

        Dim authentication As New Autenticacion
        authentication.Generate(certificate)
        ' No authorization exists yet for this first call, so Send gets Nothing. The string it
        ' returns is what the other calls take as autorization.
        Return authentication.Send(Nothing)
    End Function

    Public Function GenerarSolicitud(certificate As X509Certificate2, autorization As String) As String

        Dim solicitud As New Solicitud

        ' Everything except the certificate comes from modVariables, so the RFCs, request and
        ' query types, and both dates must be set before this call.
        solicitud.Generate(certificate,
                           modVariables.TipoSolicitud,
                           modVariables.RfCEmisor,
                           modVariables.RfCReceptor,
                           modVariables.RFCAutenticado,
                           modVariables.TipoConsulta,
                           "",
                           modVariables.FechaInicial,
                           modVariables.FechaFinal,
                           "")

        Return solicitud.Send(autorization)

    End Function

    Public Function VerificarSolicitud(certificate As X509Certificate2, autorization As String, idSolicitud As String) As String

        Dim verifSolicitud As New VerificaSolicitud

        verifSolicitud.Generate(certificate, modVariables.RFCAutenticado, idSolicitud)

        Return verifSolicitud.Send(autorization)

    End Function


    Public Function DescargarSolicitud(certificate As X509Certificate2, autorization As String, idPaquete As String) As String

        Dim descargar As New DescargarSolicitud

        descargar.Generate(certificate, modVariables.RFCAutenticado, idPaquete)

        Return descargar.Send(autorization)

    End Function


    Public Sub GuardarSolicitud(idPaquete As String, descargaResponse As String)
        ' CreateDirectory does nothing when the folder already exists, so repeated downloads reuse
        ' it.
        Dim DirEntrega = Zenvovia_STD.Directorio_Entrega & Path.DirectorySeparatorChar

        ' There is no Try here, so a response that is not valid Base64 throws to the caller before
        ' any file is created.
        Dim bytes() = Convert.FromBase64String(descargaResponse)
        Directory.CreateDirectory(DirEntrega)
        ' File.Create replaces an existing zip with the same package id.
        Using fileStream As FileStream = File.Create(DirEntrega & idPaquete & ".zip", bytes.Length)
            fileStream.Write(bytes, 0, bytes.Length)
        End Using

        ' Runs only after the Using block has written and closed the zip. A package id is its
        ' request's id, "_" and its number ("_01"), so the part before "_" names the request's row.
        actualizarDescargado(idPaquete.Split("_"c)(0))
    End Sub

    Private Function DescomprimirZip(DirZip As String, DirDescomprimir As String) As Boolean
        Try
            ZipFile.ExtractToDirectory(DirZip, DirDescomprimir)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try

        Return True

    End Function

    Private Sub actualizarDescargado(uuidSolicitud As String)

        Try

            Dim sSQL As String

            sSQL = ""

            sSQL = "UPDATE tb_solicitudes "
            ' Concatenating the Boolean yields the text "True", so the statement reads SET
            ' descargado=True.
            sSQL &= "SET descargado=" & True & " "
            sSQL &= "WHERE id_solicitud=" & ModADOcommon.Comillas(uuidSolicitud)

            ModADOcommon.BDDExecuteNonQuery(sSQL, MiBaseDeDatos)

            ' The grid is reloaded only after the update succeeds. A failure in either step is
            ' shown and swallowed, so GuardarSolicitud carries on as if the update worked.
            frmRecuperarDescargasWS.cargarDGVSolicitudes()


        Catch Excep As Exception
            MessageBox.Show(Excep.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub


    ' Funciones genericas
    Public Sub CargarDatosEmpresa(codEmpresa As Integer)

        Dim pfxBase64 As String

        Try

            ' When the connection fails, ConexionConServidor has already shown its message and
            ' nothing is loaded, so the previous company values stay in place.
            If ConexionConServidor() Then

                pfxBase64 = ""

                DataSet = CargarDataSet("SELECT * FROM tb_empresas WHERE id_empresa=" & codEmpresa, "tb_empresas", MiBaseDeDatos)

                If DataSet.Tables(0).Rows.Count > 0 Then

                    ' Each row overwrites the same module-level values, so with several rows the
                    ' last one wins.
                    For I As Integer = 0 To DataSet.Tables(0).Rows.Count - 1

                        If DataSet.Tables(0).Rows(I).Item("rfc") Is System.DBNull.Value Then
                            RFCAutenticado = ""
                        Else
                            RFCAutenticado = CStr(DataSet.Tables(0).Rows(I).Item("rfc"))
                        End If

                        If DataSet.Tables(0).Rows(I).Item("razon_social") Is System.DBNull.Value Then
                            RazonSocialAutenticado = ""
                        Else
                            RazonSocialAutenticado = CStr(DataSet.Tables(0).Rows(I).Item("razon_social"))
                        End If

                        If DataSet.Tables(0).Rows(I).Item("passphrase") Is System.DBNull.Value Then
                            passPFX = ""
                        Else
                            ' The stored passphrase is first passed through DescifrarSecreto. It
                            ' must be assigned before ObtenerX509Certificado runs below, because
                            ' that call reads passPFX.
                            passPFX = DescifrarSecreto(CStr(DataSet.Tables(0).Rows(I).Item("passphrase")))
                        End If

                        If DataSet.Tables(0).Rows(I).Item("pfx") Is System.DBNull.Value Then
                            pfxBase64 = ""
                        Else
                            pfxBase64 = CStr(DataSet.Tables(0).Rows(I).Item("pfx"))
                        End If

                        Dim pfxBytes() As Byte

                        ' A decoding or certificate error jumps to the Catch. Any values already
                        ' assigned from this row remain set.
                        pfxBytes = Convert.FromBase64String(pfxBase64)

                        pfx509Autenticado = ObtenerX509Certificado(pfxBytes)

                    Next

                Else
                    'El rfcEmisor actual no existe en la tabla y por tanto se usa el rfcEmisor por defecto

                End If


            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, APPname)
        End Try

    End Sub

End Module

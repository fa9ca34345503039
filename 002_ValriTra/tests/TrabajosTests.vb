' The program's jobs through its own forms and handlers (buttons pressed with PerformClick), on
' MariaDB and stubs/SatStub; message boxes are answered by Dialogos.
Public Class TrabajosTests
    Implements IClassFixture(Of SatStubFixture)
    Implements IDisposable

    ''' <summary>
    ''' This runs before every test: the URLs are re-pointed, the tables emptied, and the state left
    ''' by earlier tests is reset.
    ''' </summary>
    Public Sub New(ByVal stub As SatStubFixture)
        stub.ApuntarServicios()
        BaseLimpia()
        Zenvovia_STD.UltimoPaqueteVerificado = ""
        ' Setting the My.Forms instance to Nothing makes the next access in Descargas build a
        ' fresh window instead of reusing one from an earlier test.
        Global.ValriTra.My.MyProject.Forms.frmRecuperarDescargasWS = Nothing
    End Sub

    ' The company as the start parameters give it (e.firma copies in a fresh folder).
    Private Function ConfigEmpresa(ByVal rfc As String, ByVal nombre As String) As frmConfigEmpresa
        ' Each call uses its own copy of the e.firma files, so a PFX written beside them by one
        ' test is never seen by another.
        Dim dir As String = DatosPrueba.CopiaDatos()
        Zenvovia_STD.RFC_Contribuyente = rfc
        Zenvovia_STD.Nombre_Contribuyente = nombre
        Zenvovia_STD.Fiel_Cer = Path.Combine(dir, "fiel.cer")
        Zenvovia_STD.Fiel_Key = Path.Combine(dir, "fiel.key")
        Zenvovia_STD.Fiel_Password = "12345678a"
        ' With no company selected, the first Guardar below is expected to add a new row.
        modVariables.codEmpresa = 0
        Dim f As New frmConfigEmpresa()
        ' The form is shown so its Load handler runs and its controls exist before a button is
        ' clicked.
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub GuardarAgregaLaEmpresaConSuPfx()
        ' Dialogos is created first, so its timer is already running when Guardar opens a modal
        ' box.
        Using d As New Dialogos(), f As frmConfigEmpresa = ConfigEmpresa("AAA010101AAA", "Empresa de prueba")
            f.btnGuardar.PerformClick()
            Assert.True(d.Vio("Datos guardados exitosamente."), String.Join(" | ", d.Textos))
            ' Saving again updates the same company.
            f.btnGuardar.PerformClick()
            Assert.True(d.Vio("Datos actualizados exitosamente."), String.Join(" | ", d.Textos))
        End Using
        ' There is still one row after two saves, so the second save updated company 1 instead of
        ' adding another.
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM tb_empresas")))
        Assert.Equal("AAA010101AAA", Sql("SELECT rfc FROM tb_empresas WHERE id_empresa = @p0", 1))
        ' The passphrase is not stored as it was typed.
        Assert.NotEqual("12345678a", Sql("SELECT passphrase FROM tb_empresas WHERE id_empresa = @p0", 1))
        ' The PFX is stored in base64 and must open with the typed passphrase and still hold its
        ' private key.
        Dim pfx As Byte() = Convert.FromBase64String(CStr(Sql("SELECT pfx FROM tb_empresas WHERE id_empresa = @p0", 1)))
        Assert.True(New X509Certificate2(pfx, "12345678a").HasPrivateKey)
    End Sub

    <Theory>
    <InlineData("AAA01010", "Empresa", "El RFC no es correcto")>
    <InlineData("aaa010101aaa", "Empresa", "El RFC no es correcto")>
    <InlineData("AAA010101AAA", "", "● Razon Social")>
    Public Sub GuardarRechazaRfcMalFormadoYDatosFaltantes(ByVal rfc As String, ByVal nombre As String, ByVal mensaje As String)
        Using d As New Dialogos(), f As frmConfigEmpresa = ConfigEmpresa(rfc, nombre)
            f.btnGuardar.PerformClick()
            Assert.True(d.Vio(mensaje), String.Join(" | ", d.Textos))
        End Using
        ' Each bad input (a short RFC, a lowercase RFC, an empty name) stops Guardar before
        ' anything is written.
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM tb_empresas")))
    End Sub

    ''' <summary>
    ''' nuevoID returns the lowest id from 1 upward that is missing: 1,2,4 gives 3; 2,3 gives 1; an
    ''' empty table gives 1.
    ''' </summary>
    <Theory>
    <InlineData("1,2,4", 3)>
    <InlineData("2,3", 1)>
    <InlineData("", 1)>
    Public Sub NuevoIDDaElPrimerHueco(ByVal ids As String, ByVal esperado As Long)
        ' RemoveEmptyEntries makes the "" case insert nothing.
        For Each id As String In ids.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            Sql("INSERT INTO tb_empresas (id_empresa) VALUES (@p0)", CInt(id))
        Next
        ' The form is never shown; nuevoID is called directly with the query and table it checks.
        Using f As New frmConfigEmpresa()
            Assert.Equal(esperado, f.nuevoID("SELECT id_empresa FROM tb_empresas ORDER BY id_empresa", "tb_empresas"))
        End Using
    End Sub

    <Fact>
    Public Sub EnviarValidaLaEFirmaYCierraLaPantalla()
        Dim dir As String = DatosPrueba.CopiaDatos()
        modVariables.DirCSD = Path.Combine(dir, "fiel.cer")
        modVariables.DirKEY = Path.Combine(dir, "fiel.key")
        ' The PFX copied from tests/data is deleted, so its presence at the end shows that
        ' BtnEnviar created it.
        File.Delete(Path.Combine(dir, "fiel.pfx"))
        Using d As New Dialogos(), f As New frmLogin()
            f.Show()
            f.Controls.Find("TxtPassphrase", True)(0).Text = "12345678a"
            CType(f.Controls.Find("BtnEnviar", True)(0), Button).PerformClick()
            ' A valid passphrase hides the login window and shows no message box.
            Assert.False(f.Visible)
            Assert.Empty(d.Textos)
        End Using
        Assert.True(File.Exists(Path.Combine(dir, "fiel.pfx")))
    End Sub

    ' Requests from the request window (the program's "1.-Solicitar"), only the checked kinds.
    Private Sub Solicitar(ByVal desde As Date, ByVal hasta As Date, ByVal emitidas As Boolean, ByVal recibidas As Boolean, ByVal d As Dialogos)
        Zenvovia_STD.FechaIni_Consulta = desde
        Zenvovia_STD.FechaFin_Consulta = hasta
        Using f As New frmGeneraConsultaCFDIs()
            f.Show()
            f.CheckBoxConsultarFacturasEmitidas.Checked = emitidas
            f.CheckBoxConsultarFacturasRecibidas.Checked = recibidas
            ' Metadata is unchecked, so only CFDI requests of the checked kinds are sent.
            f.CheckBoxMetaData.Checked = False
            f.btnGenerarSolicitud.PerformClick()
        End Using
    End Sub

    Private Function Descargas() As frmRecuperarDescargasWS
        ' This is the default instance that the constructor reset, so each test gets a new window.
        Dim f As frmRecuperarDescargasWS = Global.ValriTra.My.MyProject.Forms.frmRecuperarDescargasWS
        f.Show()
        Return f
    End Function

    Private Function Solicitudes() As Long
        Return CLng(Sql("SELECT COUNT(*) FROM tb_solicitudes"))
    End Function

    <Fact>
    Public Sub SolicitarGuardaCadaSolicitudAceptada()
        EmpresaDePrueba()
        AbrirEmpresa()
        Using d As New Dialogos()
            ' Only the start date changes; the end date stays 2026-03-31 from AbrirEmpresa, and
            ' the form's default checks send four requests, two of them emitted.
            Zenvovia_STD.FechaIni_Consulta = #1/1/2026#
            Using f As New frmGeneraConsultaCFDIs()
                f.Show()
                f.btnGenerarSolicitud.PerformClick()
            End Using
            Assert.True(d.Vio("Se ha recibido con éxito la solicitud METADATA RECIBIDOS"), String.Join(" | ", d.Textos))
        End Using
        Assert.Equal(4L, Solicitudes())
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM tb_solicitudes WHERE tipo = @p0 AND verificacion = @p1 AND estado = @p2", "Emitidos", "Sin Verificar", "Solicitud Aceptada")))
    End Sub

    <Fact>
    Public Sub SolicitudRechazadaMuestraCodigoYNoSeGuarda()
        EmpresaDePrueba()
        AbrirEmpresa()
        Using d As New Dialogos()
            ' The start date is after the end date, so the stub answers 301 XML Mal Formado and no
            ' row is saved.
            Solicitar(#3/31/2026#, #1/1/2026#, True, False, d)
            Assert.True(d.Vio("Estado solicitud: 301" & vbCrLf & "Mensaje: XML Mal Formado"), String.Join(" | ", d.Textos))
        End Using
        Assert.Equal(0L, Solicitudes())
    End Sub

    <Fact>
    Public Sub VerificarTerminadaDescargaElPaqueteYEliminaLaSolicitud()
        EmpresaDePrueba()
        Dim entrega As String = AbrirEmpresa()
        Using d As New Dialogos()
            Solicitar(#1/1/2026#, #3/31/2026#, True, False, d)
            ' Only emitted CFDIs were requested, so the table holds exactly one id.
            Dim id As String = CStr(Sql("SELECT id_solicitud FROM tb_solicitudes"))
            Dim f As frmRecuperarDescargasWS = Descargas()
            f.btnVerificarSolicitud.PerformClick()
            Assert.True(d.Vio("La solicitud está lista"), String.Join(" | ", d.Textos))
            Assert.True(d.Vio("La solicitud se descargo Exitosamente"))
            ' The package is saved in the delivery folder as the request id plus "_01.zip", and
            ' then the request row is deleted.
            Assert.True(File.Exists(Path.Combine(entrega, id & "_01.zip")))
        End Using
        Assert.Equal(0L, Solicitudes())
    End Sub

    <Fact>
    Public Sub DescargarSeleccionadoGuardaElZipDeLaSolicitudVerificada()
        EmpresaDePrueba()
        Dim entrega As String = AbrirEmpresa()
        Using d As New Dialogos()
            Solicitar(#1/1/2026#, #3/31/2026#, False, True, d)
            ' Answering Cancel leaves the verified row in the table, as the asserts show, so
            ' btnDescargar still has it to download.
            d.Responder = Function(t) DialogResult.Cancel
            Dim f As frmRecuperarDescargasWS = Descargas()
            f.btnVerificarSolicitud.PerformClick()
            Assert.Equal("Terminada", Sql("SELECT verificacion FROM tb_solicitudes"))
            Assert.Equal("1", Sql("SELECT cfdis FROM tb_solicitudes"))
            f.btnDescargar.PerformClick()
            Assert.Equal(1, Directory.GetFiles(entrega, "*_01.zip").Length)
        End Using
        ' After the download the row stays, with descargado set to 1.
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM tb_solicitudes WHERE descargado = 1")))
    End Sub

    ' No CFDI in the range: Rechazada; an id SAT does not know: not found. Both are deleted.
    <Theory>
    <InlineData(False, "Solicitud RECHAZADA")>
    <InlineData(True, "No se encontró la Solicitud")>
    Public Sub VerificarEliminaLasRechazadasYLasNoEncontradas(ByVal inventada As Boolean, ByVal mensaje As String)
        EmpresaDePrueba()
        AbrirEmpresa()
        Using d As New Dialogos()
            ' January 2025 holds no CFDI, so verification finds the request Rechazada.
            Solicitar(#1/1/2025#, #1/31/2025#, True, False, d)
            ' An uppercase GUID replaces the stored id, so SAT does not know the request.
            If inventada Then Sql("UPDATE tb_solicitudes SET id_solicitud = @p0", Guid.NewGuid().ToString().ToUpper())
            Descargas().btnVerificarSolicitud.PerformClick()
            Assert.True(d.Vio(mensaje), String.Join(" | ", d.Textos))
        End Using
        Assert.Equal(0L, Solicitudes())
    End Sub

    ' Unattended, a rejected request older than seven days is deleted once; the next one stays.
    <Fact>
    Public Sub VerificarEliminaUnaVezLaRechazadaAntigua()
        EmpresaDePrueba()
        AbrirEmpresa()
        Using d As New Dialogos()
            Solicitar(#1/1/2025#, #1/31/2025#, True, False, d)
            ' Moving the request date back ten days places it past the seven-day limit.
            Sql("UPDATE tb_solicitudes SET fecha_solicitud = @p0", Today.AddDays(-10))
            ' This 2026 request has CFDIs, so it is the one expected to remain.
            Solicitar(#1/1/2026#, #3/31/2026#, True, False, d)
            Dim f As frmRecuperarDescargasWS = Descargas()
            Zenvovia_STD.Tipo_Descarga = "AUTODESCARGA"
            f.btnVerificarSolicitud.PerformClick()
        End Using
        Assert.Equal(1L, Solicitudes())
    End Sub

    <Theory>
    <InlineData(DialogResult.OK, 0L)>
    <InlineData(DialogResult.Cancel, 1L)>
    Public Sub EliminarBorraSoloTrasConfirmar(ByVal respuesta As DialogResult, ByVal quedan As Long)
        EmpresaDePrueba()
        AbrirEmpresa()
        Using d As New Dialogos()
            Solicitar(#1/1/2026#, #3/31/2026#, True, False, d)
            ' Every box, including the confirmation, gets the answer from the theory.
            d.Responder = Function(t) respuesta
            Descargas().btnEliminar.PerformClick()
            Assert.True(d.Vio("Esta seguro de Eliminar la Solicitud"))
        End Using
        Assert.Equal(quedan, Solicitudes())
    End Sub

    ' AUTODESCARGA asks nothing: every request is verified, the finished ones downloaded, all deleted.
    <Fact>
    Public Sub VerificarTodoAtiendeCadaSolicitud()
        EmpresaDePrueba()
        Dim entrega As String = AbrirEmpresa()
        Using d As New Dialogos()
            Solicitar(#1/1/2025#, #1/31/2025#, True, False, d)
            ' This makes three requests in total: the empty 2025 one, which is rejected, and the
            ' 2026 emitted and received ones, which give the two zips.
            Solicitar(#1/1/2026#, #3/31/2026#, True, True, d)
            Dim f As frmRecuperarDescargasWS = Descargas()
            Zenvovia_STD.Tipo_Descarga = "AUTODESCARGA"
            f.ButtonVerificarTodo.PerformClick()
        End Using
        Assert.Equal(0L, Solicitudes())
        Assert.Equal(2, Directory.GetFiles(entrega, "*_01.zip").Length)
    End Sub

    ' The folder goes to the desktop's opener: an xdg-open first on PATH keeps what it was given.
    <Fact>
    Public Sub AbrirDirectorioEntregaLoPasaAlAbridor()
        EmpresaDePrueba()
        Dim entrega As String = AbrirEmpresa()
        Dim bin As String = DatosPrueba.CopiaDatos(), recibido As String = Path.Combine(bin, "recibido")
        ' The fake xdg-open writes its first argument to "recibido", which the test then reads.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & recibido & """" & vbLf)
        ' chmod makes the script executable so it can run through its shebang line.
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Dim path0 As String = Environment.GetEnvironmentVariable("PATH")
        ' The script's folder goes first on PATH, so it is found before any real opener; the old
        ' PATH comes back in Finally.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & path0)
        Try
            Descargas().btnAbrirDirDescargas.PerformClick()
            ' The opener runs as a separate process, so the test polls for up to ten seconds for
            ' its file to appear.
            Dim limite As Date = Now.AddSeconds(10)
            While Not File.Exists(recibido) AndAlso Now < limite
                Threading.Thread.Sleep(100)
            End While
        Finally
            Environment.SetEnvironmentVariable("PATH", path0)
        End Try
        ' Trim removes the newline that echo adds.
        Assert.Equal(entrega, File.ReadAllText(recibido).Trim())
    End Sub

    ' Leaves the database empty for the next test and for the program.
    Public Sub Dispose() Implements IDisposable.Dispose
        BaseLimpia()
    End Sub
End Class

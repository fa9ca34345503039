' Creates download requests for issued and/or received invoices, as CFDI and/or metadata, over the
' chosen date range, and records each accepted request in tb_solicitudes. The click handler loads
' company data, gets a token with the authenticated certificate and builds the authorization
' header. For each checked combination it then sets the shared request values and calls
' GenerarSolicitud. When a request id comes back, guardarSolicitud stores it and the request grid
' on frmRecuperarDescargasWS is reloaded. Load takes its dates from FechaIni_Consulta and
' FechaFin_Consulta, and in automatic mode it runs the whole sequence and closes the form.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web

Public Class frmGeneraConsultaCFDIs
    Private Sub frmGeneraConsultaCFDIs_Load(sender As Object, e As EventArgs) Handles Me.Load
        dtpInicial.Value = FechaIni_Consulta
        dtpFinal.Value = FechaFin_Consulta

        ' In automatic mode the requests run during Load, before the window is shown, and the
        ' click handler then closes the form. The handler is called directly, since PerformClick
        ' does nothing while the form is not yet visible.
        If Tipo_Descarga = "AUTOMATICO" Then
            btnGenerarSolicitud_Click(btnGenerarSolicitud, EventArgs.Empty)
        End If
    End Sub

    Private Sub btnGenerarSolicitud_Click(sender As Object, e As EventArgs) Handles btnGenerarSolicitud.Click
        Dim sConsulta As String = ""
        Dim UUIDSolicitudRecibidos As String
        Dim UUIDSolicitudEmitidos As String

        CargarDatosEmpresa(codEmpresa)

        TOKEN = ObtenerToken(pfx509Autenticado)

        ' The token is URL-decoded and wrapped in the WRAP header form. For example, a token
        ' "a%3Db" becomes WRAP access_token="a=b". The same header is reused for all up to four
        ' requests below.
        Autorization = String.Format("WRAP access_token=""{0}""", HttpUtility.UrlDecode(TOKEN))
        ' The "{0:00}" format pads month and day to two digits, so month 3 gives "03". Later
        ' string comparisons and the CDbl checks rely on these padded parts.
        Dim Anio1 As String = String.Format("{0:00}", dtpInicial.Value.Year)
        Dim Mes1 As String = String.Format("{0:00}", dtpInicial.Value.Month)
        Dim Dia1 As String = String.Format("{0:00}", dtpInicial.Value.Day)

        Dim Anio2 As String = String.Format("{0:00}", dtpFinal.Value.Year)
        Dim Mes2 As String = String.Format("{0:00}", dtpFinal.Value.Month)
        Dim Dia2 As String = String.Format("{0:00}", dtpFinal.Value.Day)

        ' These values are only a starting point. Every branch below assigns both dates again
        ' before it sends its request.
        FechaInicial = Anio1 + "-" + Mes1 + "-" + Dia1
        FechaFinal = Anio2 + "-" + Mes2 + "-" + Dia2


        ' RfCEmisor, RfCReceptor, TipoConsulta, TipoSolicitud and the dates are shared values.
        ' Each branch sets all of them before its request because guardarSolicitud reads
        ' TipoConsulta and the dates when saving.
        If CheckBoxConsultarFacturasEmitidas.Checked = True Then


            RfCEmisor = RFCAutenticado
            RfCReceptor = ""
            TipoConsulta = "Emitidos"

            If CheckBoxCFDI.Checked = True Then
                TipoSolicitud = "CFDI"
                FechaInicial = Anio1 + "-" + Mes1 + "-" + Dia1
                FechaFinal = Anio2 + "-" + Mes2 + "-" + Dia2

                UUIDSolicitudEmitidos = GenerarSolicitud(pfx509Autenticado, Autorization)
                ' In Visual Basic, comparing a String with Nothing treats Nothing as the empty
                ' string. So both a Nothing and an empty request id count as a failed request
                ' here.
                If UUIDSolicitudEmitidos <> Nothing Then
                    guardarSolicitud(UUIDSolicitudEmitidos)
                    ' The grid is reloaded after each save, so every stored request shows up there
                    ' even if a later request fails.
                    frmRecuperarDescargasWS.cargarDGVSolicitudes()

                    sConsulta = sConsulta & " Se ha recibido con éxito la solicitud CFDI EMITIDOS: " & UUIDSolicitudEmitidos & " para descargar los comprobantes" & TipoConsulta & " de la fecha " & FechaInicial & "T00:00:00" & " a la fecha" & FechaFinal & "T23:59:59" & vbCrLf
                Else
                    ' CodEstatus and Mensaje carry the service's reply to the request that just
                    ' failed. This box also appears in automatic mode, where it blocks until it is
                    ' dismissed.
                    MessageBox.Show("No se pudo Recibir la solicitud " & vbCrLf & "Estado solicitud: " & CodEstatus & vbCrLf & "Mensaje: " & Mensaje, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            If CheckBoxMetaData.Checked = True Then
                TipoSolicitud = "Metadata"
                If Tipo_Descarga = "AUTOMATICO" Then
                    ' In automatic mode the metadata start date is widened. Starting on January 1
                    ' of year Y gives (Y-5)-01-01. Starting on day 1 of any other month gives
                    ' Y-01-01. Any other day moves the start back to day 1 of the same month, for
                    ' example Y-03-15 becomes Y-03-01. The end date is not changed.
                    If CDbl(Mes1) = 1 And CDbl(Dia1) = 1 Then
                        FechaInicial = (CDbl(Anio1) - 5) & "-01-01"
                    Else
                        If CDbl(Dia1) = 1 Then
                            FechaInicial = Anio1 & "-01-01"
                        Else
                            FechaInicial = Anio1 + "-" + Mes1 + "-01"
                        End If
                    End If
                    FechaFinal = Anio2 + "-" + Mes2 + "-" + Dia2

                Else
                    FechaInicial = Anio1 + "-" + Mes1 + "-" + Dia1
                    FechaFinal = Anio2 + "-" + Mes2 + "-" + Dia2
                End If
                UUIDSolicitudEmitidos = GenerarSolicitud(pfx509Autenticado, Autorization)
                If UUIDSolicitudEmitidos <> Nothing Then
                    guardarSolicitud(UUIDSolicitudEmitidos)
                    frmRecuperarDescargasWS.cargarDGVSolicitudes()

                    sConsulta = sConsulta & " Se ha recibido con éxito la solicitud METADATA EMITIDOS: " & UUIDSolicitudEmitidos & " para descargar los comprobantes" & TipoConsulta & " de la fecha " & FechaInicial & "T00:00:00" & " a la fecha" & FechaFinal & "T23:59:59" & vbCrLf
                Else
                    MessageBox.Show("No se pudo Recibir la solicitud " & vbCrLf & "Estado solicitud: " & CodEstatus & vbCrLf & "Mensaje: " & Mensaje, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        End If

        ' The received direction is checked on its own, so both directions can run in a single
        ' click. If neither box is checked, nothing is requested and sConsulta stays empty.
        If CheckBoxConsultarFacturasRecibidas.Checked = True Then
            RfCEmisor = ""
            RfCReceptor = RFCAutenticado
            TipoConsulta = "Recibidos"
            If CheckBoxCFDI.Checked = True Then
                TipoSolicitud = "CFDI"
                ' The dates have to be reset here because an earlier automatic metadata request
                ' for issued invoices may have moved FechaInicial back.
                FechaInicial = Anio1 + "-" + Mes1 + "-" + Dia1
                FechaFinal = Anio2 + "-" + Mes2 + "-" + Dia2
                UUIDSolicitudRecibidos = GenerarSolicitud(pfx509Autenticado, Autorization)

                If UUIDSolicitudRecibidos <> Nothing Then
                    guardarSolicitud(UUIDSolicitudRecibidos)
                    frmRecuperarDescargasWS.cargarDGVSolicitudes()
                    sConsulta = sConsulta & " Se ha recibido con éxito la solicitud CFDI RECIBIDOS: " & UUIDSolicitudRecibidos & " para descargar los comprobantes" & TipoConsulta & " de la fecha " & FechaInicial & "T00:00:00" & " a la fecha" & FechaFinal & "T23:59:59" & vbCrLf
                Else
                    MessageBox.Show("No se pudo Recibir la solicitud " & vbCrLf & "Estado solicitud: " & CodEstatus & vbCrLf & "Mensaje: " & Mensaje, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

            If CheckBoxMetaData.Checked = True Then
                TipoSolicitud = "Metadata"

                If Tipo_Descarga = "AUTOMATICO" Then
                    If CDbl(Mes1) = 1 And CDbl(Dia1) = 1 Then
                        FechaInicial = (CDbl(Anio1) - 5) & "-01-01"
                    Else
                        If CDbl(Dia1) = 1 Then
                            FechaInicial = Anio1 & "-01-01"
                        Else
                            FechaInicial = Anio1 + "-" + Mes1 + "-01"
                        End If
                    End If
                    FechaFinal = Anio2 + "-" + Mes2 + "-" + Dia2

                Else
                    FechaInicial = Anio1 + "-" + Mes1 + "-" + Dia1
                    FechaFinal = Anio2 + "-" + Mes2 + "-" + Dia2
                End If
                UUIDSolicitudRecibidos = GenerarSolicitud(pfx509Autenticado, Autorization)

                If UUIDSolicitudRecibidos <> Nothing Then
                    guardarSolicitud(UUIDSolicitudRecibidos)
                    frmRecuperarDescargasWS.cargarDGVSolicitudes()
                    ' The message reports the shared dates as they stand now, so in automatic mode
                    ' it shows the widened start date.
                    sConsulta = sConsulta & " Se ha recibido con éxito la solicitud METADATA RECIBIDOS: " & UUIDSolicitudRecibidos & " para descargar los comprobantes" & TipoConsulta & " de la fecha " & FechaInicial & "T00:00:00" & " a la fecha" & FechaFinal & "T23:59:59" & vbCrLf
                Else
                    MessageBox.Show("No se pudo Recibir la solicitud " & vbCrLf & "Estado solicitud: " & CodEstatus & vbCrLf & "Mensaje: " & Mensaje, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If
        End If



        ' The collected success summary is shown only in manual mode. In automatic mode it is
        ' dropped.
        If Len(sConsulta) > 0 And Tipo_Descarga = "MANUAL" Then
            MessageBox.Show(sConsulta, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        If Tipo_Descarga = "AUTOMATICO" Then
            ' Automatic mode reaches this point from Load, so the form closes after its requests
            ' without waiting for the user.
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Builds the INSERT by concatenating values, with text fields passed through Comillas. The
    ''' estado column gets the current Mensaje and the tipo column gets TipoConsulta, which is
    ''' Emitidos or Recibidos, not TipoSolicitud. Nothing is written when ConexionConServidor
    ''' returns False. Any exception is shown in a message box and not rethrown, so the caller still
    ''' reloads the grid and adds the success line.
    ''' </summary>
    Private Sub guardarSolicitud(UUIDSolicitud As String)
        Dim sConsulta As String
        Try
            If ConexionConServidor() = True Then
                sConsulta = ""
                sConsulta = "INSERT INTO tb_solicitudes "
                sConsulta = sConsulta & "(rfc,estado,fecha_solicitud,id_solicitud,tipo,fecha_inicial,fecha_final,verificacion)"
                sConsulta = sConsulta & " VALUES "
                sConsulta = sConsulta & "(" & Comillas(RFCAutenticado) & ","
                sConsulta = sConsulta & Comillas(Mensaje) & ","
                ' The request's timestamp is the current local time, converted by FormatoFecha
                ' into the literal form expected for MiBaseDeDatos.
                sConsulta = sConsulta & FormatoFecha(CStr(Date.Now), MiBaseDeDatos, False) & ","
                sConsulta = sConsulta & Comillas(UUIDSolicitud) & ","
                sConsulta = sConsulta & Comillas(TipoConsulta) & ","
                ' Time-of-day bounds are added so that the stored range covers the first and last
                ' days in full.
                sConsulta = sConsulta & Comillas(FechaInicial & "T00:00:00") & ","
                sConsulta = sConsulta & Comillas(FechaFinal & "T23:59:59") & ","
                ' Each new request starts out marked as unverified.
                sConsulta = sConsulta & Comillas("Sin Verificar") & ")"

                BDDExecuteNonQuery(sConsulta, MiBaseDeDatos)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the form without making any request and without changing the shared dates.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub dtpInicial_ValueChanged(sender As Object, e As EventArgs) Handles dtpInicial.ValueChanged

    End Sub



    Private Sub GroupBox4_Enter(sender As Object, e As EventArgs) Handles GroupBox4.Enter

    End Sub
End Class

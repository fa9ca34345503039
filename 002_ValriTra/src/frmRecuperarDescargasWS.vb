' Lists the authenticated RFC's download requests stored in tb_solicitudes and checks each one
' against the web service with a newly obtained token. Depending on the status that comes back, it
' downloads, saves or deletes the request. Verifying a request writes the result to the database
' and to the grid row, then builds the package grid from IdPaquetesArrayList. It may then fire the
' download-all or delete button, and download-all can fire delete in turn. These steps share state
' through Zenvovia_STD: Tipo_Descarga decides whether the user is asked first,
' UltimoPaqueteVerificado names the request a delete targets, and VerificarTodoSolicitudBorrada
' tells the verify-all loop that a row vanished.
Imports System.Web

Public Class frmRecuperarDescargasWS
    ''' <summary>
    ''' Holds the request table from the last load and is replaced every time cargarDGVSolicitudes
    ''' runs.
    ''' </summary>
    Dim DataSet As DataSet

    Private Sub frmRecuperarDescargasWS_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The grid is filled only when ConexionConServidor returns True; the automatic modes below
        ' still run against whatever rows the grid has, possibly none.
        If ConexionConServidor() Then
            cargarDGVSolicitudes()
        End If
        ' AUTOMATICO shows the request dialog, verifies every request once it closes, then ends
        ' the whole process. The handlers are called directly: PerformClick does nothing while the
        ' form is not yet visible.
        If Zenvovia_STD.Tipo_Descarga = "AUTOMATICO" Then
            btnGuardar_Click(btnGuardar, EventArgs.Empty)
            ButtonVerificarTodo_Click(ButtonVerificarTodo, EventArgs.Empty)
            End
        End If
        ' AUTODESCARGA skips the request dialog and only verifies the requests already stored
        ' before the process ends.
        If Zenvovia_STD.Tipo_Descarga = "AUTODESCARGA" Then
            ButtonVerificarTodo_Click(ButtonVerificarTodo, EventArgs.Empty)
            End
        End If

    End Sub

    Sub cargarDGVSolicitudes()
        Try
            ' Rows come back ordered by fecha_solicitud ascending, so grid row 0 is the oldest
            ' request and verify-all walks oldest first.
            Dim Cadena As String = "SELECT * FROM tb_solicitudes WHERE rfc=" & Comillas(RFCAutenticado) & "ORDER BY fecha_solicitud"
            DataSet = CargarDataSet(Cadena, "tb_solicitudes", MiBaseDeDatos)

            formatDGV(Me.dgvSolicitudes)

            ' RenderColumns clears every existing row first, so a reload after a delete rebuilds
            ' the grid instead of appending duplicates.
            RenderColumns()

            If DataSet.Tables(0).Rows.Count > 0 Then
                Dim NumberOrderLine As Integer = 0
                For i As Integer = 0 To DataSet.Tables(0).Rows.Count - 1
                    NumberOrderLine = Me.dgvSolicitudes.Rows.Add

                    ' The id is stored upper-cased, and btnEliminar compares an upper-cased
                    ' UltimoPaqueteVerificado against this exact text.
                    Me.dgvSolicitudes.Item(0, NumberOrderLine).Value = UCase(DataSet.Tables(0).Rows(i).Item("id_solicitud"))
                    Me.dgvSolicitudes.Item(1, NumberOrderLine).Value = DataSet.Tables(0).Rows(i).Item("fecha_solicitud") 'Fecha Solicitud
                    Me.dgvSolicitudes.Item(2, NumberOrderLine).Value = DataSet.Tables(0).Rows(i).Item("tipo")  'Tipo
                    Me.dgvSolicitudes.Item(3, NumberOrderLine).Value = DataSet.Tables(0).Rows(i).Item("fecha_inicial")
                    Me.dgvSolicitudes.Item(4, NumberOrderLine).Value = DataSet.Tables(0).Rows(i).Item("fecha_final")
                    Me.dgvSolicitudes.Item(5, NumberOrderLine).Value = DataSet.Tables(0).Rows(i).Item("cfdis")
                    Me.dgvSolicitudes.Item(6, NumberOrderLine).Value = DataSet.Tables(0).Rows(i).Item("verificacion")
                    Me.dgvSolicitudes.Item(7, NumberOrderLine).Value = DataSet.Tables(0).Rows(i).Item("estado")
                    Me.dgvSolicitudes.Item(8, NumberOrderLine).Value = DataSet.Tables(0).Rows(i).Item("descargado")

                Next

                ' RefrescarPeticiones is set True by a single verification and False at the start
                ' of download-all.
                If Zenvovia_STD.RefrescarPeticiones Then
                    dgvSolicitudes.ClearSelection()
                    dgvSolicitudes.Refresh()
                End If
            End If

        Catch ex As Exception
            ' On an exception the grid keeps whatever rows were added before the failure.
            MessageBox.Show(ex.Message, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Widths are set for columns 0 to 7 only; column 8 (descargado) keeps the width it already
    ''' has.
    ''' </summary>
    Private Sub RenderColumns()
        dgvSolicitudes.Rows.Clear()
        Me.dgvSolicitudes.AutoGenerateColumns = False
        dgvSolicitudes.Columns(0).Width = 350
        dgvSolicitudes.Columns(1).Width = 180
        dgvSolicitudes.Columns(2).Width = 100
        dgvSolicitudes.Columns(3).Width = 180
        dgvSolicitudes.Columns(4).Width = 180
        dgvSolicitudes.Columns(5).Width = 80
        dgvSolicitudes.Columns(6).Width = 130
        dgvSolicitudes.Columns(7).Width = 150
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        ' ShowDialog is modal, so in AUTOMATICO mode the Load handler only goes on to verification
        ' after this dialog closes.
        frmGeneraConsultaCFDIs.ShowDialog()
    End Sub

    Private Sub btnVerificarSolicitud_Click(sender As Object, e As EventArgs) Handles btnVerificarSolicitud.Click
        Zenvovia_STD.RefrescarPeticiones = True
        ' CurrentCellAddress.Y is -1 when there is no current cell, so with an empty grid nothing
        ' is verified.
        If dgvSolicitudes.CurrentCellAddress.Y > -1 Then
            Cursor = Cursors.WaitCursor
            DgvPaquetes.Rows.Clear()
            ' Packages of a previously verified request are discarded before the new verification,
            ' so the package grid only reflects this request.
            IdPaquetesArrayList.Clear()

            ' A fresh token is obtained per verification and kept in the shared Autorization,
            ' which BtnDescargarTodos reuses without requesting its own.
            TOKEN = ObtenerToken(pfx509Autenticado)
            Autorization = String.Format("WRAP access_token=""{0}""", HttpUtility.UrlDecode(TOKEN))

            Dim id_solicitud As String = dgvSolicitudes.Rows(dgvSolicitudes.CurrentCellAddress.Y).Cells(0).Value
            ' Cut-off is today minus seven days: with today as day 20 the cut-off is day 13, and a
            ' request dated day 13 or earlier counts as unanswered below.
            Dim FechaCorte As Date = DateAdd("d", -7, Date.Today)

            Dim fecha_solicitud As Date = dgvSolicitudes.Rows(dgvSolicitudes.CurrentCellAddress.Y).Cells(1).Value


            Dim result As String = VerificarSolicitud(pfx509Autenticado, Autorization, id_solicitud)

            ' The result is split on commas into positions: 0 code, 1 request state, 2 message, 3
            ' CFDI count, 4 status code, 5 status message, 6 package id.
            Console.WriteLine("Codigo estado de Verificación del Paquete: " & result.Split(",")(0) _
                & ", Estado: " & result.Split(",")(1) & ", Mensaje: " & result.Split(",")(2) _
            & ", Num CFDI´s: " & result.Split(",")(3) & ", Codigo Status: " & result.Split(",")(4) _
            & ", Mensaje Status Solicitud: " & result.Split(",")(5) & ", Id Paquete: " & result.Split(",")(6) _
            & vbCrLf)

            ' Set before any of the actions below, because btnEliminar uses it to pick the request
            ' to delete even if a grid reload has moved the current cell.
            Zenvovia_STD.UltimoPaqueteVerificado = id_solicitud

            ' The database and grid are updated before the packages are loaded, while the current
            ' cell still points at this request's row.
            actualizarVerificacion(id_solicitud, result)
            CargarDgvPaquetes(id_solicitud)
            Cursor = Cursors.Default
            ' A finished request goes straight to downloading every package, and MANUAL mode only
            ' adds a confirmation first.
            If result.Split(",")(1) = "Terminada" Then
                If Zenvovia_STD.Tipo_Descarga = "MANUAL" Then
                    If MessageBox.Show("La solicitud está lista. ¿Desea descargarla ahora? " & id_solicitud.ToString, Application.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
                        BtnDescargarTodos.PerformClick()
                    End If
                Else
                    BtnDescargarTodos.PerformClick()
                End If
            End If

            ' Rejected and expired requests are deleted, with an extra question in MANUAL mode;
            ' btnEliminar itself asks again in MANUAL mode.
            If result.Split(",")(1) = "Rechazada" Then
                If Zenvovia_STD.Tipo_Descarga = "MANUAL" Then
                    If MessageBox.Show("Solicitud RECHAZADA, esto sucede cuando se han solicitado muchas veces el mismo rango de fechas. ¿Desea eliminar la solicitud rechazada ahora? " & id_solicitud.ToString, Application.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
                        btnEliminar.PerformClick()
                    End If
                Else
                    btnEliminar.PerformClick()
                End If
            End If


            If result.Split(",")(1) = "Vencida" Then
                If Zenvovia_STD.Tipo_Descarga = "MANUAL" Then
                    If MessageBox.Show("Solicitud VENCIDA, esto sucede cuando se han solicitado y no se verifican en 72 horas. ¿Desea eliminar la solicitud vencida ahora? " & id_solicitud.ToString, Application.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
                        btnEliminar.PerformClick()
                    End If

                Else
                    btnEliminar.PerformClick()
                End If
            End If

            ' An empty state with one of these messages triggers a delete without asking here;
            ' both spellings of the not-found message, with and without accents, are matched.
            If result.Split(",")(1) = "" And result.Split(",")(2) = "XML Mal Formado" Then
                btnEliminar.PerformClick()
            End If
            If result.Split(",")(1) = "" And result.Split(",")(2) = "No se encontro la informacion" Then
                btnEliminar.PerformClick()
            End If
            If result.Split(",")(1) = "" And result.Split(",")(2) = "No se encontró la información" Then
                btnEliminar.PerformClick()
            End If
            ' Only while the request is still pending: a delete above clears UltimoPaqueteVerificado.
            If fecha_solicitud <= FechaCorte And Zenvovia_STD.UltimoPaqueteVerificado = id_solicitud Then
                If Zenvovia_STD.Tipo_Descarga = "MANUAL" Then
                    If MessageBox.Show("La Solicitud no ha sido atendida en más de 7 días y es probable que ya no tenga respuesta por parte del SAT. ¿Desea eliminar la solicitud sin respuesta ahora? " & id_solicitud.ToString, Application.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
                        btnEliminar.PerformClick()
                    End If

                Else
                    btnEliminar.PerformClick()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' The stored columns are cross-mapped: estado receives the message (field 2), verificacion the
    ''' request state (field 1), cfdis the count (field 3), and grid columns 5, 6 and 7 mirror the
    ''' same values on the current row.
    ''' </summary>
    Private Sub actualizarVerificacion(uuidSolicitud As String, result As String)
        Dim Verificacion() As String = Nothing
        Verificacion = result.Split(",")
        Try
            Dim Cadena = ""
            Cadena = "UPDATE tb_solicitudes "
            Cadena = Cadena & "SET estado=" & Comillas(Verificacion(2)) & ", "
            Cadena = Cadena & "cfdis=" & Comillas(Verificacion(3)) & ", "
            Cadena = Cadena & "verificacion=" & Comillas(Verificacion(1)) & " "
            Cadena = Cadena & "WHERE id_solicitud=" & Comillas(uuidSolicitud)
            BDDExecuteNonQuery(Cadena, MiBaseDeDatos)

            dgvSolicitudes.Rows(dgvSolicitudes.CurrentCellAddress.Y).Cells(5).Value = Verificacion(3)
            dgvSolicitudes.Rows(dgvSolicitudes.CurrentCellAddress.Y).Cells(6).Value = Verificacion(1)
            dgvSolicitudes.Rows(dgvSolicitudes.CurrentCellAddress.Y).Cells(7).Value = Verificacion(2)

            ' Status code 5004 is shown to the user together with the request id; other codes are
            ' only stored.
            If Verificacion(4) = "5004" Then
                MessageBox.Show(Verificacion(5) & " " & uuidSolicitud, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Downloads only the selected package: a new token is obtained, the selected request is
    ''' re-verified, and the download is attempted only when status code field 4 is "5000".
    ''' </summary>
    Private Sub btnDescargar_Click(sender As Object, e As EventArgs) Handles btnDescargar.Click
        If DgvPaquetes.Rows.Count > 0 Then

            TOKEN = ObtenerToken(pfx509Autenticado)
            Autorization = String.Format("WRAP access_token=""{0}""", HttpUtility.UrlDecode(TOKEN))

            Dim idSolicitud As String = dgvSolicitudes.Rows(dgvSolicitudes.CurrentCellAddress.Y).Cells(0).Value
            Dim result As String = VerificarSolicitud(pfx509Autenticado, Autorization, idSolicitud)


            Dim Verificacion() As String = Nothing
            Verificacion = result.Split(",")

            ' idPaquete is not declared locally; the shared variable receives the id from column 1
            ' of the current package row.
            idPaquete = DgvPaquetes.Rows(DgvPaquetes.CurrentCellAddress.Y).Cells(1).Value

            If Verificacion(4) = "5000" Then
                Dim result2 As String = DescargarSolicitud(pfx509Autenticado, Autorization, idPaquete)
                Dim verificacionDescarga() As String = Nothing
                verificacionDescarga = result2.Split(",")

                ' The download result puts its code in field 0, the error message in field 1 and
                ' the package contents in field 2, which go to GuardarSolicitud.
                If verificacionDescarga(0) = "5000" Then
                    Dim archivoZip As String = verificacionDescarga(2)

                    GuardarSolicitud(idPaquete, archivoZip)

                Else
                    MessageBox.Show(verificacionDescarga(1))
                End If
            Else
                MessageBox.Show("No existen Paquetes por descargar.")
            End If
        End If
    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        Dim IdSolicitudAEliminar As String
        If dgvSolicitudes.CurrentCellAddress.Y > -1 Then

            IdSolicitudAEliminar = dgvSolicitudes.Rows(dgvSolicitudes.CurrentCellAddress.Y).Cells(0).Value

            ' Chooses the target: the current row's id, unless UltimoPaqueteVerificado is set and
            ' its upper-cased prefix of the same length differs. With row "ABC1" and last verified
            ' "abc1", the row id is kept. With last verified "XYZ9", XYZ9 is deleted instead.
            If Zenvovia_STD.UltimoPaqueteVerificado <> "" And Microsoft.VisualBasic.Left(UCase(Zenvovia_STD.UltimoPaqueteVerificado), Len(IdSolicitudAEliminar)) <> IdSolicitudAEliminar Then
                IdSolicitudAEliminar = Zenvovia_STD.UltimoPaqueteVerificado
            End If

            ' A request with this id is deleted in every mode without confirmation; the other
            ' branches run the same delete, reload and clear sequence.
            If IdSolicitudAEliminar = "ERROR NO CONTROLADO." Then
                IniciarTransaction(MiBaseDeDatos)
                Dim Cadena = "DELETE FROM tb_solicitudes WHERE id_solicitud=" & Comillas(IdSolicitudAEliminar)
                BDDExecuteNonQueryTRANS(Cadena, False)
                FinalizarTransaction()
                cargarDGVSolicitudes()
                DgvPaquetes.Rows.Clear()
                IdPaquetesArrayList.Clear()
                ' The flag is raised only when a delete actually runs, so a cancelled confirmation
                ' leaves verify-all moving forward normally.
                Zenvovia_STD.VerificarTodoSolicitudBorrada = True
            Else
                If Zenvovia_STD.Tipo_Descarga = "MANUAL" Then
                    If MessageBox.Show("Esta seguro de Eliminar la Solicitud " & IdSolicitudAEliminar.ToString, Application.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
                        IniciarTransaction(MiBaseDeDatos)
                        Dim Cadena = "DELETE FROM tb_solicitudes WHERE id_solicitud=" & Comillas(IdSolicitudAEliminar)
                        BDDExecuteNonQueryTRANS(Cadena, False)
                        FinalizarTransaction()
                        cargarDGVSolicitudes()
                        DgvPaquetes.Rows.Clear()
                        IdPaquetesArrayList.Clear()
                        Zenvovia_STD.VerificarTodoSolicitudBorrada = True
                    End If
                Else
                    IniciarTransaction(MiBaseDeDatos)
                    Dim Cadena = "DELETE FROM tb_solicitudes WHERE id_solicitud=" & Comillas(IdSolicitudAEliminar)
                    BDDExecuteNonQueryTRANS(Cadena, False)
                    FinalizarTransaction()
                    cargarDGVSolicitudes()
                    DgvPaquetes.Rows.Clear()
                    IdPaquetesArrayList.Clear()
                    Zenvovia_STD.VerificarTodoSolicitudBorrada = True
                End If
            End If
            ' Both markers are cleared even when the user cancels, which is what stops the
            ' seven-day check in verification from deleting the same request again.
            Zenvovia_STD.UltimoPaqueteVerificado = ""
            Zenvovia_STD.UltimoPaqueteDescargado = ""
        End If
    End Sub

    ''' <summary>
    ''' Adds one row per id in IdPaquetesArrayList: column 0 repeats the request id, column 1 the
    ''' package id, and column 2 starts empty for the download outcome.
    ''' </summary>
    Private Sub CargarDgvPaquetes(IdSolicitud As String)
        DgvPaquetes.Rows.Clear()
        formatDGV(DgvPaquetes)
        DgvPaquetes.ClearSelection()

        Try


            If IdPaquetesArrayList.Count > 0 Then
                For i As Integer = 0 To IdPaquetesArrayList.Count() - 1
                    Dim NumberOrderLine As Integer = DgvPaquetes.Rows.Add
                    DgvPaquetes.Item(0, NumberOrderLine).Value = IdSolicitud.ToString

                    DgvPaquetes.Item(1, NumberOrderLine).Value = IdPaquetesArrayList(i).ToString
                    DgvPaquetes.Item(2, NumberOrderLine).Value = ""
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Downloads every package listed, writes each outcome into column 2 and counts failures. If
    ''' nothing failed and at least one package was saved, the request is deleted, with a prompt in
    ''' MANUAL mode. An empty package grid ends with no success and no failure, so nothing is
    ''' deleted.
    ''' </summary>
    Private Sub BtnDescargarTodos_Click(sender As Object, e As EventArgs) Handles BtnDescargarTodos.Click
        Dim ErrorDescarga As Integer = 0

        Zenvovia_STD.EstadoDescarga = ""
        Zenvovia_STD.UltimoPaqueteDescargado = ""
        Zenvovia_STD.RefrescarPeticiones = False

        For i As Integer = 0 To DgvPaquetes.RowCount - 1
            Dim idPaquete As String = DgvPaquetes(1, i).Value.ToString

            If idPaquete Is Nothing Then
            Else
                Dim result2 As String = DescargarSolicitud(pfx509Autenticado, Autorization, idPaquete)
                Dim verificacionDescarga() As String = Nothing
                verificacionDescarga = result2.Split(",")

                If verificacionDescarga(0) = "5000" Then
                    Dim archivoZip As String = verificacionDescarga(2)
                    GuardarSolicitud(idPaquete, archivoZip)

                    DgvPaquetes.Rows(i).Cells(2).Value = "Descargado Exitosamente"
                    ' Records the verified request's id, not the package id, so the success prompt
                    ' and btnEliminar refer to the request.
                    Zenvovia_STD.UltimoPaqueteDescargado = Zenvovia_STD.UltimoPaqueteVerificado

                Else
                    DgvPaquetes.Rows(i).Cells(2).Value = verificacionDescarga(1)
                    ' Only the most recent failure message survives the loop, and it alone decides
                    ' the "Maximo de descargas permitidas." branch below.
                    Zenvovia_STD.EstadoDescarga = verificacionDescarga(1)
                    ErrorDescarga = ErrorDescarga + 1
                End If
            End If
            If Zenvovia_STD.RefrescarPeticiones Then
                Application.DoEvents()
            End If
        Next
        If ErrorDescarga = 0 And Zenvovia_STD.UltimoPaqueteDescargado <> "" Then
            If Zenvovia_STD.Tipo_Descarga = "MANUAL" Then
                If MessageBox.Show("La solicitud se descargo Exitosamente. ¿Desea Eliminarla ahora? " & Zenvovia_STD.UltimoPaqueteVerificado, Application.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
                    btnEliminar.PerformClick()
                End If
            Else
                btnEliminar.PerformClick()
            End If
        Else
            If Zenvovia_STD.EstadoDescarga = "Maximo de descargas permitidas." Then
                If Zenvovia_STD.Tipo_Descarga = "MANUAL" Then
                    If MessageBox.Show("La solicitud no acepta más descargas. ¿Desea Eliminarla ahora? " & Zenvovia_STD.UltimoPaqueteVerificado, Application.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.OK Then
                        btnEliminar.PerformClick()
                    End If
                Else
                    btnEliminar.PerformClick()
                End If
            End If
        End If
    End Sub

    Private Sub btnAbrirDirDescargas_Click(sender As Object, e As EventArgs) Handles btnAbrirDirDescargas.Click
        ' Mono (6.6 y posteriores) no entrega una carpeta al abridor del escritorio con
        ' Process.Start(ruta): fuera de Windows se le pasa a xdg-open, con separadores "/".
        If IO.Path.DirectorySeparatorChar = "/"c Then
            ' The path is wrapped in quotes so a folder name with spaces reaches xdg-open as a
            ' single argument.
            Process.Start("xdg-open", """" & Zenvovia_STD.Directorio_Entrega.Replace("\", "/") & """")
        Else
            Process.Start(Zenvovia_STD.Directorio_Entrega)
        End If
    End Sub

    Private Sub dgvSolicitudes_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvSolicitudes.CellContentClick

    End Sub

    ''' <summary>
    ''' Makes each request row current in turn and fires the single-verification button, which may
    ''' delete that row and reload the grid.
    ''' </summary>
    Private Sub ButtonVerificarTodo_Click(sender As Object, e As EventArgs) Handles ButtonVerificarTodo.Click
        Dim i As Integer = 0

        Cursor = Cursors.WaitCursor

        Zenvovia_STD.VerificarTodoSolicitudBorrada = False

        ' The upper bound is evaluated once at loop entry, so after deletions i can pass the real
        ' row count and the guard below skips those iterations.
        For i = 0 To dgvSolicitudes.Rows.Count - 1

            If i > dgvSolicitudes.Rows.Count - 1 Then
                Continue For
            End If
            If Zenvovia_STD.VerificarTodoSolicitudBorrada Then
                If i > 0 Then
                    i = i - 1
                    Zenvovia_STD.VerificarTodoSolicitudBorrada = False
                End If
            End If

            ' btnVerificarSolicitud reads its request from CurrentCellAddress, so the row must be
            ' made current before the click.
            dgvSolicitudes.CurrentCell = dgvSolicitudes.Item(0, i)
            btnVerificarSolicitud.PerformClick()
            ' Tras un borrado la fila siguiente ocupa el lugar i, así que se vuelve a él.
            If Zenvovia_STD.VerificarTodoSolicitudBorrada Then i = i - 1
            Zenvovia_STD.VerificarTodoSolicitudBorrada = False
        Next
        Cursor = Cursors.Default
    End Sub
End Class

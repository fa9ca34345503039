''' <summary>
''' Starts from the command line, which is passed through Quita_Caracter, DecodificaNIP_Password and
''' Str_Rev, then read as eleven '|'-separated fields. If any field is empty or the eleventh is not
''' 8.0, a message is shown and the process ends. Fields 1 to 10 go into shared variables. If
''' ConexionConServidor succeeds, tb_empresas fills the grid, and the current row is opened at once:
''' its id and RFC go into codEmpresa and RFCAutenticado, the company data is loaded, FrmMenu is
''' shown and this form closes.
''' </summary>
Public Class frmCatalogoEmpresas
    Dim DataSet As DataSet


    Private Sub frmCatalogoEmpresas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Parametros_Entrada = ""
        'Rotina de leitura e validação dos dados de entrada
        Parametros_Entrada = Command()
        Parametros_Entrada = Quita_Caracter(Parametros_Entrada, """")
        ' The three calls run in this fixed order before any field is read, so each field index
        ' below refers to the transformed string.
        Parametros_Entrada = DecodificaNIP_Password(Parametros_Entrada)
        Parametros_Entrada = Str_Rev(Parametros_Entrada)
        Parametros_Completos = True
        ' Each of the eleven fields must be non-empty; End stops the whole process at the first
        ' empty one, so later code never sees missing input.
        For Matriz As Integer = 1 To 11
            If Len(Elemento_Lista(Parametros_Entrada, Matriz, "|")) = 0 Then
                Parametros_Completos = False
                MsgBox("Faltan parametros")
                End
                Matriz = 11
            End If
        Next Matriz
        Version_Sistema = Elemento_Lista(Parametros_Entrada, 11, "|")
        ' The version field must be exactly the text 8.0; for example, 7.5 shows a message and
        ' ends the process.
        If Version_Sistema <> "8.0" Then
            Parametros_Completos = False
            MsgBox("Versión Incorrecta'8.0': (" + Version_Sistema + ")")
            End
        End If
        If Len(Parametros_Entrada) > 0 And Parametros_Completos Then
            RFC_Contribuyente = Elemento_Lista(Parametros_Entrada, 1, "|")
            Nombre_Contribuyente = Elemento_Lista(Parametros_Entrada, 2, "|")
            FechaIni_Consulta = Elemento_Lista(Parametros_Entrada, 3, "|")
            FechaFin_Consulta = Elemento_Lista(Parametros_Entrada, 4, "|")
            Directorio_Entrega = Elemento_Lista(Parametros_Entrada, 5, "|")
            Directorio_Bitacora = Elemento_Lista(Parametros_Entrada, 6, "|")
            Fiel_Cer = Elemento_Lista(Parametros_Entrada, 7, "|")
            Fiel_Key = Elemento_Lista(Parametros_Entrada, 8, "|")
            Fiel_Password = Elemento_Lista(Parametros_Entrada, 9, "|")
            Tipo_Descarga = Elemento_Lista(Parametros_Entrada, 10, "|")
        End If
        If ConexionConServidor() Then
            loadDGVEmpresas()
        End If

        ' This opens the current row straight away when the grid has rows; if the connection
        ' failed or tb_empresas is empty, RowCount is 0 and this form stays open. The handler is
        ' called directly: PerformClick does nothing while the form is not yet visible.
        btnAbrir_Click(btnAbrir, EventArgs.Empty)


    End Sub

    Public Sub loadDGVEmpresas()

        Try
            Dim StrSQL As String = "SELECT * FROM tb_empresas ORDER BY id_empresa"
            DataSet = CargarDataSet(StrSQL, "tb_empresas", MiBaseDeDatos)

            formatDGV(dgvEmpresas)

            ' Column bindings and the data source are set only when rows exist, so an empty table
            ' leaves the grid unbound.
            If DataSet.Tables(0).Rows.Count > 0 Then
                dgvEmpresas.AutoGenerateColumns = False
                dgvEmpresas.Columns("Column1").DataPropertyName = "id_empresa"
                dgvEmpresas.Columns("Column2").DataPropertyName = "rfc"
                dgvEmpresas.Columns("Column3").DataPropertyName = "razon_social"
                dgvEmpresas.DataSource = DataSet.Tables(0)
                dgvEmpresas.Refresh()
            End If
        Catch ex As Exception
            ' A failed query only shows its message; the form stays open with whatever the grid
            ' already held.
            MessageBox.Show(ex.Message, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As EventArgs) Handles btnAgregar.Click
        ' codEmpresa is shared state: it is reset to 0 before the configuration dialog opens,
        ' whereas btnAbrir sets it to the selected row's id.
        codEmpresa = 0
        frmConfigEmpresa.ShowDialog()
    End Sub

    Private Sub btnAbrir_Click(sender As Object, e As EventArgs) Handles btnAbrir.Click
        If dgvEmpresas.RowCount > 0 Then
            ' Cells(0) and Cells(1) are read as the id and RFC, so the grid's first two columns
            ' must keep the id_empresa and rfc bindings from loadDGVEmpresas.
            codEmpresa = CInt(dgvEmpresas.Rows(dgvEmpresas.CurrentCellAddress.Y).Cells(0).Value)
            RFCAutenticado = dgvEmpresas.Rows(dgvEmpresas.CurrentCellAddress.Y).Cells(1).Value
            CargarDatosEmpresa(codEmpresa)
            FrmMenu.Show()
            FrmMenu.lblRFCAutenticado.Text = "RFC Autenticado: " + RFCAutenticado
            Close()
        End If

    End Sub

    Private Sub dgvEmpresas_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEmpresas.CellContentClick

    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecuperarDescargasWS
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRecuperarDescargasWS))
        Me.btnGuardar = New System.Windows.Forms.Button()
        Me.btnVerificarSolicitud = New System.Windows.Forms.Button()
        Me.btnDescargar = New System.Windows.Forms.Button()
        Me.dgvSolicitudes = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.DgvPaquetes = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.BtnDescargarTodos = New System.Windows.Forms.Button()
        Me.btnAbrirDirDescargas = New System.Windows.Forms.Button()
        Me.ButtonVerificarTodo = New System.Windows.Forms.Button()
        CType(Me.dgvSolicitudes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvPaquetes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnGuardar
        '
        Me.btnGuardar.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnGuardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGuardar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnGuardar.FlatAppearance.BorderSize = 2
        Me.btnGuardar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnGuardar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnGuardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGuardar.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGuardar.ForeColor = System.Drawing.Color.White
        Me.btnGuardar.Location = New System.Drawing.Point(12, 12)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(122, 38)
        Me.btnGuardar.TabIndex = 330
        Me.btnGuardar.Text = "1.-Solicitar"
        Me.btnGuardar.UseVisualStyleBackColor = False
        '
        'btnVerificarSolicitud
        '
        Me.btnVerificarSolicitud.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnVerificarSolicitud.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnVerificarSolicitud.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnVerificarSolicitud.FlatAppearance.BorderSize = 2
        Me.btnVerificarSolicitud.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnVerificarSolicitud.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnVerificarSolicitud.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVerificarSolicitud.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVerificarSolicitud.ForeColor = System.Drawing.Color.White
        Me.btnVerificarSolicitud.Location = New System.Drawing.Point(140, 12)
        Me.btnVerificarSolicitud.Name = "btnVerificarSolicitud"
        Me.btnVerificarSolicitud.Size = New System.Drawing.Size(122, 38)
        Me.btnVerificarSolicitud.TabIndex = 331
        Me.btnVerificarSolicitud.Text = "2.-Verificar"
        Me.btnVerificarSolicitud.UseVisualStyleBackColor = False
        '
        'btnDescargar
        '
        Me.btnDescargar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDescargar.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnDescargar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDescargar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnDescargar.FlatAppearance.BorderSize = 2
        Me.btnDescargar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnDescargar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnDescargar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDescargar.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDescargar.ForeColor = System.Drawing.Color.White
        Me.btnDescargar.Location = New System.Drawing.Point(933, 305)
        Me.btnDescargar.Name = "btnDescargar"
        Me.btnDescargar.Size = New System.Drawing.Size(122, 49)
        Me.btnDescargar.TabIndex = 332
        Me.btnDescargar.Text = "Descargar Seleccionado"
        Me.btnDescargar.UseVisualStyleBackColor = False
        '
        'dgvSolicitudes
        '
        Me.dgvSolicitudes.AllowUserToAddRows = False
        Me.dgvSolicitudes.AllowUserToDeleteRows = False
        Me.dgvSolicitudes.AllowUserToOrderColumns = True
        Me.dgvSolicitudes.AllowUserToResizeColumns = False
        Me.dgvSolicitudes.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.dgvSolicitudes.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvSolicitudes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvSolicitudes.BackgroundColor = System.Drawing.Color.White
        Me.dgvSolicitudes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvSolicitudes.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvSolicitudes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvSolicitudes.ColumnHeadersHeight = 30
        Me.dgvSolicitudes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvSolicitudes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10})
        Me.dgvSolicitudes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.dgvSolicitudes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvSolicitudes.GridColor = System.Drawing.Color.Gainsboro
        Me.dgvSolicitudes.Location = New System.Drawing.Point(12, 56)
        Me.dgvSolicitudes.MultiSelect = False
        Me.dgvSolicitudes.Name = "dgvSolicitudes"
        Me.dgvSolicitudes.ReadOnly = True
        Me.dgvSolicitudes.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvSolicitudes.RowHeadersVisible = False
        Me.dgvSolicitudes.RowHeadersWidth = 24
        Me.dgvSolicitudes.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSolicitudes.RowTemplate.Height = 17
        Me.dgvSolicitudes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSolicitudes.Size = New System.Drawing.Size(1043, 243)
        Me.dgvSolicitudes.StandardTab = True
        Me.dgvSolicitudes.TabIndex = 333
        '
        'Column1
        '
        Me.Column1.HeaderText = "Solicitud"
        Me.Column1.MinimumWidth = 6
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 243
        '
        'Column2
        '
        Me.Column2.HeaderText = "Fecha Solicitud"
        Me.Column2.MinimumWidth = 6
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 125
        '
        'Column3
        '
        Me.Column3.HeaderText = "Tipo"
        Me.Column3.MinimumWidth = 6
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 125
        '
        'Column4
        '
        Me.Column4.HeaderText = "Fecha Inicial"
        Me.Column4.MinimumWidth = 6
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 125
        '
        'Column5
        '
        Me.Column5.HeaderText = "Fecha Final"
        Me.Column5.MinimumWidth = 6
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 125
        '
        'Column6
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column6.HeaderText = "CFDI's"
        Me.Column6.MinimumWidth = 6
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 125
        '
        'Column7
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column7.HeaderText = "Verificación"
        Me.Column7.MinimumWidth = 6
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 125
        '
        'Column8
        '
        Me.Column8.HeaderText = "Estado"
        Me.Column8.MinimumWidth = 6
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Width = 125
        '
        'Column9
        '
        Me.Column9.HeaderText = "Descargado"
        Me.Column9.MinimumWidth = 6
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.Visible = False
        Me.Column9.Width = 125
        '
        'Column10
        '
        Me.Column10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column10.HeaderText = ""
        Me.Column10.MinimumWidth = 6
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        '
        'btnEliminar
        '
        Me.btnEliminar.BackColor = System.Drawing.Color.Red
        Me.btnEliminar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEliminar.FlatAppearance.BorderColor = System.Drawing.Color.Maroon
        Me.btnEliminar.FlatAppearance.BorderSize = 2
        Me.btnEliminar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(82, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.btnEliminar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.btnEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEliminar.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.ForeColor = System.Drawing.Color.White
        Me.btnEliminar.Location = New System.Drawing.Point(513, 12)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(154, 38)
        Me.btnEliminar.TabIndex = 334
        Me.btnEliminar.Text = "4.-Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = False
        '
        'DgvPaquetes
        '
        Me.DgvPaquetes.AllowUserToAddRows = False
        Me.DgvPaquetes.AllowUserToDeleteRows = False
        Me.DgvPaquetes.AllowUserToOrderColumns = True
        Me.DgvPaquetes.AllowUserToResizeColumns = False
        Me.DgvPaquetes.AllowUserToResizeRows = False
        Me.DgvPaquetes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgvPaquetes.BackgroundColor = System.Drawing.Color.White
        Me.DgvPaquetes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DgvPaquetes.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DgvPaquetes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DgvPaquetes.ColumnHeadersHeight = 30
        Me.DgvPaquetes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DgvPaquetes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.Column11, Me.Column12, Me.Column13})
        Me.DgvPaquetes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DgvPaquetes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DgvPaquetes.GridColor = System.Drawing.Color.Gainsboro
        Me.DgvPaquetes.Location = New System.Drawing.Point(12, 305)
        Me.DgvPaquetes.MultiSelect = False
        Me.DgvPaquetes.Name = "DgvPaquetes"
        Me.DgvPaquetes.ReadOnly = True
        Me.DgvPaquetes.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DgvPaquetes.RowHeadersVisible = False
        Me.DgvPaquetes.RowHeadersWidth = 24
        Me.DgvPaquetes.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DgvPaquetes.RowTemplate.Height = 17
        Me.DgvPaquetes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvPaquetes.Size = New System.Drawing.Size(915, 273)
        Me.DgvPaquetes.StandardTab = True
        Me.DgvPaquetes.TabIndex = 335
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn1.HeaderText = "Solicitud"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 72
        '
        'Column11
        '
        Me.Column11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column11.HeaderText = "Id Paquete"
        Me.Column11.MinimumWidth = 6
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.Width = 78
        '
        'Column12
        '
        Me.Column12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.Column12.HeaderText = "Status"
        Me.Column12.MinimumWidth = 6
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.Width = 62
        '
        'Column13
        '
        Me.Column13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column13.HeaderText = ""
        Me.Column13.MinimumWidth = 6
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 581)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1067, 22)
        Me.StatusStrip1.TabIndex = 337
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'BtnDescargarTodos
        '
        Me.BtnDescargarTodos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDescargarTodos.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BtnDescargarTodos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDescargarTodos.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.BtnDescargarTodos.FlatAppearance.BorderSize = 2
        Me.BtnDescargarTodos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BtnDescargarTodos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.BtnDescargarTodos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDescargarTodos.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDescargarTodos.ForeColor = System.Drawing.Color.White
        Me.BtnDescargarTodos.Location = New System.Drawing.Point(933, 360)
        Me.BtnDescargarTodos.Name = "BtnDescargarTodos"
        Me.BtnDescargarTodos.Size = New System.Drawing.Size(122, 49)
        Me.BtnDescargarTodos.TabIndex = 338
        Me.BtnDescargarTodos.Text = "3.- Descargar Todos"
        Me.BtnDescargarTodos.UseVisualStyleBackColor = False
        '
        'btnAbrirDirDescargas
        '
        Me.btnAbrirDirDescargas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbrirDirDescargas.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnAbrirDirDescargas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAbrirDirDescargas.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnAbrirDirDescargas.FlatAppearance.BorderSize = 2
        Me.btnAbrirDirDescargas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnAbrirDirDescargas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnAbrirDirDescargas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAbrirDirDescargas.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbrirDirDescargas.ForeColor = System.Drawing.Color.White
        Me.btnAbrirDirDescargas.Location = New System.Drawing.Point(933, 415)
        Me.btnAbrirDirDescargas.Name = "btnAbrirDirDescargas"
        Me.btnAbrirDirDescargas.Size = New System.Drawing.Size(122, 72)
        Me.btnAbrirDirDescargas.TabIndex = 339
        Me.btnAbrirDirDescargas.Text = "Abrir Directorio Descargas"
        Me.btnAbrirDirDescargas.UseVisualStyleBackColor = False
        '
        'ButtonVerificarTodo
        '
        Me.ButtonVerificarTodo.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.ButtonVerificarTodo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonVerificarTodo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.ButtonVerificarTodo.FlatAppearance.BorderSize = 2
        Me.ButtonVerificarTodo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.ButtonVerificarTodo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.ButtonVerificarTodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonVerificarTodo.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonVerificarTodo.ForeColor = System.Drawing.Color.White
        Me.ButtonVerificarTodo.Location = New System.Drawing.Point(933, 12)
        Me.ButtonVerificarTodo.Name = "ButtonVerificarTodo"
        Me.ButtonVerificarTodo.Size = New System.Drawing.Size(122, 38)
        Me.ButtonVerificarTodo.TabIndex = 340
        Me.ButtonVerificarTodo.Text = "Verificar Todo"
        Me.ButtonVerificarTodo.UseVisualStyleBackColor = False
        '
        'frmRecuperarDescargasWS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1067, 603)
        Me.Controls.Add(Me.ButtonVerificarTodo)
        Me.Controls.Add(Me.DgvPaquetes)
        Me.Controls.Add(Me.btnAbrirDirDescargas)
        Me.Controls.Add(Me.BtnDescargarTodos)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnEliminar)
        Me.Controls.Add(Me.dgvSolicitudes)
        Me.Controls.Add(Me.btnDescargar)
        Me.Controls.Add(Me.btnVerificarSolicitud)
        Me.Controls.Add(Me.btnGuardar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRecuperarDescargasWS"
        Me.Text = "Recupera Descargas"
        CType(Me.dgvSolicitudes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvPaquetes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGuardar As Button
    Friend WithEvents btnVerificarSolicitud As Button
    Friend WithEvents btnDescargar As Button
    Public WithEvents dgvSolicitudes As DataGridView
    Friend WithEvents btnEliminar As Button
    Public WithEvents DgvPaquetes As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents Column13 As DataGridViewTextBoxColumn
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents BtnDescargarTodos As Button
    Friend WithEvents btnAbrirDirDescargas As Button
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewCheckBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents ButtonVerificarTodo As Button
End Class

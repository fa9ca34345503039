<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmGeneraConsultaCFDIs
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeneraConsultaCFDIs))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxConsultarFacturasRecibidas = New System.Windows.Forms.CheckBox()
        Me.CheckBoxConsultarFacturasEmitidas = New System.Windows.Forms.CheckBox()
        Me.rbtRecibidas = New System.Windows.Forms.RadioButton()
        Me.rbtEmitidas = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.dtpInicial = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.dtpFinal = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxMetaData = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCFDI = New System.Windows.Forms.CheckBox()
        Me.rbtMetaData = New System.Windows.Forms.RadioButton()
        Me.rbtCFDI = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnGenerarSolicitud = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.GroupBox4)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 45)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(548, 236)
        Me.Panel2.TabIndex = 55
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxConsultarFacturasRecibidas)
        Me.GroupBox2.Controls.Add(Me.CheckBoxConsultarFacturasEmitidas)
        Me.GroupBox2.Controls.Add(Me.rbtRecibidas)
        Me.GroupBox2.Controls.Add(Me.rbtEmitidas)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(21, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(504, 64)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tipo de comprobantes"
        '
        'CheckBoxConsultarFacturasRecibidas
        '
        Me.CheckBoxConsultarFacturasRecibidas.AutoSize = True
        Me.CheckBoxConsultarFacturasRecibidas.Checked = True
        Me.CheckBoxConsultarFacturasRecibidas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxConsultarFacturasRecibidas.Location = New System.Drawing.Point(273, 21)
        Me.CheckBoxConsultarFacturasRecibidas.Name = "CheckBoxConsultarFacturasRecibidas"
        Me.CheckBoxConsultarFacturasRecibidas.Size = New System.Drawing.Size(231, 20)
        Me.CheckBoxConsultarFacturasRecibidas.TabIndex = 5
        Me.CheckBoxConsultarFacturasRecibidas.Text = "Consultar Facturas Recibidas"
        Me.CheckBoxConsultarFacturasRecibidas.UseVisualStyleBackColor = True
        '
        'CheckBoxConsultarFacturasEmitidas
        '
        Me.CheckBoxConsultarFacturasEmitidas.AutoSize = True
        Me.CheckBoxConsultarFacturasEmitidas.Checked = True
        Me.CheckBoxConsultarFacturasEmitidas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxConsultarFacturasEmitidas.Location = New System.Drawing.Point(19, 21)
        Me.CheckBoxConsultarFacturasEmitidas.Name = "CheckBoxConsultarFacturasEmitidas"
        Me.CheckBoxConsultarFacturasEmitidas.Size = New System.Drawing.Size(220, 20)
        Me.CheckBoxConsultarFacturasEmitidas.TabIndex = 4
        Me.CheckBoxConsultarFacturasEmitidas.Text = "Consultar Facturas Emitidas"
        Me.CheckBoxConsultarFacturasEmitidas.UseVisualStyleBackColor = True
        '
        'rbtRecibidas
        '
        Me.rbtRecibidas.AutoSize = True
        Me.rbtRecibidas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtRecibidas.Location = New System.Drawing.Point(273, 38)
        Me.rbtRecibidas.Name = "rbtRecibidas"
        Me.rbtRecibidas.Size = New System.Drawing.Size(202, 20)
        Me.rbtRecibidas.TabIndex = 5
        Me.rbtRecibidas.Text = "Consultar Facturas Recibidas"
        Me.rbtRecibidas.UseVisualStyleBackColor = True
        Me.rbtRecibidas.Visible = False
        '
        'rbtEmitidas
        '
        Me.rbtEmitidas.AutoSize = True
        Me.rbtEmitidas.Checked = True
        Me.rbtEmitidas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtEmitidas.Location = New System.Drawing.Point(19, 38)
        Me.rbtEmitidas.Name = "rbtEmitidas"
        Me.rbtEmitidas.Size = New System.Drawing.Size(192, 20)
        Me.rbtEmitidas.TabIndex = 4
        Me.rbtEmitidas.TabStop = True
        Me.rbtEmitidas.Text = "Consultar Facturas Emitidas"
        Me.rbtEmitidas.UseVisualStyleBackColor = True
        Me.rbtEmitidas.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.dtpInicial)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.label2)
        Me.GroupBox4.Controls.Add(Me.dtpFinal)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(21, 148)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(504, 80)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Fechas"
        '
        'dtpInicial
        '
        Me.dtpInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInicial.Location = New System.Drawing.Point(19, 44)
        Me.dtpInicial.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.dtpInicial.Name = "dtpInicial"
        Me.dtpInicial.Size = New System.Drawing.Size(137, 22)
        Me.dtpInicial.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Fecha Inicial:"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(280, 25)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(81, 16)
        Me.label2.TabIndex = 27
        Me.label2.Text = "Fecha Final:"
        '
        'dtpFinal
        '
        Me.dtpFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFinal.Location = New System.Drawing.Point(283, 44)
        Me.dtpFinal.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.dtpFinal.Name = "dtpFinal"
        Me.dtpFinal.Size = New System.Drawing.Size(137, 22)
        Me.dtpFinal.TabIndex = 28
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxMetaData)
        Me.GroupBox3.Controls.Add(Me.CheckBoxCFDI)
        Me.GroupBox3.Controls.Add(Me.rbtMetaData)
        Me.GroupBox3.Controls.Add(Me.rbtCFDI)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(21, 78)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(504, 64)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tipo de solicitud"
        '
        'CheckBoxMetaData
        '
        Me.CheckBoxMetaData.AutoSize = True
        Me.CheckBoxMetaData.Checked = True
        Me.CheckBoxMetaData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxMetaData.Location = New System.Drawing.Point(283, 26)
        Me.CheckBoxMetaData.Name = "CheckBoxMetaData"
        Me.CheckBoxMetaData.Size = New System.Drawing.Size(92, 20)
        Me.CheckBoxMetaData.TabIndex = 6
        Me.CheckBoxMetaData.Text = "Metadata"
        Me.CheckBoxMetaData.UseVisualStyleBackColor = True
        '
        'CheckBoxCFDI
        '
        Me.CheckBoxCFDI.AutoSize = True
        Me.CheckBoxCFDI.Checked = True
        Me.CheckBoxCFDI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCFDI.Location = New System.Drawing.Point(19, 27)
        Me.CheckBoxCFDI.Name = "CheckBoxCFDI"
        Me.CheckBoxCFDI.Size = New System.Drawing.Size(61, 20)
        Me.CheckBoxCFDI.TabIndex = 5
        Me.CheckBoxCFDI.Text = "CFDI"
        Me.CheckBoxCFDI.UseVisualStyleBackColor = True
        '
        'rbtMetaData
        '
        Me.rbtMetaData.AutoSize = True
        Me.rbtMetaData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtMetaData.Location = New System.Drawing.Point(402, 25)
        Me.rbtMetaData.Name = "rbtMetaData"
        Me.rbtMetaData.Size = New System.Drawing.Size(83, 20)
        Me.rbtMetaData.TabIndex = 5
        Me.rbtMetaData.Text = "Metadata"
        Me.rbtMetaData.UseVisualStyleBackColor = True
        Me.rbtMetaData.Visible = False
        '
        'rbtCFDI
        '
        Me.rbtCFDI.AutoSize = True
        Me.rbtCFDI.Checked = True
        Me.rbtCFDI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtCFDI.Location = New System.Drawing.Point(140, 26)
        Me.rbtCFDI.Name = "rbtCFDI"
        Me.rbtCFDI.Size = New System.Drawing.Size(56, 20)
        Me.rbtCFDI.TabIndex = 4
        Me.rbtCFDI.TabStop = True
        Me.rbtCFDI.Text = "CFDI"
        Me.rbtCFDI.UseVisualStyleBackColor = True
        Me.rbtCFDI.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.ForeColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(548, 45)
        Me.Panel1.TabIndex = 332
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(114, 30)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 56
        Me.PictureBox1.TabStop = False
        '
        'btnGenerarSolicitud
        '
        Me.btnGenerarSolicitud.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnGenerarSolicitud.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGenerarSolicitud.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnGenerarSolicitud.FlatAppearance.BorderSize = 2
        Me.btnGenerarSolicitud.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnGenerarSolicitud.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnGenerarSolicitud.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGenerarSolicitud.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenerarSolicitud.ForeColor = System.Drawing.Color.White
        Me.btnGenerarSolicitud.Location = New System.Drawing.Point(378, 288)
        Me.btnGenerarSolicitud.Name = "btnGenerarSolicitud"
        Me.btnGenerarSolicitud.Size = New System.Drawing.Size(153, 38)
        Me.btnGenerarSolicitud.TabIndex = 333
        Me.btnGenerarSolicitud.Text = "Generar Solicitud"
        Me.btnGenerarSolicitud.UseVisualStyleBackColor = False
        '
        'btnCancelar
        '
        Me.btnCancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancelar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnCancelar.FlatAppearance.BorderSize = 2
        Me.btnCancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.btnCancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelar.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.ForeColor = System.Drawing.Color.White
        Me.btnCancelar.Location = New System.Drawing.Point(21, 287)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(122, 38)
        Me.btnCancelar.TabIndex = 335
        Me.btnCancelar.Text = "Cerrar"
        Me.btnCancelar.UseVisualStyleBackColor = False
        '
        'frmGeneraConsultaCFDIs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(548, 332)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnGenerarSolicitud)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGeneraConsultaCFDIs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generar Solicitud"
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel2 As Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rbtRecibidas As RadioButton
    Friend WithEvents rbtEmitidas As RadioButton
    Friend WithEvents GroupBox4 As GroupBox
    Private WithEvents dtpInicial As DateTimePicker
    Private WithEvents Label4 As Label
    Private WithEvents label2 As Label
    Private WithEvents dtpFinal As DateTimePicker
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents rbtMetaData As RadioButton
    Friend WithEvents rbtCFDI As RadioButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnGenerarSolicitud As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnCancelar As Button
    Friend WithEvents CheckBoxMetaData As CheckBox
    Friend WithEvents CheckBoxCFDI As CheckBox
    Friend WithEvents CheckBoxConsultarFacturasRecibidas As CheckBox
    Friend WithEvents CheckBoxConsultarFacturasEmitidas As CheckBox
End Class

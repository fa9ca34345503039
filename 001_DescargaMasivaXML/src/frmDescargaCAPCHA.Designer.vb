<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDescargaCAPCHA
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDescargaCAPCHA))
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.txtCaptcha = New System.Windows.Forms.TextBox()
        Me.PictureBoxCaptcha = New System.Windows.Forms.PictureBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.btnIngresar = New System.Windows.Forms.Button()
        Me.panelFechaEmision = New System.Windows.Forms.Panel()
        Me.txtFechaFin = New System.Windows.Forms.DateTimePicker()
        Me.txtRfcFiltro = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFechaIni = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboEstado = New System.Windows.Forms.ComboBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtFolioFiscal = New System.Windows.Forms.TextBox()
        Me.rbtFechaEmision = New System.Windows.Forms.RadioButton()
        Me.rbtFolioFiscal = New System.Windows.Forms.RadioButton()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbtEmitidos = New System.Windows.Forms.RadioButton()
        Me.rbtRecibidos = New System.Windows.Forms.RadioButton()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.txtDirQRS = New System.Windows.Forms.TextBox()
        Me.rbtQR = New System.Windows.Forms.RadioButton()
        Me.btnExaminarDirQR = New System.Windows.Forms.Button()
        Me.picCBB = New System.Windows.Forms.PictureBox()
        Me._wbSat = New System.Windows.Forms.WebBrowser()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.groupBox1.SuspendLayout()
        CType(Me.PictureBoxCaptcha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelFechaEmision.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        CType(Me.picCBB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.btnRefresh)
        Me.groupBox1.Controls.Add(Me.txtCaptcha)
        Me.groupBox1.Controls.Add(Me.PictureBoxCaptcha)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.btnIngresar)
        Me.groupBox1.Location = New System.Drawing.Point(399, 5)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(240, 292)
        Me.groupBox1.TabIndex = 1
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Log in   (Clave CIEC)"
        '
        'btnRefresh
        '
        Me.btnRefresh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRefresh.FlatAppearance.BorderSize = 0
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.Location = New System.Drawing.Point(194, 101)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(40, 36)
        Me.btnRefresh.TabIndex = 49
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'txtCaptcha
        '
        Me.txtCaptcha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCaptcha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaptcha.Location = New System.Drawing.Point(48, 115)
        Me.txtCaptcha.Name = "txtCaptcha"
        Me.txtCaptcha.Size = New System.Drawing.Size(140, 22)
        Me.txtCaptcha.TabIndex = 2
        Me.txtCaptcha.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBoxCaptcha
        '
        Me.PictureBoxCaptcha.Location = New System.Drawing.Point(15, 19)
        Me.PictureBoxCaptcha.Name = "PictureBoxCaptcha"
        Me.PictureBoxCaptcha.Size = New System.Drawing.Size(207, 71)
        Me.PictureBoxCaptcha.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxCaptcha.TabIndex = 18
        Me.PictureBoxCaptcha.TabStop = False
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(95, 99)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(47, 13)
        Me.label3.TabIndex = 7
        Me.label3.Text = "Captcha"
        '
        'btnIngresar
        '
        Me.btnIngresar.BackColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(126, Byte), Integer))
        Me.btnIngresar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIngresar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIngresar.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIngresar.ForeColor = System.Drawing.Color.White
        Me.btnIngresar.Location = New System.Drawing.Point(15, 158)
        Me.btnIngresar.Name = "btnIngresar"
        Me.btnIngresar.Size = New System.Drawing.Size(207, 128)
        Me.btnIngresar.TabIndex = 48
        Me.btnIngresar.Text = "Descargar"
        Me.btnIngresar.UseVisualStyleBackColor = False
        '
        'panelFechaEmision
        '
        Me.panelFechaEmision.Controls.Add(Me.txtFechaFin)
        Me.panelFechaEmision.Controls.Add(Me.txtRfcFiltro)
        Me.panelFechaEmision.Controls.Add(Me.Label1)
        Me.panelFechaEmision.Controls.Add(Me.txtFechaIni)
        Me.panelFechaEmision.Controls.Add(Me.Label2)
        Me.panelFechaEmision.Controls.Add(Me.cboEstado)
        Me.panelFechaEmision.Controls.Add(Me.label6)
        Me.panelFechaEmision.Controls.Add(Me.Label8)
        Me.panelFechaEmision.Location = New System.Drawing.Point(12, 156)
        Me.panelFechaEmision.Name = "panelFechaEmision"
        Me.panelFechaEmision.Size = New System.Drawing.Size(371, 95)
        Me.panelFechaEmision.TabIndex = 47
        '
        'txtFechaFin
        '
        Me.txtFechaFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.txtFechaFin.Location = New System.Drawing.Point(131, 25)
        Me.txtFechaFin.Name = "txtFechaFin"
        Me.txtFechaFin.Size = New System.Drawing.Size(100, 20)
        Me.txtFechaFin.TabIndex = 22
        '
        'txtRfcFiltro
        '
        Me.txtRfcFiltro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRfcFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRfcFiltro.Location = New System.Drawing.Point(12, 68)
        Me.txtRfcFiltro.Name = "txtRfcFiltro"
        Me.txtRfcFiltro.Size = New System.Drawing.Size(146, 20)
        Me.txtRfcFiltro.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Del dia:"
        '
        'txtFechaIni
        '
        Me.txtFechaIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.txtFechaIni.Location = New System.Drawing.Point(12, 25)
        Me.txtFechaIni.Name = "txtFechaIni"
        Me.txtFechaIni.Size = New System.Drawing.Size(100, 20)
        Me.txtFechaIni.TabIndex = 21
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(9, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 15)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "RFC Emisor"
        '
        'cboEstado
        '
        Me.cboEstado.FormattingEnabled = True
        Me.cboEstado.Items.AddRange(New Object() {"Seleccione un valor...", "Cancelado", "Vigente"})
        Me.cboEstado.Location = New System.Drawing.Point(164, 67)
        Me.cboEstado.Name = "cboEstado"
        Me.cboEstado.Size = New System.Drawing.Size(198, 21)
        Me.cboEstado.TabIndex = 5
        Me.cboEstado.Text = "Seleccione un valor..."
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.label6.Location = New System.Drawing.Point(161, 51)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(146, 15)
        Me.label6.TabIndex = 11
        Me.label6.Text = "Estado del Comprobante"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(128, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 15)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Al dia:"
        '
        'txtFolioFiscal
        '
        Me.txtFolioFiscal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFolioFiscal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolioFiscal.Location = New System.Drawing.Point(24, 106)
        Me.txtFolioFiscal.Name = "txtFolioFiscal"
        Me.txtFolioFiscal.Size = New System.Drawing.Size(350, 20)
        Me.txtFolioFiscal.TabIndex = 46
        '
        'rbtFechaEmision
        '
        Me.rbtFechaEmision.AutoSize = True
        Me.rbtFechaEmision.Checked = True
        Me.rbtFechaEmision.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtFechaEmision.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbtFechaEmision.Location = New System.Drawing.Point(12, 131)
        Me.rbtFechaEmision.Name = "rbtFechaEmision"
        Me.rbtFechaEmision.Size = New System.Drawing.Size(132, 19)
        Me.rbtFechaEmision.TabIndex = 45
        Me.rbtFechaEmision.TabStop = True
        Me.rbtFechaEmision.Text = "Fecha de Emisión *"
        Me.rbtFechaEmision.UseVisualStyleBackColor = True
        '
        'rbtFolioFiscal
        '
        Me.rbtFolioFiscal.AutoSize = True
        Me.rbtFolioFiscal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtFolioFiscal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbtFolioFiscal.Location = New System.Drawing.Point(12, 83)
        Me.rbtFolioFiscal.Name = "rbtFolioFiscal"
        Me.rbtFolioFiscal.Size = New System.Drawing.Size(95, 19)
        Me.rbtFolioFiscal.TabIndex = 44
        Me.rbtFolioFiscal.Text = "Folio Fiscal *"
        Me.rbtFolioFiscal.UseVisualStyleBackColor = True
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.rbtEmitidos)
        Me.groupBox2.Controls.Add(Me.rbtRecibidos)
        Me.groupBox2.Location = New System.Drawing.Point(12, 5)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(254, 72)
        Me.groupBox2.TabIndex = 41
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Parámetros consulta"
        '
        'rbtEmitidos
        '
        Me.rbtEmitidos.AutoSize = True
        Me.rbtEmitidos.Checked = True
        Me.rbtEmitidos.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtEmitidos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbtEmitidos.Location = New System.Drawing.Point(9, 22)
        Me.rbtEmitidos.Name = "rbtEmitidos"
        Me.rbtEmitidos.Size = New System.Drawing.Size(185, 19)
        Me.rbtEmitidos.TabIndex = 6
        Me.rbtEmitidos.TabStop = True
        Me.rbtEmitidos.Text = "Consultar Facturas Emitidas"
        Me.rbtEmitidos.UseVisualStyleBackColor = True
        '
        'rbtRecibidos
        '
        Me.rbtRecibidos.AutoSize = True
        Me.rbtRecibidos.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtRecibidos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbtRecibidos.Location = New System.Drawing.Point(9, 47)
        Me.rbtRecibidos.Name = "rbtRecibidos"
        Me.rbtRecibidos.Size = New System.Drawing.Size(192, 19)
        Me.rbtRecibidos.TabIndex = 5
        Me.rbtRecibidos.Text = "Consultar Facturas Recibidas"
        Me.rbtRecibidos.UseVisualStyleBackColor = True
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLog.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLog.ForeColor = System.Drawing.Color.Black
        Me.txtLog.Location = New System.Drawing.Point(12, 303)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Size = New System.Drawing.Size(1214, 264)
        Me.txtLog.TabIndex = 49
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 573)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1234, 23)
        Me.ProgressBar1.TabIndex = 50
        Me.ProgressBar1.Visible = False
        '
        'txtDirQRS
        '
        Me.txtDirQRS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDirQRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDirQRS.Location = New System.Drawing.Point(24, 277)
        Me.txtDirQRS.Name = "txtDirQRS"
        Me.txtDirQRS.Size = New System.Drawing.Size(312, 20)
        Me.txtDirQRS.TabIndex = 52
        '
        'rbtQR
        '
        Me.rbtQR.AutoSize = True
        Me.rbtQR.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtQR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbtQR.Location = New System.Drawing.Point(12, 254)
        Me.rbtQR.Name = "rbtQR"
        Me.rbtQR.Size = New System.Drawing.Size(89, 19)
        Me.rbtQR.TabIndex = 51
        Me.rbtQR.Text = "QR Codes *"
        Me.rbtQR.UseVisualStyleBackColor = True
        '
        'btnExaminarDirQR
        '
        Me.btnExaminarDirQR.Location = New System.Drawing.Point(342, 274)
        Me.btnExaminarDirQR.Name = "btnExaminarDirQR"
        Me.btnExaminarDirQR.Size = New System.Drawing.Size(32, 23)
        Me.btnExaminarDirQR.TabIndex = 53
        Me.btnExaminarDirQR.Text = "..."
        Me.btnExaminarDirQR.UseVisualStyleBackColor = True
        '
        'picCBB
        '
        Me.picCBB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picCBB.Location = New System.Drawing.Point(1093, 5)
        Me.picCBB.Name = "picCBB"
        Me.picCBB.Size = New System.Drawing.Size(133, 125)
        Me.picCBB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCBB.TabIndex = 55
        Me.picCBB.TabStop = False
        Me.picCBB.Visible = False
        '
        '_wbSat
        '
        Me._wbSat.Location = New System.Drawing.Point(1128, 27)
        Me._wbSat.MinimumSize = New System.Drawing.Size(20, 20)
        Me._wbSat.Name = "_wbSat"
        Me._wbSat.ScriptErrorsSuppressed = True
        Me._wbSat.Size = New System.Drawing.Size(94, 54)
        Me._wbSat.TabIndex = 56
        Me._wbSat.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(657, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(414, 117)
        Me.PictureBox1.TabIndex = 57
        Me.PictureBox1.TabStop = False
        '
        'frmDescargaCAPCHA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1234, 596)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me._wbSat)
        Me.Controls.Add(Me.picCBB)
        Me.Controls.Add(Me.btnExaminarDirQR)
        Me.Controls.Add(Me.txtDirQRS)
        Me.Controls.Add(Me.rbtQR)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.panelFechaEmision)
        Me.Controls.Add(Me.txtFolioFiscal)
        Me.Controls.Add(Me.rbtFechaEmision)
        Me.Controls.Add(Me.rbtFolioFiscal)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDescargaCAPCHA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = el_user
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        CType(Me.PictureBoxCaptcha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelFechaEmision.ResumeLayout(False)
        Me.panelFechaEmision.PerformLayout()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        CType(Me.picCBB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents txtCaptcha As System.Windows.Forms.TextBox
    Private WithEvents PictureBoxCaptcha As System.Windows.Forms.PictureBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents btnIngresar As System.Windows.Forms.Button
    Friend WithEvents panelFechaEmision As System.Windows.Forms.Panel
    Private WithEvents txtFechaFin As System.Windows.Forms.DateTimePicker
    Private WithEvents txtRfcFiltro As System.Windows.Forms.TextBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents txtFechaIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents cboEstado As System.Windows.Forms.ComboBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents txtFolioFiscal As System.Windows.Forms.TextBox
    Friend WithEvents rbtFechaEmision As System.Windows.Forms.RadioButton
    Friend WithEvents rbtFolioFiscal As System.Windows.Forms.RadioButton
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents rbtEmitidos As System.Windows.Forms.RadioButton
    Private WithEvents rbtRecibidos As System.Windows.Forms.RadioButton
    Private WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Private WithEvents txtDirQRS As System.Windows.Forms.TextBox
    Friend WithEvents rbtQR As System.Windows.Forms.RadioButton
    Friend WithEvents btnExaminarDirQR As System.Windows.Forms.Button
    Friend WithEvents picCBB As System.Windows.Forms.PictureBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents _wbSat As WebBrowser
    Friend WithEvents PictureBox1 As PictureBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtRFC = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BtnBuscarCER = New System.Windows.Forms.Button()
        Me.BtnEnviar = New System.Windows.Forms.Button()
        Me.BtnBuscarKEY = New System.Windows.Forms.Button()
        Me.TxtPassphrase = New System.Windows.Forms.TextBox()
        Me.TxtLlavePrivada = New System.Windows.Forms.TextBox()
        Me.TxtCertificado = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.ForeColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(667, 56)
        Me.Panel1.TabIndex = 66
        '
        'TxtRFC
        '
        Me.TxtRFC.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TxtRFC.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRFC.Location = New System.Drawing.Point(55, 350)
        Me.TxtRFC.Name = "TxtRFC"
        Me.TxtRFC.ReadOnly = True
        Me.TxtRFC.Size = New System.Drawing.Size(549, 25)
        Me.TxtRFC.TabIndex = 80
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(51, 328)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 19)
        Me.Label5.TabIndex = 79
        Me.Label5.Text = "RFC:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(19, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(205, 24)
        Me.Label4.TabIndex = 78
        Me.Label4.Text = "Acceso con e.firma"
        '
        'BtnBuscarCER
        '
        Me.BtnBuscarCER.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnBuscarCER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBuscarCER.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBuscarCER.Location = New System.Drawing.Point(502, 146)
        Me.BtnBuscarCER.Name = "BtnBuscarCER"
        Me.BtnBuscarCER.Size = New System.Drawing.Size(102, 39)
        Me.BtnBuscarCER.TabIndex = 77
        Me.BtnBuscarCER.Text = "Buscar"
        Me.BtnBuscarCER.UseVisualStyleBackColor = True
        '
        'BtnEnviar
        '
        Me.BtnEnviar.BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.BtnEnviar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnEnviar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEnviar.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEnviar.ForeColor = System.Drawing.Color.White
        Me.BtnEnviar.Location = New System.Drawing.Point(502, 386)
        Me.BtnEnviar.Name = "BtnEnviar"
        Me.BtnEnviar.Size = New System.Drawing.Size(102, 39)
        Me.BtnEnviar.TabIndex = 76
        Me.BtnEnviar.Text = "Enviar"
        Me.BtnEnviar.UseVisualStyleBackColor = False
        '
        'BtnBuscarKEY
        '
        Me.BtnBuscarKEY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnBuscarKEY.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBuscarKEY.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBuscarKEY.Location = New System.Drawing.Point(502, 209)
        Me.BtnBuscarKEY.Name = "BtnBuscarKEY"
        Me.BtnBuscarKEY.Size = New System.Drawing.Size(102, 39)
        Me.BtnBuscarKEY.TabIndex = 75
        Me.BtnBuscarKEY.Text = "Buscar"
        Me.BtnBuscarKEY.UseVisualStyleBackColor = True
        '
        'TxtPassphrase
        '
        Me.TxtPassphrase.BackColor = System.Drawing.Color.White
        Me.TxtPassphrase.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPassphrase.Location = New System.Drawing.Point(55, 286)
        Me.TxtPassphrase.Name = "TxtPassphrase"
        Me.TxtPassphrase.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.TxtPassphrase.Size = New System.Drawing.Size(549, 25)
        Me.TxtPassphrase.TabIndex = 74
        '
        'TxtLlavePrivada
        '
        Me.TxtLlavePrivada.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TxtLlavePrivada.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLlavePrivada.Location = New System.Drawing.Point(55, 217)
        Me.TxtLlavePrivada.Name = "TxtLlavePrivada"
        Me.TxtLlavePrivada.Size = New System.Drawing.Size(430, 25)
        Me.TxtLlavePrivada.TabIndex = 73
        '
        'TxtCertificado
        '
        Me.TxtCertificado.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TxtCertificado.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCertificado.Location = New System.Drawing.Point(55, 154)
        Me.TxtCertificado.Name = "TxtCertificado"
        Me.TxtCertificado.Size = New System.Drawing.Size(430, 25)
        Me.TxtCertificado.TabIndex = 72
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.label3.Location = New System.Drawing.Point(51, 264)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(232, 19)
        Me.label3.TabIndex = 71
        Me.label3.Text = "Contraseña de clave privada:"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.label2.Location = New System.Drawing.Point(51, 195)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(164, 19)
        Me.label2.TabIndex = 70
        Me.label2.Text = "Clave privada (.key):"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.label1.Location = New System.Drawing.Point(51, 132)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(140, 19)
        Me.label1.TabIndex = 69
        Me.label1.Text = "Certificado (.cer):"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(159, 53)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 54
        Me.PictureBox1.TabStop = False
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(667, 455)
        Me.Controls.Add(Me.TxtRFC)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BtnBuscarCER)
        Me.Controls.Add(Me.BtnEnviar)
        Me.Controls.Add(Me.BtnBuscarKEY)
        Me.Controls.Add(Me.TxtPassphrase)
        Me.Controls.Add(Me.TxtLlavePrivada)
        Me.Controls.Add(Me.TxtCertificado)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Panel
    Private WithEvents TxtRFC As TextBox
    Private WithEvents Label5 As Label
    Private WithEvents Label4 As Label
    Private WithEvents BtnBuscarCER As Button
    Private WithEvents BtnEnviar As Button
    Private WithEvents BtnBuscarKEY As Button
    Private WithEvents TxtPassphrase As TextBox
    Private WithEvents TxtLlavePrivada As TextBox
    Private WithEvents TxtCertificado As TextBox
    Private WithEvents label3 As Label
    Private WithEvents label2 As Label
    Private WithEvents label1 As Label
    Friend WithEvents PictureBox1 As PictureBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenu))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnDescargas = New System.Windows.Forms.ToolStripButton()
        Me.btnEFirma = New System.Windows.Forms.ToolStripButton()
        Me.btnSalir = New System.Windows.Forms.ToolStripButton()
        Me.lblRFCAutenticado = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnDescargas, Me.btnEFirma, Me.btnSalir, Me.lblRFCAutenticado})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1080, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnDescargas
        '
        Me.btnDescargas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDescargas.Name = "btnDescargas"
        Me.btnDescargas.Size = New System.Drawing.Size(70, 22)
        Me.btnDescargas.Text = "Descargas"
        Me.btnDescargas.ToolTipText = "Solicitudes y descargas de CFDI"
        '
        'btnEFirma
        '
        Me.btnEFirma.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEFirma.Name = "btnEFirma"
        Me.btnEFirma.Size = New System.Drawing.Size(50, 22)
        Me.btnEFirma.Text = "e.firma"
        Me.btnEFirma.ToolTipText = "Certificado y llave privada de la e.firma"
        '
        'btnSalir
        '
        Me.btnSalir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(40, 22)
        Me.btnSalir.Text = "Salir"
        '
        'lblRFCAutenticado
        '
        Me.lblRFCAutenticado.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblRFCAutenticado.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRFCAutenticado.Name = "lblRFCAutenticado"
        Me.lblRFCAutenticado.Size = New System.Drawing.Size(110, 22)
        Me.lblRFCAutenticado.Text = "RFC Autenticado: "
        Me.lblRFCAutenticado.ToolTipText = "Usuario Activo"
        '
        'FrmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1080, 640)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FrmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ValriTra - Descarga Masiva de CFDI"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnDescargas As ToolStripButton
    Friend WithEvents btnEFirma As ToolStripButton
    Friend WithEvents btnSalir As ToolStripButton
    Friend WithEvents lblRFCAutenticado As ToolStripLabel
End Class

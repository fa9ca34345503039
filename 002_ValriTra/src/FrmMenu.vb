''' <summary>
''' Ventana principal (contenedor MDI) que frmCatalogoEmpresas abre con la empresa elegida.
''' </summary>
Public Class FrmMenu

    Private Sub FrmMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Abre la pantalla de descargas al iniciar, con el mismo manejador que su botón; así corren
        ' también los modos AUTOMATICO y AUTODESCARGA.
        btnDescargas.PerformClick()
    End Sub

    Private Sub btnDescargas_Click(sender As Object, e As EventArgs) Handles btnDescargas.Click
        frmRecuperarDescargasWS.MdiParent = Me
        frmRecuperarDescargasWS.WindowState = FormWindowState.Maximized
        frmRecuperarDescargasWS.Show()
    End Sub

    Private Sub btnEFirma_Click(sender As Object, e As EventArgs) Handles btnEFirma.Click
        frmLogin.ShowDialog()
    End Sub

    ''' <summary>
    ''' End detiene el proceso de inmediato, sin eventos de cierre.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        End
    End Sub
End Class

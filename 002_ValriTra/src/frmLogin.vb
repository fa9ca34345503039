Imports ValriTra.MibeRex

Public Class frmLogin

    Private ReadOnly NombreCSD As String
    Private ReadOnly NombreKEY As String

    Private ReadOnly Utils As New UtilsWsSat

    Private Sub BtnBuscarCER_Click(sender As Object, e As EventArgs) Handles BtnBuscarCER.Click
        BuscarCSD()
    End Sub

    Private Sub BtnBuscarKEY_Click(sender As Object, e As EventArgs) Handles BtnBuscarKEY.Click
        BuscarKEY()
    End Sub

    Private Sub BtnEnviar_Click(sender As Object, e As EventArgs) Handles BtnEnviar.Click
        Try
            ' The form closes only when ValidarCSD returns True for the chosen certificate path,
            ' key path and passphrase; a False result leaves it open without any message.
            If ValidarCSD(DirCSD, DirKEY, TxtPassphrase.Text) Then
                Me.Close()
            End If
        Catch ex As Exception
            ' Any exception raised during validation is shown under the application's product
            ' name, and the form stays open for another try.
            MessageBox.Show(ex.Message, Application.ProductName)
        End Try
    End Sub

    Private Sub BuscarCSD()
        Dim oFd As New OpenFileDialog

        With oFd
            .Title = "Seleccionar Certificado de Sellos"
            .Filter = "Sertificado de Sellos (*.cer)|*.cer"
            .Multiselect = False
            ' Cancelling the dialog leaves DirCSD and the text box unchanged, so an earlier choice
            ' survives.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                DirCSD = .FileName
                ' Only the file name is displayed; the full path stays in DirCSD for validation.
                TxtCertificado.Text = IO.Path.GetFileName(DirCSD)
            End If
        End With
    End Sub

    Private Sub BuscarKEY()
        Dim oFd As New OpenFileDialog

        With oFd
            .Title = "Seleccionar Llave Privada"
            .Filter = "Llave Privada (*.key)|*.key"
            .Multiselect = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                DirKEY = .FileName
                ' As with the certificate, the full key path is kept in DirKEY while the box shows
                ' just the name.
                TxtLlavePrivada.Text = IO.Path.GetFileName(DirKEY)
            End If
        End With
    End Sub

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class

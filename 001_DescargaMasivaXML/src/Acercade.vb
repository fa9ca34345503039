Partial Public NotInheritable Class Acercade

    ''' <summary>
    ''' Replaces the designer's placeholder texts with values from the assembly attributes each time
    ''' the dialog loads, so the dialog follows the project's assembly info.
    ''' </summary>
    Private Sub Acercade_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Inicializar el texto de todo el cuadro de diálogo en tiempo de ejecución basándose
        '  en la información del ensamblado de la aplicación

        ' Título del formulario
        Dim ApplicationTitle As String
        ' An empty Title attribute falls back to the assembly file name without its extension.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("Acerca de {0}", ApplicationTitle)
        ' Inicializar todas las etiquetas de texto restantes en tiempo de ejecución
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Versión {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    ''' <summary>
    ''' Esc also closes the dialog, because this button is the form's CancelButton and its
    ''' DialogResult is Cancel.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub LabelProductName_Click(sender As Object, e As EventArgs) Handles LabelProductName.Click

    End Sub

    Private Sub TextBoxDescription_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescription.TextChanged

    End Sub

    Private Sub LabelVersion_Click(sender As Object, e As EventArgs) Handles LabelVersion.Click

    End Sub
End Class

''' <summary>
''' Acts as the MDI parent shown after login. On load it displays the authenticated RFC taken from
''' the el_user global, then simulates a click on the first toolbar button so that frmDescargaCAPCHA
''' opens maximized inside it. The other wired buttons either show the Acercade dialog modally or
''' end the process, and closing this window exits the application.
''' </summary>
Public Class frmMenu

    Dim Total_XML As String = ""
    Dim Emisor_XML As String = ""
    Dim Receptor_XML As String = ""
    Dim UUID_XML As String = ""

    Private Sub frmMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the menu ends the whole application, so no other open form keeps the process
        ' running. A close that Application.Exit itself started needs no second call.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub

    Private Sub frmMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' el_user is expected to be set by the login step before this form loads; if it is
        ' Nothing, the label shows only the prefix.
        ToolStripLabel1.Text = "RFC Autenticado: " & el_user
        ' PerformClick runs ToolStripButton1_Click, so the download child opens as soon as the
        ' menu appears.
        ToolStripButton1.PerformClick()
    End Sub

    Sub CerrarForms()
        For Each f As Form In Me.MdiChildren
            f.Close()
        Next
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' This is the default form instance, so repeated clicks reuse one window; MdiParent is set
        ' before Show so the form opens inside this one.
        frmDescargaCAPCHA.MdiParent = Me
        frmDescargaCAPCHA.WindowState = FormWindowState.Maximized
        frmDescargaCAPCHA.Show()
    End Sub

    Private Sub SalirToolStripMenuItem_Click(sender As Object, e As EventArgs)
        terminarApp()
    End Sub

    Private Sub terminarApp()
        frmLogin.Close()
        Me.Close()
        Application.Exit()
    End Sub
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
    End Sub
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub AcercaDeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Acercade.ShowDialog()
    End Sub
    Private Sub DescargarXMLToolStripMenuItem_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' The End statement stops the process at once, and FormClosing handlers do not run.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        End
    End Sub

    Private Sub ToolStripButton3_Click_2(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ' ShowDialog blocks the menu until the dialog is closed.
        Acercade.ShowDialog()
    End Sub

    Private Sub ToolStripButton4_Click_1(sender As Object, e As EventArgs)
    End Sub
    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub
End Class

Imports System.Text.RegularExpressions
Imports System.IO
Imports MySql.Data.MySqlClient
Imports ValriTra.MibeRex

''' <summary>
''' Lets the user view and save one company's row in tb_empresas, keyed by the shared codEmpresa. On
''' load it checks the server connection and fills the RFC, business name and decrypted CIEC from
''' the database. It then falls back to the contributor's global RFC, name and certificate values
''' when any box is empty or the authenticated RFC differs. The browse buttons keep full file paths
''' in DirCSD and DirKEY. Guardar checks the RFC and required fields, validates the certificate
''' pair, and then inserts a row with a gap-filling id or updates the existing one, refreshing
''' frmCatalogoEmpresas either way.
''' </summary>
Public Class frmConfigEmpresa

    Private ReadOnly NombreCSD As String
    Private ReadOnly NombreKEY As String
    Private ReadOnly Utils As New UtilsWsSat
    ''' <summary>
    ''' Shared by MostrarDatosEmpresa and nuevoID, so calling nuevoID replaces whatever the display
    ''' query had loaded.
    ''' </summary>
    Private DataSet As DataSet

    Private Sub frmConfigEmpresa_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load
        If ConexionConServidor() = True Then
            LimpiarCajas(Me.Controls)
            MostrarDatosEmpresa()
            ' MostrarDatosEmpresa never fills the certificate, key or password boxes, so those
            ' must already hold text for this fallback to be skipped.
            If RFCAutenticado <> RFC_Contribuyente Or Len(txtRFC.Text) = 0 Or Len(txtRazonSocial.Text) = 0 _
                Or Len(txtDirCER.Text) = 0 Or Len(txtDirKey.Text) = 0 Or Len(txtPassKey.Text) = 0 Then
                ' The certificate and key boxes get the full paths here, whereas the browse
                ' dialogs show only file names.
                txtRFC.Text = RFC_Contribuyente
                txtRazonSocial.Text = Nombre_Contribuyente
                txtDirCER.Text = Fiel_Cer
                txtDirKey.Text = Fiel_Key
                txtPassKey.Text = Fiel_Password
                ' Guardar valida la e.firma con las rutas de DirCSD/DirKEY, como tras elegir los archivos.
                DirCSD = Fiel_Cer
                DirKEY = Fiel_Key
            End If
        Else
            MessageBox.Show("No se pudo conectar con el servidor de datos.", APPname,
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    'Visualización de los datos almacenados en la BD
    Private Sub MostrarDatosEmpresa()
        Try
            ' This first query only tests whether a row exists; the row's data is read by the
            ' second query.
            Dim Result As String = BDDExecuteReader("SELECT * FROM tb_empresas WHERE id_empresa=" & codEmpresa,
                                                    MiBaseDeDatos)
            ' In VB a String compared with Nothing also equals "", so an empty reply is treated as
            ' no row and the boxes are cleared.
            If Result <> Nothing Then
                DataSet = CargarDataSet("SELECT * FROM tb_empresas WHERE id_empresa=" & codEmpresa, "tb_empresas",
                                        MiBaseDeDatos)
                If DataSet.Tables(0).Rows.Count > 0 Then
                    ' If several rows came back, each overwrites the boxes, so the last row's
                    ' values remain.
                    For i As Integer = 0 To DataSet.Tables(0).Rows.Count - 1
                        If DataSet.Tables(0).Rows(i).Item("rfc") Is DBNull.Value Then
                            txtRFC.Text = ""
                        Else
                            txtRFC.Text = DataSet.Tables(0).Rows(i).Item("rfc")
                        End If

                        If DataSet.Tables(0).Rows(i).Item("razon_social") Is DBNull.Value Then
                            txtRazonSocial.Text = ""
                        Else
                            txtRazonSocial.Text = DataSet.Tables(0).Rows(i).Item("razon_social")
                        End If

                        If DataSet.Tables(0).Rows(i).Item("clave_ciec") Is DBNull.Value Then
                            txtClaveCIEC.Text = ""
                        Else
                            ' Stored encrypted by CifrarSecreto in Guardar, so the box shows the
                            ' readable value.
                            txtClaveCIEC.Text = DescifrarSecreto(DataSet.Tables(0).Rows(i).Item("clave_ciec"))
                        End If
                    Next
                End If
            Else
                LimpiarCajas(Me.Controls)
                txtRFC.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) _
        Handles btnGuardar.Click

        Dim MsgError As String
        MsgError = "Por favor complete los siguientes requisitos !" & Chr(10) & "-----------------------------"

        Dim MsgErrortmp, msg As String
        ' Kept as a baseline; if MsgError differs from it later, a required-field line was
        ' appended.
        MsgErrortmp = MsgError


        If txtRFC.Text <> String.Empty Then
            ' Strips every hyphen, so "ABC-010203-XY1" becomes "ABC010203XY1" before matching.
            Dim Aux_rfc = Replace(txtRFC.Text, "-", "", 1, -1, CompareMethod.Text)
            ' Accepts 3 or 4 uppercase letters or &, six digits, and an optional 3-character
            ' uppercase-or-digit suffix; "ABC010203XY1" passes here.
            If Not Regex.IsMatch(Aux_rfc.Trim, "^[A-Z&]{3,4}(\d{6})(([A-Z0-9]){3})?$") Then
                ' Second chance for values the first pattern rejects: whitespace is allowed in the
                ' prefix and \w in a required suffix. Regex is case-sensitive, so a lowercase
                ' prefix fails both patterns.
                If Not Regex.IsMatch(Aux_rfc.Trim, "^([A-Z\s]{3,4})\d{6}(([A-Z\w]|[0-9]){3})$") Then
                    MessageBox.Show(
                        "El RFC no es correcto, los formatos correctos pueden ser:" & vbCrLf & vbCrLf &
                        "LLLL-######-LLC " & vbCrLf &
                        "LLL-######-LLC. " & vbCrLf & vbCrLf &
                        "L=Letra " & vbCrLf &
                        "#=Número " & vbCrLf &
                        "C=Cualquiera de ambos.",
                        Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtRFC.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' An empty RFC skips the format check above and is reported here instead.
        If txtRFC.Text = "" Then MsgError = MsgError & Chr(10) & "● RFC"
        If txtRazonSocial.Text = "" Then MsgError = MsgError & Chr(10) & "● Razon Social"


        If MsgErrortmp <> MsgError Then
            MsgBox(MsgError, MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If

        Try
            ' Saving continues only when ValidarCSD returns True; the PFX is then read from DirPFX
            ' as Base64, and a False result or an exception stops the save before any SQL runs.
            If ValidarCSD(DirCSD, DirKEY, txtPassKey.Text) Then
                pfxB64 = FileToBase64(DirPFX)
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        'Guarda nueva cuenta sino, actualiza cuenta
        msg = BDDExecuteReader("SELECT * FROM tb_empresas WHERE id_empresa=" & codEmpresa, MiBaseDeDatos)
        ' As in MostrarDatosEmpresa, Nothing or "" means no row exists for codEmpresa, so this
        ' path inserts.
        If msg = Nothing Then
            'Guardar Nueva Cuenta
            Try
                Dim Sql As String = ""
                Sql = "INSERT INTO tb_empresas "
                Sql = Sql & "(id_empresa,rfc,razon_social,clave_ciec,pfx,passphrase)"
                Sql = Sql & " VALUES "
                ' The new id becomes the current one, so that a later Guardar updates this row.
                codEmpresa = nuevoID("SELECT id_empresa FROM tb_empresas ORDER BY id_empresa", "tb_empresas")
                Sql = Sql & "(" & codEmpresa & ", "
                Sql = Sql & Comillas(txtRFC.Text.Trim) & ", "
                Sql = Sql & Comillas(txtRazonSocial.Text.Trim) & ", "
                Sql = Sql & Comillas(CifrarSecreto(txtClaveCIEC.Text.Trim)) & ", "
                Sql = Sql & Comillas(pfxB64.ToString) & ", "
                ' Unlike the update, the passphrase is encrypted untrimmed, exactly as ValidarCSD
                ' received it.
                Sql = Sql & Comillas(CifrarSecreto(txtPassKey.Text)) & " "
                Sql = Sql & ")"

                BDDExecuteNonQuery(Sql, MiBaseDeDatos)

                frmCatalogoEmpresas.loadDGVEmpresas()
                ' Matching these values stops the next Load from overwriting the boxes with the
                ' contributor defaults, unless a box is empty.
                RFCAutenticado = RFC_Contribuyente
                MessageBox.Show("Datos guardados exitosamente.")
            Catch ex As Exception
                MessageBox.Show(ex.Message, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        Else
            'Actualizar Cuenta
            Try
                Dim Sql As String = ""
                Sql = "UPDATE tb_empresas "
                ' RFC and business name are stored untrimmed in the update, while the insert trims
                ' them.
                Sql = Sql & "SET rfc=" & Comillas(txtRFC.Text) & ", "
                Sql = Sql & "razon_social=" & Comillas(txtRazonSocial.Text) & ", "
                Sql = Sql & "clave_ciec=" & Comillas(CifrarSecreto(txtClaveCIEC.Text.Trim)) & ", "
                Sql = Sql & "pfx=" & Comillas(pfxB64.ToString) & ", "
                Sql = Sql & "passphrase=" & Comillas(CifrarSecreto(txtPassKey.Text.Trim)) & " "
                Sql = Sql & "WHERE id_empresa=" & codEmpresa
                BDDExecuteNonQuery(Sql, MiBaseDeDatos)

                frmCatalogoEmpresas.loadDGVEmpresas()
                MessageBox.Show("Datos actualizados exitosamente.")
            Catch ex As Exception
                MessageBox.Show(ex.Message, APPname, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If
    End Sub

    Private Sub BuscarCSD()
        Dim fichero As New OpenFileDialog

        With fichero
            .Title = "Seleccionar Certificado de Sellos"
            .Filter = "Sertificado de Sellos (*.cer)|*.cer"
            .Multiselect = False
            If .ShowDialog() = DialogResult.OK Then
                ' The full path stays in DirCSD for Guardar; the box only shows the file name, so
                ' editing the box does not change which file is validated. Cancelling the dialog
                ' keeps the previous path.
                DirCSD = .FileName
                txtDirCER.Text = Path.GetFileName(DirCSD)
            End If
        End With
    End Sub

    Private Sub BuscarKEY()
        Dim fichero As New OpenFileDialog

        With fichero
            .Title = "Seleccionar Llave Privada"
            .Filter = "Llave Privada (*.key)|*.key"
            .Multiselect = False
            If .ShowDialog() = DialogResult.OK Then
                ' Same handling as the certificate: DirKEY keeps the full path and is what Guardar
                ' passes to ValidarCSD.
                DirKEY = .FileName
                txtDirKey.Text = Path.GetFileName(DirKEY)
            End If
        End With
    End Sub

    Private Sub frmConfigEmpresa_Activated(sender As Object, e As EventArgs) _
        Handles Me.Activated
        ' Runs on every activation, not only the first, so returning to the form always puts the
        ' cursor in the RFC box.
        txtRFC.Focus()
    End Sub

    ''' <summary>
    ''' Returns the lowest unused positive id, assuming the query lists ids in ascending order; the
    ''' first column of each row is read.
    ''' </summary>
    Public Function nuevoID(sql As String, tabla As String) As Long
        DataSet = CargarDataSet(sql, tabla, MiBaseDeDatos)
        Dim IDNuevo As Integer = 1, i As Integer
        For i = 0 To DataSet.Tables(0).Rows.Count - 1
            Dim IDconsultado As Integer = DataSet.Tables(0).Rows(i).Item(0)
            ' The first id that breaks the 1, 2, 3 sequence marks a gap. Ids 1, 2, 4 give 3, ids
            ' 1, 2, 3 give 4, and an empty table gives 1.
            If IDconsultado <> IDNuevo Then
                Exit For
            End If
            IDNuevo = IDNuevo + 1
        Next
        Return IDNuevo
    End Function

    Private Sub btnBuscarCER_Click(sender As Object, e As EventArgs) _
        Handles btnBuscarCER.Click
        BuscarCSD()
    End Sub

    Private Sub btnBuscarKEY_Click(sender As Object, e As EventArgs) _
        Handles btnBuscarKEY.Click
        BuscarKEY()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) _
        Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub txtRFC_TextChanged(sender As Object, e As EventArgs) _
        Handles txtRFC.TextChanged
    End Sub
End Class

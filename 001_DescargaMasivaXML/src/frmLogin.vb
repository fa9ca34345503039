Public Class frmLogin
    Private Sub cmIngresar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmIngresar.Click
        ' A Nothing comparison is also true for an empty text box. The password is checked only
        ' once the RFC is present.
        If Me.txtRfc.Text = Nothing Then
            MessageBox.Show("Debe ingresar el rfc")
            Exit Sub
        Else
            If Me.txtClave.Text = Nothing Then
                MessageBox.Show("Debe ingresar la clave")
                Exit Sub
            End If
        End If
        ' The RFC is upper-cased before it is stored in el_user.
        Me.txtRfc.Text = Me.txtRfc.Text.ToUpper
        el_user = Me.txtRfc.Text
        el_pass = Me.txtClave.Text
        Me.Hide()
        frmMenu.Show()
    End Sub

    ''' <summary>
    ''' The first activation clicks Ingresar, so a form filled in by Load goes to the menu with no user
    ''' input. Later activations do not, so a missing clave's message shows once and the user types it.
    ''' </summary>
    Private Sub frmLogin_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        RemoveHandler Me.Activated, AddressOf frmLogin_Activated
        cmIngresar.PerformClick()

    End Sub

    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ip As Integer ' Indica iterador Proceso de Parametros de Entrada

        Parametros_Entrada = ""
        Parametros_Entrada = Str_Rev(Parametros_Entrada)
        Parametros_Entrada = CodificaNIP_Password(Parametros_Entrada)
        'Esta deshabilitado el Acceso por lista de Parametros, ya que el Modo de Acceso sera por Comando

        Parametros_Entrada = Command()
        ' Double quotes wrapping the command-line argument are removed before decoding.
        Parametros_Entrada = Quita_Caracter(Parametros_Entrada, Chr(34))
        ' Decoding must come before Str_Rev, the reverse of the order used above.
        Parametros_Entrada = DecodificaNIP_Password(Parametros_Entrada)

        Parametros_Entrada = Str_Rev(Parametros_Entrada)
        ' Inicia Proceso de Parametros de Entrada
        Parametros_Completos = True
        ' 13 pipe-separated fields. Fields 2 and 8 to 11 may be empty; any other empty field ends
        ' the program at once.
        For ip = 1 To 13
            If Len(Elemento_Lista(Parametros_Entrada, ip, "|")) = 0 Then
                If ip <> 2 And ip <> 8 And ip <> 9 And ip <> 10 And ip <> 11 Then ' Los Parametros 2, 8, 9, 10, 11 No son obligatorios
                    Parametros_Completos = False
                    MsgBox("Faltan parametros")
                    End
                    ip = 13
                End If
            End If
        Next
        '
        Version_Sistema = Elemento_Lista(Parametros_Entrada, 13, "|")
        ' Field 13 must be exactly "6.0"; any other value ends the program.
        If Version_Sistema <> "6.0" Then ' Indica Version del Proceso
            Parametros_Completos = False
            MsgBox("Versión Incorrecta(6)")
            End
        End If
        '
        If Len(Parametros_Entrada) > 0 And Parametros_Completos Then
            '
            RFC_Contribuyente = Elemento_Lista(Parametros_Entrada, 1, "|") ' e1 Nombre Usuario
            txtRfc.Text = RFC_Contribuyente
            '
            CIEC_Contribuyente = Elemento_Lista(Parametros_Entrada, 2, "|") ' e2 CIEC Clave
            txtClave.Text = CIEC_Contribuyente
            '
            FechaIni_Consulta = CDate(Elemento_Lista(Parametros_Entrada, 3, "|")) ' e3 Fecha Descarga Inicial
            FechaFin_Consulta = CDate(Elemento_Lista(Parametros_Entrada, 4, "|")) ' e4 Fecha Descarga Final
            '
            Directorio_Entrega = Elemento_Lista(Parametros_Entrada, 5, "|") ' e5 Directorio Entrega Facturas
            '
            Directorio_Bitacora = Elemento_Lista(Parametros_Entrada, 6, "|") ' e6 Directorio Bitácora Proceso
            '
            If Elemento_Lista(Parametros_Entrada, 7, "|") = "0" Then ' e7 Indica Modo automático
                Terminado_Automático = False
            Else
                Terminado_Automático = True
            End If
            '
            Tipo_Login = Elemento_Lista(Parametros_Entrada, 8, "|") ' e8 Tipo Login CIEC, FIEL
            '
            Fiel_Cer = Elemento_Lista(Parametros_Entrada, 9, "|") ' e9 Fiel Certificado
            '
            Fiel_Key = Elemento_Lista(Parametros_Entrada, 10, "|") ' e10 Fiel Llave
            '
            Fiel_Password = Elemento_Lista(Parametros_Entrada, 11, "|") ' e11 Password Fiel

            ' CInt throws on non-numeric text. 0 or 2 start with received invoices; any other
            ' value starts with issued ones.
            Tipo_Comprobante = CInt(Elemento_Lista(Parametros_Entrada, 12, "|")) ' e12 Tipo_Comprobante
            If Tipo_Comprobante = 0 Or Tipo_Comprobante = 2 Then
                CFDIs_Recibidos_Pendientes = True
                CFDIs_Emitidos_Pendientes = False
            Else
                CFDIs_Recibidos_Pendientes = False
                CFDIs_Emitidos_Pendientes = True
            End If
            '
            FechaActual_Consulta = FechaIni_Consulta
            '
            CFDIs_Descargados = 0
            Primer_Proceso_Concluido = False
            '
            If Terminado_Automático Then
                Modo_Uso_Visible = False
            Else
                Modo_Uso_Visible = True
            End If
            '
        End If
        '

    End Sub
End Class

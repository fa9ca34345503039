Imports System.IO
Imports System.Linq
Imports System.Web
Imports System.Windows.Forms
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.SecureString
Imports System.Text
Imports System.Threading
Imports System.Globalization
Imports System.Drawing

Module modUtil

    Dim NombreCSD As String
    Dim NombreKEY As String
    Dim wConvPEM As String
    Dim LlavePEM As String
    Dim cEncriptaKEY As String
    Dim wB64 As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/" '64

    Sub LimpiarCajas(ByRef Contenedor As System.Windows.Forms.Control.ControlCollection)
        For Each ctrl As Control In Contenedor
            ' Containers match by exact type, but any Panel (such as a SplitContainer's SplitterPanel)
            ' is searched. TypeOf below also clears classes derived from TextBox.
            If ctrl.GetType Is GetType(GroupBox) Then
                LimpiarCajas(CType(ctrl, GroupBox).Controls)
            ElseIf TypeOf ctrl Is Panel Then
                LimpiarCajas(CType(ctrl, Panel).Controls)
            ElseIf ctrl.GetType Is GetType(FlowLayoutPanel) Then
                LimpiarCajas(CType(ctrl, FlowLayoutPanel).Controls)
            ElseIf ctrl.GetType Is GetType(TableLayoutPanel) Then
                LimpiarCajas(CType(ctrl, TableLayoutPanel).Controls)
            ElseIf ctrl.GetType Is GetType(SplitContainer) Then
                LimpiarCajas(CType(ctrl, SplitContainer).Controls)
            ElseIf ctrl.GetType Is GetType(TabControl) Then
                LimpiarCajas(CType(ctrl, TabControl).Controls)
            ElseIf ctrl.GetType Is GetType(TabPage) Then
                LimpiarCajas(CType(ctrl, TabPage).Controls)
            Else
                If TypeOf ctrl Is TextBox Then
                    CType(ctrl, TextBox).Clear()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing on any read error, so callers must check before use.
    ''' </summary>
    Public Function FileToBase64(File As String) As String
        Try
            Dim binaryData As Byte() = System.IO.File.ReadAllBytes(File)
            Return System.Convert.ToBase64String(binaryData)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Cifra un secreto (contraseña) para guardarlo en la base de datos, con la protección de datos
    ''' de la cuenta del usuario; DescifrarSecreto devuelve el texto original.
    ''' </summary>
    Public Function CifrarSecreto(Texto As String) As String
        Return Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(Encoding.UTF8.GetBytes(Texto), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
    End Function

    Public Function DescifrarSecreto(Texto As String) As String
        Return Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(Texto), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
    End Function

    Public Function Base64ToByte(stringBase64 As String) As Integer
        Dim Binario As Byte()
        Try
            Binario = System.Convert.FromBase64String(stringBase64)
            Return Binario.Length
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub formatDGV(ByVal DataGrid As DataGridView)
        Try
            ' DataSource is cleared first because Rows.Clear throws while the grid is bound.
            DataGrid.DataSource = Nothing
            DataGrid.Rows.Clear()

            ' Columns are not generated, so the caller must add them.
            DataGrid.AutoGenerateColumns = False

            DataGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            DataGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

            DataGrid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(84, 84, 84)
            DataGrid.ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Point)
            DataGrid.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(84, 84, 84)

            DataGrid.DefaultCellStyle.Font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            DataGrid.DefaultCellStyle.ForeColor = Color.FromArgb(84, 84, 84)
            DataGrid.GridColor = Color.Gainsboro

            DataGrid.DefaultCellStyle.BackColor = Color.White
            DataGrid.DefaultCellStyle.SelectionBackColor = Color.Silver
            DataGrid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(84, 84, 84)

            DataGrid.RowTemplate.Height = 24
            DataGrid.BackgroundColor = Color.White
        Catch ex As Exception
            ' Errors are shown, not rethrown, so the caller cannot tell whether the styling was
            ' applied.
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the e.firma certificate and key, then builds a PFX next to the .cer with the same
    ''' passphrase and sets DirPFX and ExistePFX. Each failure shows a message and returns False,
    ''' and any exception is shown and returns False.
    ''' </summary>
    Function ValidarCSD(cer As String, key As String, passphrase As String) As Boolean
        '(2) Importe un certificado a partir de un archivo CER o PFX.

        Try
            Dim buffer As Byte() = System.IO.File.ReadAllBytes(cer)
            Dim cert As New X509Certificate2(buffer)

            '(4) Examine el contenido del certificado importado.
            Dim wSubject As String = cert.Subject
            Dim wValidaFechas As Date = cert.NotAfter

            If wSubject <> String.Empty Then

                Dim wCadSep As String = ""
                Dim wspt As Integer = 6
                Dim wAExtrae() As String = Nothing

                wCadSep = wSubject
                If wCadSep IsNot Nothing Then
                    wAExtrae = wCadSep.Split(New Char() {","c}, wspt)

                    ' NotAfter is in local time and is compared with local Now before any files
                    ' are written.
                    If wValidaFechas < Date.Now() Then
                        MessageBox.Show("Certificado expirado el dia: " & wValidaFechas.ToString(), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If

                    ' The folder is emptied first so files from an earlier run cannot be mistaken
                    ' for this run's output.
                    If Directory.Exists(Dirtemp) Then
                        Directory.Delete(Dirtemp, True)
                    End If

                    'conversión de los archivos Debes usar OpenSSL para convertir el certificado(.cer) y llave(Key.Que va encriptada con tu clave)
                    If Not Directory.Exists(Dirtemp) Then
                        Directory.CreateDirectory(Dirtemp)
                    End If

                    NombreCSD = Path.GetFileName(cer)
                    NombreKEY = Path.GetFileName(key)
                    If Directory.Exists(Dirtemp) Then

                        ' The cer and key file names are used to name the PEM files inside
                        ' Dirtemp.
                        wConvPEM = EjecutaOpenSSl("x509 -inform DER -outform PEM -in " & CitaArgumento(cer) & " -pubkey")
                        System.Console.Write(wConvPEM)
                        'ESCRIBIMOS LOS ARCHIVOS
                        Dim file As System.IO.StreamWriter
                        file = New System.IO.StreamWriter(Dirtemp & "\" & NombreCSD & ".pem")
                        file.WriteLine(wConvPEM)
                        file.Close()

                        Dim wPropositos As String = EjecutaOpenSSl("x509 -in " & CitaArgumento(Dirtemp & "\" & NombreCSD & ".pem") & " -purpose -noout ")

                        ' The -purpose output must contain this exact text. Error banner output
                        ' never does, so an OpenSSL failure is also rejected here.
                        Dim wDato As String = "SSL server : No"
                        Dim wEncuentra As Boolean = wPropositos.Contains(wDato)
                        If wEncuentra = False Then
                            MessageBox.Show("Certificado Invalido: Debe usar un certificado de E.FIRMA")
                            If Directory.Exists(Dirtemp) Then
                                Directory.Delete(Dirtemp, True)
                            End If
                            Return False
                        End If
                        '4.- Convertimos a tipo pem la llave 
                        LlavePEM = EjecutaOpenSSl("pkcs8 -inform DER -in " & CitaArgumento(DirKEY) & " -passin " & CitaArgumento("pass:" & passphrase))
                        If LlavePEM = Nothing OrElse LlavePEM.Contains("ERROR en comando OpenSSL") Then
                            MessageBox.Show("La contraseña es incorrecta, ingresela de nuevo.")
                            If Directory.Exists(Dirtemp) Then
                                Directory.Delete(Dirtemp, True)
                            End If
                            Return False
                        End If

                        Dim file2 As System.IO.StreamWriter
                        file2 = New System.IO.StreamWriter(Dirtemp & "\" & NombreKEY & ".pem")
                        file2.WriteLine(LlavePEM)
                        file2.Close()

                        Thread.Sleep(1000)
                        'EXPORTAMOS LA LLAVE A ENCRIPTADO CON CONTRASEÑA
                        cEncriptaKEY = EjecutaOpenSSl("rsa -in " & CitaArgumento(Dirtemp & "\" & NombreKEY & ".pem") & " -des3 -passout " & CitaArgumento("pass:" & passphrase))

                        Dim file3 As System.IO.StreamWriter
                        file3 = New System.IO.StreamWriter(Dirtemp & "\" & NombreKEY & ".enc")
                        file3.WriteLine(cEncriptaKEY)
                        file3.Close()

                        If System.IO.File.Exists(Dirtemp & "\" & NombreKEY & ".pem") Then
                            ' A zero-length key PEM is treated as a wrong passphrase.
                            If FileLen(Dirtemp & "\" & NombreKEY & ".pem") = 0 Then
                                MsgBox("Por favor vuelva a ejecutar el proceso con la contraseña correcta", MsgBoxStyle.Information, "(0) Bytes")
                                If Directory.Exists(Dirtemp) Then
                                    Directory.Delete(Dirtemp, True)
                                End If
                                Return False
                            End If
                        Else
                            MsgBox("La contraseña es incorrecta, vuelva a seleccionar el archivo llave", MsgBoxStyle.Information, "Contraseña incorrecta")
                            If Directory.Exists(Dirtemp) Then
                                Directory.Delete(Dirtemp, True)
                            End If
                            Return False
                        End If

                        'Validamos la FIEL
                        'Comprobación que la llave corresponde al certificado con la siguente instrucción
                        Dim wCerModul As String = EjecutaOpenSSl("x509 -in " & CitaArgumento(Dirtemp & "\" & NombreCSD & ".pem") & " -noout -modulus")
                        Dim wKeyModul As String = EjecutaOpenSSl("rsa -in " & CitaArgumento(Dirtemp & "\" & NombreKEY & ".pem") & " -noout -modulus")

                        ' Both commands print "Modulus=" followed by the hex modulus. The texts
                        ' are equal only when the key belongs to the certificate.
                        If wCerModul <> wKeyModul Then
                            MessageBox.Show("La llave no corresponde al certificado. Vuelva a seleccionar", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            If Directory.Exists(Dirtemp) Then
                                Directory.Delete(Dirtemp, True)
                            End If
                            Return False
                        End If

                        'Comprobación de la fecha de vencimiento del certificado hay que extraer la fecha de validez del certificado del Sistema de Administración Tributaria (SAT) con la siguente instrucción:
                        Dim wVencimiento As String = EjecutaOpenSSl("x509 -in " & CitaArgumento(Dirtemp & "\" & NombreCSD & ".pem") & " -noout -sha1 -enddate")

                        Dim wFecha As String = QuitaChars(wVencimiento, wB64 & ":= ")
                        Console.Write(GetDateGS(wVencimiento.ToString))
                        wVencimiento = GetDateGS(wVencimiento)

                        ' An unknown month gives "00", and an empty result throws a
                        ' FormatException here, which the outer Catch reports.
                        Dim wDFecha As Date = Date.ParseExact(wVencimiento, "d/MM/yyyy", CultureInfo.InvariantCulture)

                        ' The parsed date has no time of day, so the certificate is rejected on
                        ' its expiry day itself.
                        If wDFecha <= Date.Now() Then
                            MessageBox.Show("El Certificado a Caducado con fecha: " & wVencimiento.ToString())
                            If Directory.Exists(Dirtemp) Then
                                Directory.Delete(Dirtemp, True)
                            End If
                            Return False
                        End If

                        ' Only the file's extension changes, whatever its case.
                        DirPFX = Path.ChangeExtension(cer, ".pfx")
                        Dim wShell As Object = CreateObject("WScript.Shell")

                        'en el comando de pfx se debe poner de la siguente forma:
                        'openssl pkcs12 -export -out archPFXPEM & "\" & archCerPEM & ".pfx" -inkey archPEMKey & "\" & archKeyPEM & ".pem" -in archPEMCer & "\" & archCerPEM & ".pem"
                        Dim wExeComando As String = (CitaArgumento(Application.StartupPath & "\OPENSSL\openssl") & " pkcs12 -export -out " & CitaArgumento(DirPFX) & " -inkey " & CitaArgumento(Dirtemp & "\" & NombreKEY & ".pem") & " -in " & CitaArgumento(Dirtemp & "\" & NombreCSD & ".pem") & " -passout " & CitaArgumento("pass:" & passphrase))
                        ' A PFX left by an earlier run is removed, and WScript.Shell.Run waits for
                        ' openssl to finish before the file check.
                        If System.IO.File.Exists(DirPFX) Then System.IO.File.Delete(DirPFX)
                        wShell.Run(wExeComando, 1, True)
                        Thread.Sleep(5000)
                        If System.IO.File.Exists(DirPFX) = True Then
                            ExistePFX = True
                        Else
                            ExistePFX = False
                            MessageBox.Show("No se puedo generar el archivo PFX correctamente.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return False
                        End If

                        If Directory.Exists(Dirtemp) Then
                            Directory.Delete(Dirtemp, True)
                        End If

                    End If

                End If
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Finally
            ' The decrypted key's PEM never stays on disk, whatever the outcome.
            If Directory.Exists(Dirtemp) Then Directory.Delete(Dirtemp, True)
        End Try

    End Function

    'Encierra un argumento entre comillas para la linea de comandos
    Private Function CitaArgumento(ByVal Valor As String) As String
        ' Quotes one argument so the Windows command-line parser gives it back unchanged. Null is
        ' treated as empty and gives "". Backslashes count only before a quote: a"b becomes
        ' "a\"b", and C:\dir\ becomes "C:\dir\\" so the closing quote is not escaped.
        Dim wSalida As New StringBuilder("""")
        Dim wBarras As Integer = 0
        For Each c As Char In If(Valor, "")
            If c = "\"c Then
                wBarras += 1
            Else
                If c = """"c Then
                    wSalida.Append("\"c, wBarras * 2 + 1)
                Else
                    wSalida.Append("\"c, wBarras)
                End If
                wBarras = 0
                wSalida.Append(c)
            End If
        Next
        ' Trailing backslashes are doubled because the closing quote follows them.
        wSalida.Append("\"c, wBarras * 2)
        wSalida.Append(""""c)
        Return wSalida.ToString()
    End Function

    'Nombre   : EjecutaOpenSSl
    'Objetivo : Metodo que ejecuta el ejecutable openssl con los parametros recibidos en el Argumento
    'Rev 1.0  : 11/Junio/2017
    Public Function EjecutaOpenSSl(ByVal Argumento As String) As String
        Dim wproceso As New Process 'defino la variable como proceso 

        wproceso.StartInfo.WindowStyle = ProcessWindowStyle.Minimized 'configuro la ventana del proceso
        wproceso.StartInfo.FileName = Application.StartupPath & "\OpenSSL\Openssl.exe" 'configuro el nombre del archivo a ejecutar
        wproceso.StartInfo.Arguments = Argumento 'Paso parametros de ejecucion
        ' Dirtemp must exist before any call. ValidarCSD creates it before its first OpenSSL call.
        wproceso.StartInfo.WorkingDirectory = Dirtemp 'Donde se va a ejecutar

        wproceso.StartInfo.UseShellExecute = False 'Si se recuperan datos por medio de lectura

        wproceso.StartInfo.ErrorDialog = False 'Si aparece mensaje de error

        wproceso.StartInfo.RedirectStandardOutput = True 'Se redirecciona la salida
        wproceso.StartInfo.RedirectStandardError = True 'Se redirecciona la salida de error

        wproceso.Start() 'Ejecuto
        Dim wsr_stdoutput As StreamReader = wproceso.StandardOutput 'captura la salida
        ' Stdout is read to the end before WaitForExit, so the child cannot block on a full output
        ' pipe while this waits.
        Dim stdOutput As String = wsr_stdoutput.ReadToEnd() 'Lee salida
        wproceso.WaitForExit() 'Espera a que termine el proceso

        ' In VB an empty string equals Nothing, so empty stdout takes this branch. The function
        ' then returns an error banner followed by the stderr text, and never returns an empty
        ' string.
        If stdOutput <> Nothing Then 'si la salida esta vacia se mostrara el resultado encontro errores
            wproceso.Dispose()
            Return stdOutput
        Else
            'SE recuperan los errores
            Dim wsr_msgError As StreamReader = wproceso.StandardError 'captura el error
            Dim wretorno As String = ""

            wretorno = wsr_msgError.ReadToEnd()
            Dim wresult As String = "============================================="
            wresult = wresult & vbNewLine & "ERROR en comando OpenSSL: "
            wresult = wresult & vbNewLine & "============================================="
            wresult = wresult & vbNewLine & wretorno
            wproceso.Dispose()

            Return wresult
        End If

    End Function

    Private Function GetDateGS(wFechaGMT As String) As String
        Dim wDia, wMes, wAno As String
        wFechaGMT = RTrim(LTrim(wFechaGMT))
        Dim wFechaCompletaGS As String = ""
        'SE PASO ESTE CODIGO POR QUE SE TOMO DE GS
        'encontramos donde empieza la fecha de validación del certificado
        '4549|+|02/15/2017 21:41:20
        'encontramos la posición en que empieza la cadena notBefore=Apr 26 22:29:50 2017 GMT
        If Left(UCase(wFechaGMT), 9) = "NOTBEFORE" Then
            'Los primeros números de la cadena son 9 son cosas del emisor de la fecha
            '12345678-1-20 Apr 26 22:29:50 2017 GMT (Son las iniciales)
            'podemos cortar la fecha desde la posición 10 a los 20 números vamos  a ver como se compone.

            wFechaCompletaGS = wFechaGMT.Substring(10, 20)
        End If

        ' For "notAfter=Apr 26 22:29:50 2017 GMT", Substring(9, 20) gives "Apr 26 22:29:50 2017".
        ' A string shorter than 29 characters throws here.
        If Left(UCase(wFechaGMT), 8) = "NOTAFTER" Then
            'Los primeros números de la cadena son 9 son cosas del emisor de la fecha
            '12345678-1-20 Apr 26 22:29:50 2017 GMT (Son las iniciales)
            'podemos cortar la fecha desde la posición 10 a los 20 números vamos  a ver como se compone.
            wFechaCompletaGS = wFechaGMT.Substring(9, 20)
        End If

        If wFechaCompletaGS = "" Then
            GetDateGS = ""

        Else
            ' The day is at 4 and the year at 16. OpenSSL pads a one-digit day with a space ("Apr
            ' 6"), which QuitaChars removes below.
            wDia = wFechaCompletaGS.Substring(4, 2)
            Select Case UCase(wFechaCompletaGS.Substring(0, 3))
                Case "JAN"
                    wMes = "01"
                Case "FEB"
                    wMes = "02"
                Case "MAR"
                    wMes = "03"
                Case "APR"
                    wMes = "04"
                Case "MAY"
                    wMes = "05"
                Case "JUN"
                    wMes = "06"
                Case "JUL"
                    wMes = "07"
                Case "AUG"
                    wMes = "08"
                Case "SEP"
                    wMes = "09"
                Case "OCT"
                    wMes = "10"
                Case "NOV"
                    wMes = "11"
                Case "DEC"
                    wMes = "12"
                Case Else
                    wMes = "00"
            End Select
            wAno = wFechaCompletaGS.Substring(16, 4)

            GetDateGS = wDia & "/" & wMes & "/" & wAno
            ' "26/04/2017" stays as it is, and " 6/04/2017" becomes "6/04/2017". That is why the
            ' caller parses with "d/MM/yyyy".
            GetDateGS = QuitaChars(GetDateGS, "0123456789-/")
        End If
    End Function

    'Nombre   : QuitaChars
    'Objetivo : Metodo que retorna la cadena con los caracteres no deseados
    'Parametros de Entrada : wcadenamio     Cadena origen a evaluar
    '                      : wAllowedChr    Cadena con caracteres a verificar
    'Parametros de Salida  : Cadena origen menos los caracteres deseados
    Public Function QuitaChars(wcadenamio As String, wAllowedChr As String) As String
        Dim strResult As String = ""
        Dim secStr As New System.Security.SecureString()
        secStr.Clear()
        ' An empty source string or an empty allowed set returns "". The result is trimmed.
        If wcadenamio = "" Or wAllowedChr = "" Then
            QuitaChars = ""
        Else
            For Each c As Char In wcadenamio
                secStr.AppendChar(c)
                ' Despite the name, this keeps only the characters found in wAllowedChr. InStr
                ' returns their position, and any nonzero position counts as True.
                If InStr(wAllowedChr, c) Then
                    strResult += c
                End If
            Next
            QuitaChars = strResult.ToString().Trim()
        End If
    End Function

End Module

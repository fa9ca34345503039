' Fills the shared ModADOcommon.MiBaseDeDatos settings from the connection values in modVariables,
' then checks whether the database exists on the configured server. InicializarObjetoBaseDatos
' picks the settings block from TipoConexion. ConexionConServidor runs it before every check, so
' changes to modVariables take effect on the next call. The outcome of the check is left in
' bExisteBaseDatos. The return value only reports whether the check could run at all.
Option Explicit On
Option Strict On
Imports System.Data.OleDb
Imports System.Data
Module modConexion
    ' Conexion a la BD
    Public oConexion As OleDbConnection

    Private DataSet As DataSet

    Sub InicializarObjetoBaseDatos()

        ' Esta es la llamada que conecta correctamente:
        If modVariables.TipoConexion = "SQLServer" Then
            With ModADOcommon.MiBaseDeDatos
                .TipoAcesso = ModADOcommon.eTipoBDD.SQLClient
                With .SettingsSQLClient
                    ' The match ignores case, so "Autenticación de SQL Server" selects login and
                    ' password. Any other value selects Windows authentication and leaves the
                    ' credentials untouched.
                    If modVariables.AutentificacionSQL.ToLower.EndsWith("sql server") Then
                        .Autenticacion = ModADOcommon.sSQLServerAutenticacion.SQLServer
                        With .CredencialesInicioSesion
                            .InicioSesion = modVariables.SesionSQL.Trim
                            .Contraseña = modVariables.ContraseñaSQL.Trim

                        End With
                    Else
                        .Autenticacion = ModADOcommon.sSQLServerAutenticacion.Windows
                    End If
                    .Servidor = modVariables.ServidorSQL.Trim
                    .NombreCatalogo = modVariables.NOMBRE_BASEDATOS
                End With
            End With
        ElseIf modVariables.TipoConexion = "MySQL" Then
            With ModADOcommon.MiBaseDeDatos
                .TipoAcesso = ModADOcommon.eTipoBDD.MySQL
                With .SettingsMySql
                    .Servidor = modVariables.ServidorMySQL.Trim
                    .NombreCatalogo = modVariables.NOMBRE_BASEDATOS
                    With .CredencialesInicioSesion
                        .Contraseña = modVariables.ContraseñaMySQL.Trim
                        .InicioSesion = modVariables.SesionMySQL.Trim
                        ' A blank or non-numeric port falls back to 3306, the MySQL default: "abc"
                        ' gives 3306, while " 3307 " is trimmed and gives 3307.
                        If modVariables.PuertoMySQL.Trim = "" Then
                            .Puerto = 3306
                        ElseIf Not IsNumeric(modVariables.PuertoMySQL.Trim) Then
                            .Puerto = 3306
                        Else
                            .Puerto = CInt(modVariables.PuertoMySQL.Trim)
                        End If
                    End With
                End With
            End With
        ElseIf modVariables.TipoConexion = "MSAccess" Then
            With ModADOcommon.MiBaseDeDatos
                .TipoAcesso = ModADOcommon.eTipoBDD.OleDB
                With .SettingsOleDB
                    ' For Access, only the folder comes from configuration. The file name and
                    ' password are fixed here.
                    .Nombre = "valritra.mdb"
                    .Password = "<password>"
                    .Ruta = modVariables.DirBD
                End With
            End With
        Else
            ' Ya lo hemos definido en el arranque
        End If
    End Sub

    ''' <summary>
    ''' Returns True whenever the existence check completes, whether or not the database is there.
    ''' It returns False only when the check throws, after showing the error. Callers that need to
    ''' know about the database itself must read bExisteBaseDatos.
    ''' </summary>
    Public Function ConexionConServidor() As Boolean

        ' Every exit path below resets the cursor to Default before returning or showing the
        ' message box, so the wait cursor never stays on.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        InicializarObjetoBaseDatos()

        Try
            If ModADOcommon.ExisteBaseDatosEnServidor(ModADOcommon.MiBaseDeDatos) Then
                bExisteBaseDatos = True
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Return True
            Else

                bExisteBaseDatos = False
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Return True
            End If

        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("No se ha podido conectar con el servidor. Compruebe que el nombre del servidor es correcto y que la autenticación es la adecuada." & vbCrLf & vbCrLf & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try


    End Function


End Module

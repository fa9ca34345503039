Namespace My
    ' Eventos de MyApplication: al iniciar, toma de la configuración del programa (appSettings de
    ' ValriTra.exe.config) la conexión a la base de datos y las direcciones de los servicios del SAT.
    ' Una clave ausente conserva el valor que el código ya tiene.
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            TipoConexion = Ajuste("TipoConexion", TipoConexion)
            ServidorMySQL = Ajuste("ServidorMySQL", ServidorMySQL)
            PuertoMySQL = Ajuste("PuertoMySQL", PuertoMySQL)
            SesionMySQL = Ajuste("SesionMySQL", SesionMySQL)
            ContraseñaMySQL = Ajuste("ContraseñaMySQL", ContraseñaMySQL)
            ServidorSQL = Ajuste("ServidorSQL", ServidorSQL)
            AutentificacionSQL = Ajuste("AutentificacionSQL", AutentificacionSQL)
            SesionSQL = Ajuste("SesionSQL", SesionSQL)
            ContraseñaSQL = Ajuste("ContraseñaSQL", ContraseñaSQL)
            urlAutentica = Ajuste("urlAutentica", urlAutentica)
            urlSolicitud = Ajuste("urlSolicitud", urlSolicitud)
            urlVerificarSolicitud = Ajuste("urlVerificarSolicitud", urlVerificarSolicitud)
            urlDescargarSolicitud = Ajuste("urlDescargarSolicitud", urlDescargarSolicitud)
        End Sub

        Private Function Ajuste(clave As String, valor As String) As String
            Return If(System.Configuration.ConfigurationManager.AppSettings(clave), valor)
        End Function
    End Class
End Namespace

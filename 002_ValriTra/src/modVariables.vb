Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Module modVariables
    Public RFCEmpresa As String
    Public codEmpresa As Integer

    'SE USARAN EN LA AUTENTICACION
    Public RFCAutenticado As String
    Public RazonSocialAutenticado As String
    Public pfx509Autenticado As X509Certificate2
    Public passPFX As String


    'DE DONDE SE HACE LA DESCARGA SERVICIO WEB 
    Public urlAutentica As String = "https://cfdidescargamasivasolicitud.clouda.sat.gob.mx/Autenticacion/Autenticacion.svc"
    ''' <summary>
    ''' These are SOAP action identifiers sent with each request, not addresses. Each must stay
    ''' paired with its service URL above it.
    ''' </summary>
    Public urlAutenticaAction As String = "http://DescargaMasivaTerceros.gob.mx/IAutenticacion/Autentica"
    Public urlSolicitud As String = "https://cfdidescargamasivasolicitud.clouda.sat.gob.mx/SolicitaDescargaService.svc"
    Public urlSolicitudAction As String = "http://DescargaMasivaTerceros.sat.gob.mx/ISolicitaDescargaService/SolicitaDescarga"
    Public urlVerificarSolicitud As String = "https://cfdidescargamasivasolicitud.clouda.sat.gob.mx/VerificaSolicitudDescargaService.svc"
    Public urlVerificarSolicitudAction As String = "http://DescargaMasivaTerceros.sat.gob.mx/IVerificaSolicitudDescargaService/VerificaSolicitudDescarga"
    Public urlDescargarSolicitud As String = "https://cfdidescargamasiva.clouda.sat.gob.mx/DescargaMasivaService.svc"
    Public urlDescargarSolicitudAction As String = "http://DescargaMasivaTerceros.sat.gob.mx/IDescargaMasivaTercerosService/Descargar"

    'SE USARAN PARA HACER LA SOLICITUD DE BUSQUEDA
    Public RfCEmisor As String
    Public RfCReceptor As String
    Public RfCSolicitante As String
    Public FechaInicial As String
    Public FechaFinal As String
    Public TipoSolicitud As String
    Public TipoConsulta As String
    Public CodEstatus As String
    Public Mensaje As String
    Public NumeroCFDIs As String
    Public PaqueteBase64 As String
    Public CodigoEstadoSolicitud As String
    Public EstadoSolicitud As String
    Public DirCSD As String
    ''' <summary>
    ''' ValidarCSD reads the encrypted key from this path, not from its key parameter.
    ''' </summary>
    Public DirKEY As String

    'SE USARAN PARA LA AUTORIZACION DE LAS CONSULTAS
    Public TOKEN As String
    Public pfxB64 As String
    Public pfxByte() As Byte
    Public Autorization As String
    Public idPaquete As String
    Public DBPeticionWSD As String
    Public ZipDescargado As String
    ''' <summary>
    ''' Set only by ValidarCSD: True once the PFX file exists at DirPFX.
    ''' </summary>
    Public ExistePFX As Boolean

    'PARA GUARDAR EN LA BASE DE DATOS
    Public IdPaquetesArrayList As New ArrayList

    'PARA ACTUALIZAR EL NAVEGADOR
    Public APPname As String = "Descarga Masiva NET WSD"

    'PARA MANEJO DE ARCHIVOS DE SISTEMA
    Public DirPFX As String = Application.StartupPath & "\temp\cerAutenticado.pfx"
    ''' <summary>
    ''' Ends with the OS separator. ValidarCSD deletes this whole folder recursively, so nothing meant to
    ''' persist should be kept in it.
    ''' </summary>
    Public Dirtemp As String = IO.Path.Combine(Application.StartupPath, "temp") & IO.Path.DirectorySeparatorChar
    Public DirDescarga As String = Application.StartupPath & "\Peticiones\"


    '-------------------------------------------------------------------------
    'Conexión a BD Access
    Public TipoConexion As String = "MSAccess"
    Public DirBD As String = Application.StartupPath & "\VALRITRA-Database"

    Public bExisteBaseDatos As Boolean = False

    '-------------------------------------------------
    'Conexiobes BD Servidor
    Public ServidorSQL, AutentificacionSQL, SesionSQL, ContraseñaSQL As String

    Public ServidorMySQL, PuertoMySQL, SesionMySQL, ContraseñaMySQL As String

    Public Const NOMBRE_BASEDATOS As String = "valritra"

    Public Const PASS_BASEDATOS As String = "YOUR_DB_PASSWORD"

End Module

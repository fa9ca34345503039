' Holds process-wide state shared by the forms: login credentials and captcha, attempt and
' download counters, paths and folder names for saved files, and strings describing the CFDI XML
' being processed. Every member is Public, so any form reads and writes them directly, and a value
' lasts until some code overwrites it.
Imports System.Data.OleDb

Module modGlobales
    '*******************************Version v6
    Public el_user As String
    Public el_pass As String
    Public capcha As String
    ''' <summary>
    ''' Starts at 0, like emitidos and recibidos, until code assigns it.
    ''' </summary>
    Public intentos As Integer
    Public flag As Boolean
    Public la_url As String
    Public emitidos As Integer
    Public recibidos As Integer
    Public licencia As String
    Public download_path As String
    Public uuid As String
    Public empresa As String
    Public vigencia As String
    Public c_reporte As String
    Public denegar As Boolean
    Public carpetarfc As String
    Public carpetaaño As String
    Public carpetaemitido As String
    Public carpetames As String


    Public StatusCFDI As String
    '----------------------------------------------------------

    'Variables PRO
    '--------------------------------------------------
    Public Validar_XML As String

    Public UUID_SEARCH As String
    Public XMLtoPDF As String
    Public XMLvalido As Boolean
    Public TipoCFDI As String
    Public VersionCFDI As String
    '--------------------------------------------------
    Public DescargaLimite As Integer

    ''' <summary>
    ''' These start as empty strings rather than Nothing; inside frmMenu, its own fields with the
    ''' same names take precedence.
    ''' </summary>
    Public Total_XML As String = ""
    Public Emisor_XML As String = ""
    Public Receptor_XML As String = ""
    Public UUID_XML As String = ""
    Public RetencionInpuestoXML As String = ""
    Public RetencionImporteXML As String = ""
    Public TrasladoImporteXML As String = ""
    Public TrasladoTasaXML As String = ""
    Public TrasladoImpuestoXML As String = ""

    Public IVA16 As String = ""
    Public IEPS As String = ""
    Public RETIVA As String = ""
    Public RETISR As String = ""

    Public xmlToPDF_Masiva As Boolean

End Module

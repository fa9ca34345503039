''' <summary>
''' Helpers of the program's tests: the valritra database on MariaDB (.ci/services), the test
''' company, the program's start parameters, and the message boxes the program shows.
''' </summary>
Public Module Programa

    ''' <summary>Points modVariables at MariaDB as the shipped App.config does and empties both tables.</summary>
    Public Sub BaseLimpia()
        modVariables.TipoConexion = "MySQL"
        modVariables.ServidorMySQL = "127.0.0.1"
        modVariables.PuertoMySQL = "3306"
        modVariables.SesionMySQL = "valritra"
        modVariables.ContraseñaMySQL = "valritra"
        modConexion.InicializarObjetoBaseDatos()
        Sql("DELETE FROM tb_solicitudes; DELETE FROM tb_empresas")
    End Sub

    Public Function Sql(ByVal texto As String, ParamArray valores() As Object) As Object
        Using cn As New MySqlConnection("Server=127.0.0.1;Port=3306;Database=valritra;Uid=valritra;Pwd=valritra;"), cmd As New MySqlCommand(texto, cn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Company 1, AAA010101AAA with the PFX of tests/data/fiel, stored as Guardar stores it.</summary>
    Public Sub EmpresaDePrueba()
        Sql("INSERT INTO tb_empresas (id_empresa, rfc, razon_social, pfx, passphrase) VALUES (@p0, @p1, @p2, @p3, @p4)",
            1, "AAA010101AAA", "Empresa de prueba", Convert.ToBase64String(DatosPrueba.Pfx("fiel")), CifrarSecreto("12345678a"))
    End Sub

    ''' <summary>The start parameters (paths and dates of a run in MANUAL mode), company 1 opened as Abrir does.</summary>
    Public Function AbrirEmpresa() As String
        Zenvovia_STD.Tipo_Descarga = "MANUAL"
        Zenvovia_STD.FechaIni_Consulta = #1/1/2026#
        Zenvovia_STD.FechaFin_Consulta = #3/31/2026#
        Zenvovia_STD.Directorio_Entrega = Path.Combine(DatosPrueba.CopiaDatos(), "Descargas")
        modVariables.codEmpresa = 1
        CargarDatosEmpresa(1)
        Return Zenvovia_STD.Directorio_Entrega
    End Function

    ''' <summary>The 11 start fields encoded with the program's own pair (DecodificaNIP_Password reversed).</summary>
    Public Function Parametros(ParamArray campos() As String) As String
        Return CodificaNIP_Password(Str_Rev(String.Join("|", campos)))
    End Function
End Module

''' <summary>
''' Answers each message box the program shows on this thread: keeps its text and closes it with
''' Responder's answer (OK unless told). A WinForms timer ticks inside the box's modal loop.
''' </summary>
Public Class Dialogos
    Implements IDisposable

    Public ReadOnly Textos As New List(Of String)
    Public Responder As Func(Of String, DialogResult) = Function(t) DialogResult.OK
    Private WithEvents Reloj As New Timer With {.Interval = 200, .Enabled = True}

    Private Sub Reloj_Tick(sender As Object, e As EventArgs) Handles Reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim campo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If campo IsNot Nothing Then
                Dim texto As String = CStr(campo.GetValue(f))
                Textos.Add(texto)
                f.DialogResult = Responder(texto)
            End If
        Next
    End Sub

    Public Function Vio(ByVal parte As String) As Boolean
        Return Textos.Any(Function(t) t.Contains(parte))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Reloj.Dispose()
    End Sub
End Class

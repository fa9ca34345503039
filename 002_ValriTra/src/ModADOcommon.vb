Imports System.Data.Common
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO

Module ModADOcommon

    ' Objetos Comunues(ADO.NET moderno)
    Private myConnection As DbConnection
    Private mydbCommand As DbCommand
    Private myTransaction As DbTransaction
    Private usernameParam As DbParameter


    '
    ' Tomado de: 
    ' - https://docs.microsoft.com/es-es/dotnet/framework/data/adonet/connection-strings
    '

#Region "Create BDD Objects"

    ' function data structures
    '~~~~~~~~~~~~~~~~~~~~~~~~~
    Public MiBaseDeDatos As sBDDStruct

    ''' <summary>
    ''' TipoAcesso selects which of the three settings blocks is read; the other two are ignored.
    ''' </summary>
    Public Structure sBDDStruct

        Public TipoAcesso As eTipoBDD
        Public SettingsOleDB As sBDDOleDB
        Public SettingsSQLClient As sBDDSQLClient
        Public SettingsMySql As sBDDMySQLClient

    End Structure
    Public Structure sBDDOleDB

        Public Ruta As String
        Public Nombre As String
        Public Password As String

    End Structure
    Public Structure sBDDSQLClient

        Public Servidor As String
        Public NombreCatalogo As String
        Public Autenticacion As sSQLServerAutenticacion
        Public CredencialesInicioSesion As sSQLServerAutenticacionSQLServer

    End Structure
    Public Enum sSQLServerAutenticacion
        Windows = 0
        SQLServer
    End Enum
    Public Structure sSQLServerAutenticacionSQLServer

        Public InicioSesion As String
        Public Contraseña As String

    End Structure
    Public Enum eTipoBDD
        OleDB = 0
        SQLClient
        MySQL
    End Enum

    Public Structure sBDDMySQLClient
        Public Servidor As String
        Public NombreCatalogo As String
        Public CredencialesInicioSesion As sMySQLServerAutenticacion
    End Structure

    Public Structure sMySQLServerAutenticacion
        Public InicioSesion As String
        Public Contraseña As String
        Public Puerto As Integer
    End Structure

    '

    Public Enum eTipoCriterios
        Numerico = 0
        Texto
        Fecha
        Booleano
    End Enum

    Public Structure eDataCampo
        Public Nombre As String
        Public Tabla As String
        Public Tipo As eTipoCriterios
    End Structure

    'crear las cadenas de conexión
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Private Function InitConnectionString_Access(ByVal BddFile As String, Optional ByVal Password As String = "") As String

        Dim cadena As String = ""
        cadena = "Provider = Microsoft.Jet.OLEDB.4.0; Data source = " & BddFile
        ' The password is always appended, even when empty, and is kept in the plain connection
        ' string.
        cadena += ";Persist Security Info=False;JET OLEDB:DATABASE PASSWORD=" & Password
        Return cadena

    End Function
    Private Function InitConnectionString_SQL(ByVal ServerName As String, ByVal Catalog As String, ByVal Autentificacion As sSQLServerAutenticacion, Optional ByVal IDsesion As String = "", Optional ByVal Password As String = "") As String

        ' Pooling=False means every Open creates a new physical connection. With Windows
        ' authentication, IDsesion and Password are ignored.
        Select Case Autentificacion
            Case sSQLServerAutenticacion.Windows
                Return "Data Source=" & ServerName & _
                ";Initial Catalog=" & Catalog & _
                ";Integrated Security=True;Pooling=False;"
            Case Else
                Return "Data Source=" & ServerName & _
                ";Initial Catalog=" & Catalog & _
                ";Integrated Security=False;Pooling=False;User ID=" & _
                IDsesion & ";Password=" & Password & ";"
        End Select

    End Function
    Private Function InitConnectionString_MySQL(ByVal ServerName As String, ByVal Schema As String, Optional ByVal IDsesion As String = "", Optional ByVal Password As String = "", Optional ByVal Port As Integer = 3306) As String
        ' A zero port, as in an unset structure, falls back to 3306.
        If Port = 0 Then
            Port = 3306
        End If

        ' Values are concatenated unescaped, so none may contain ';'. Example:
        ' Server=srv;Port=3306;Database=db;Uid=u;Pwd=p;
        Return "Server=" & ServerName & ";Port=" & Port & ";Database=" & Schema &
        ";Uid=" & IDsesion & ";Pwd=" & Password & ";"
    End Function

#End Region
    '

#Region "Transaction"
    ' Estan subrutinas se usan para realizar multiples consultas SQL NonQuery
    ' es decir insert/update/delete en una transaccion
    ' Usar la subrutina 
    '   - ADObases.IniciarTransaction()
    ' Para iniciar una nueva transaccion para realizar INSERT/UPDATE.
    ' Usar la funcion
    '   - ADObases.OBJ_DMsql.BDDExecuteNonQueryTRANS() 
    ' Para realizar cada INSERT/UPDATE.
    ' Por último llama a
    '   - ADObases.FinalizarTransaction()
    ' Para finalizar la transaccion y disponer la BBDD
    ' para nuevas transacciones. Indicar que no se puede realizar 
    ' otra transaccion nueva hasta que no finalice la actual.

    Public Sub IniciarTransaction(ByVal BDD As sBDDStruct)

        ' Only one transaction at a time. The shared connection, command and transaction fields
        ' are replaced here, so this must not be called again before FinalizarTransaction.
        Try
            Select Case BDD.TipoAcesso
                Case eTipoBDD.OleDB
                    myConnection = New OleDb.OleDbConnection
                    ' Close on a new, never-opened connection has no effect.
                    myConnection.Close()
                    With BDD.SettingsOleDB
                        myConnection.ConnectionString = _
                                InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password)
                    End With
                    myConnection.Open()

                    ' iniciar o comenzar la transaccion
                    myTransaction = myConnection.BeginTransaction

                    ' crear y configurar el comando
                    mydbCommand = New OleDb.OleDbCommand
                    ' The command must carry the pending transaction. SqlClient refuses to run a
                    ' command on a connection with an open local transaction unless the command is
                    ' enlisted in it.
                    mydbCommand.Transaction = myTransaction
                    mydbCommand.Connection = myConnection

                Case eTipoBDD.SQLClient

                    myConnection = New SqlClient.SqlConnection
                    myConnection.Close()
                    With BDD.SettingsSQLClient
                        myConnection.ConnectionString =
                            InitConnectionString_SQL(.Servidor, .NombreCatalogo, .Autenticacion,
                                                     .CredencialesInicioSesion.InicioSesion,
                                                     .CredencialesInicioSesion.Contraseña)
                    End With
                    myConnection.Open()

                    '  iniciar o comenzar la transaccion
                    myTransaction = myConnection.BeginTransaction

                    ' crear y configurar el comando
                    mydbCommand = New SqlClient.SqlCommand
                    mydbCommand.Transaction = myTransaction
                    mydbCommand.Connection = myConnection
                Case eTipoBDD.MySQL
                    myConnection = New MySqlConnection
                    myConnection.Close()
                    With BDD.SettingsMySql
                        myConnection.ConnectionString =
                            InitConnectionString_MySQL(.Servidor, .NombreCatalogo,
                                                     .CredencialesInicioSesion.InicioSesion,
                                                     .CredencialesInicioSesion.Contraseña,
                                                     .CredencialesInicioSesion.Puerto)
                    End With
                    myConnection.Open()

                    '  iniciar o comenzar la transaccion
                    myTransaction = myConnection.BeginTransaction

                    ' crear y configurar el comando
                    mydbCommand = New MySqlCommand
                    mydbCommand.Transaction = myTransaction
                    mydbCommand.Connection = myConnection
            End Select

        Catch ex As Exception
            ' Only the message is kept. Callers see a plain Exception with this prefix instead of
            ' the provider's exception type.
            Throw New Exception("ModADO::IniciarTransaction():" & vbNewLine & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Precondition: IniciarTransaction must have run. mydbCommand and myTransaction are module
    ''' fields that stay Nothing until then. Every statement shares that one connection and
    ''' transaction.
    ''' </summary>
    Public Sub BDDExecuteNonQueryTRANS(ByVal miSQL As String, Optional ByVal saveLog As Boolean = False)

        Try
            ' Es importante que antes de invocar a esta funcion, se haya iniciado una nueva
            ' transacción. Véase ADObases.OBJ_DMsql.IniciarTransaction().

            mydbCommand.CommandText = miSQL
            mydbCommand.ExecuteNonQuery()
            ' Only successful statements are logged here, and only when saveLog is True.
            If saveLog Then
                AñadirLogQuery("TRANSACTION#ModADOcommon::BDDExecuteNonQueryTRANS(miSQL='" & miSQL & "')")
            End If

        Catch ex As Exception
            ' After this rollback the transaction is finished but the shared connection stays
            ' open. Only FinalizarTransaction's Finally closes it. Its Commit on the completed
            ' transaction then throws, and the connection is still closed.
            myTransaction.Rollback()    ' revertir ante cualquier excepción
            Throw New Exception("ModADO::BDDExecuteNonQueryTRANS():" & vbNewLine & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' The flags must match the provider that opened the shared connection. OLEDB wins if both are
    ''' set, and with neither set a SqlDataAdapter is built, which needs a SqlConnection.
    ''' </summary>
    Public Function CargarDataSetTRANS(ByVal miSQL As String, Optional ByVal TransAccionOLEDB As Boolean = False, Optional ByVal TransAcctionMySQL As Boolean = False) As DataSet

        Dim DataSetADO As New DataSet
        Try
            Dim miDataAdapter As DbDataAdapter

            If TransAccionOLEDB Then
                miDataAdapter = New OleDb.OleDbDataAdapter(miSQL, myConnection)
            ElseIf TransAcctionMySQL Then
                miDataAdapter = New MySqlDataAdapter(miSQL, myConnection)
            Else
                miDataAdapter = New SqlClient.SqlDataAdapter(miSQL, myConnection)
            End If
            ' Añadir/Asigar el comando asociado a la transaccion
            miDataAdapter.SelectCommand.Transaction = myTransaction
            miDataAdapter.Fill(DataSetADO)

        Catch ex As Exception
            Throw New Exception("ModADOcommon::CargarDataSetTRANS():" & vbNewLine & ex.Message)
        End Try
        Return DataSetADO

    End Function
    ''' <summary>
    ''' The Finally closes and disposes the shared connection and command whether Commit succeeds or
    ''' not. The module fields keep their disposed objects until the next IniciarTransaction.
    ''' </summary>
    Public Sub FinalizarTransaction()

        Try
            ' hacer el commit de la transaccion
            myTransaction.Commit()
        Catch ex As Exception
            ' cancelar la transaccion en caso de cualquier excepción; si BDDExecuteNonQueryTRANS ya
            ' la revirtió, el segundo Rollback falla y se informa el error del Commit.
            Try
                myTransaction.Rollback()
            Catch
            End Try
            Throw New Exception("ModADO::FinalizarTransaction():" & vbNewLine & ex.Message)
        Finally
            myConnection.Close()
            myConnection.Dispose()
            mydbCommand.Dispose()
        End Try

    End Sub

#End Region



    '
    ' USO: 
    '   Permite múltiples SQL de consulta
    '   Funciona única y exclusivamente para SELECT 
    '      - Los datos obtenidos con la consulta SQL. 
    '      - y el TIPO de consulta SQL
    ' DEVUELTA: Los datos del SQL y el número de tablas son configurables.
    ' SUBRUTINAS DE USO: 
    '   - ADObases.ADOfiltroSQL
    Public Function CargarDataSet(ByVal miSQL As String, ByVal Tablas As String, ByVal BDD As sBDDStruct) As DataSet

        Dim DataADO As New DataSet
        Dim myConnection As DbConnection
        Dim myDataAdapter As DbDataAdapter
        Dim totalTablas As Integer   ' numero de tablas
        Dim i As Integer    ' contador de tablas
        Dim CarDelimitador As Integer = 10
        Dim arrayExplSQL(), arrayExplTables() As String

        ' This loop runs at most once, because every path leaves through Exit Do. A Nothing miSQL
        ' returns the empty DataSet.
        Do While Not miSQL Is Nothing

            If Not miSQL Is Nothing Then
                ' creamos un array de TODAS las consultas SQL
                arrayExplSQL = Replace(miSQL, "", "").Split(New Char() {";"c}, CarDelimitador)

                ' diseccionaremos las tablas consultadas en arrayExplTables asegurandonos
                '             de que en cada campo hay datos a 0={}
                arrayExplTables = Replace(Tablas, "", "").Split(New Char() {";"c}, CarDelimitador)

                ' Definir número de Tablas en función del número
                '             de campos disponible en el arrayExplTables()
                If arrayExplSQL.Length = arrayExplTables.Length Then

                    ' Resetear contador de tablas
                    i = 0

                    ' lanzamos TODAS las consultas SQL hasta completar la 
                    '             definición de Tablas de arrayExplTables()
                    For totalTablas = 0 To arrayExplSQL.Length - 1

                        Try

                            ' Crear e Inicializar conexión en funcion
                            '        del tipo de BBDD utilizada
                            Select Case BDD.TipoAcesso

                                Case eTipoBDD.OleDB
                                    With BDD.SettingsOleDB
                                        myConnection = New OleDb.OleDbConnection(
                                            InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password))
                                    End With
                                    myDataAdapter = New OleDb.OleDbDataAdapter(arrayExplSQL(totalTablas), myConnection)
                                Case eTipoBDD.MySQL
                                    With BDD.SettingsMySql
                                        myConnection = New MySqlConnection(
                                        InitConnectionString_MySQL(.Servidor, .NombreCatalogo,
                                                                .CredencialesInicioSesion.InicioSesion,
                                                                .CredencialesInicioSesion.Contraseña,
                                                                .CredencialesInicioSesion.Puerto))
                                    End With
                                    myDataAdapter = New MySqlDataAdapter(arrayExplSQL(totalTablas), myConnection)
                                ' Any TipoAcesso other than OleDB or MySQL is treated as SQL
                                ' Server.
                                Case Else ' SQLClient
                                    With BDD.SettingsSQLClient
                                        myConnection = New SqlClient.SqlConnection(
                                            InitConnectionString_SQL(.Servidor, .NombreCatalogo,
                                                                .Autenticacion,
                                                                .CredencialesInicioSesion.InicioSesion,
                                                                .CredencialesInicioSesion.Contraseña))
                                    End With
                                    myDataAdapter = New System.Data.SqlClient.SqlDataAdapter(arrayExplSQL(totalTablas), myConnection)
                            End Select

                            myConnection.Open()
                            ' Each statement opens its own connection. i stays equal to
                            ' totalTablas here, so table names and statements keep the same index.
                            myDataAdapter.Fill(DataADO, arrayExplTables(i))
                            myConnection.Close()

                            i = i + 1 ' Añadir contador de tablas

                        Catch ex As Exception
                            ' No queremos que lancen la input box en el código
                            ' si se produce un error. Mejor decidirlo por código.
                            AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & arrayExplSQL(totalTablas) & "')")
                            If myConnection IsNot Nothing Then myConnection.Close()
                            ' Tables filled by earlier statements are lost with the exception,
                            ' because the DataSet is not returned on failure.
                            Throw New Exception("ModADOcommon::CargarDataSet():" & vbNewLine & ex.Message)
                        End Try

                    Next

                Else
                    Throw New Exception("El numero de consultas SQL no corresponde con las Tablas consultadas.")
                End If

            Else
                Exit Do

            End If

            Exit Do
        Loop

        '
        Return DataADO

    End Function

    '
    ' USO: 
    '    Modificar, Actualizar o Insertar datos en la Base de Datos
    ' DEVUELTA: El valor seleccionado.
    ' SUBRUTINAS DE USO: 
    '
    ' NOTAS: 
    '    - Las comillas deben de ser sustituidas por \|! para su correcto
    '     funcionamiento.
    Public Sub BDDExecuteNonQuery(ByVal miSQL As String, ByVal BDD As sBDDStruct)

        Select Case BDD.TipoAcesso

            Case eTipoBDD.OleDB

                Dim myConnection As New OleDb.OleDbConnection
                Dim myCommand As New OleDb.OleDbCommand

                Try
                    myConnection.Close()
                    With BDD.SettingsOleDB
                        myConnection.ConnectionString =
                        InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password)
                    End With
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = miSQL
                    myCommand.ExecuteNonQuery()

                Catch ex As Exception
                    ' No queremos que lancen la input box en el código
                    ' si se produce un error. Mejor decidirlo por código.
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("ModADOcommon::BDDExecuteNonQuery():" & vbNewLine & ex.Message)
                Finally
                    myCommand.Dispose()
                    myConnection.Close()
                    myConnection.Dispose()
                End Try

            Case eTipoBDD.SQLClient

                Dim myConnection As New System.Data.SqlClient.SqlConnection
                Dim myCommand As New System.Data.SqlClient.SqlCommand

                Try
                    myConnection.Close()
                    With BDD.SettingsSQLClient
                        myConnection.ConnectionString =
                            InitConnectionString_SQL(.Servidor, .NombreCatalogo, .Autenticacion,
                                                     .CredencialesInicioSesion.InicioSesion,
                                                     .CredencialesInicioSesion.Contraseña)
                    End With
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = miSQL
                    myCommand.ExecuteNonQuery()

                Catch ex As Exception
                    ' No queremos que lancen la input box en el código
                    ' si se produce un error. Mejor decidirlo por código.
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("Error::BDDExecuteNonQuery():" & vbNewLine & ex.Message)
                Finally
                    myCommand.Dispose()
                    myConnection.Close()
                    myConnection.Dispose()
                End Try

            Case eTipoBDD.MySQL
                Dim myConnection As New MySqlConnection
                Dim myCommand As New MySqlCommand
                Try
                    myConnection.Close()
                    With BDD.SettingsMySql
                        myConnection.ConnectionString =
                            InitConnectionString_MySQL(.Servidor, .NombreCatalogo, .CredencialesInicioSesion.InicioSesion,
                                                       .CredencialesInicioSesion.Contraseña, .CredencialesInicioSesion.Puerto)
                    End With
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = miSQL
                    myCommand.ExecuteNonQuery()
                Catch ex As Exception
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("ModADOcommon::BDDExecuteNonQuery():" & vbNewLine & ex.Message)
                Finally
                    myCommand.Dispose()
                    myConnection.Close()
                    myConnection.Dispose()
                End Try
        End Select

    End Sub
    '
    ' USO: 
    '   Permite extraer de una consulta a la BBDD cualquier data.
    ' DEVUELTA: El valor seleccionado.
    ' SUBRUTINAS DE USO:
    Public Function BDDExecuteReader(ByVal miSQL As String, ByVal BDD As sBDDStruct) As String
        Select Case BDD.TipoAcesso

            Case eTipoBDD.OleDB
                Dim myConnection As New OleDb.OleDbConnection
                Dim myCommand As New OleDb.OleDbCommand
                Try

                    myConnection.Close()
                    With BDD.SettingsOleDB
                        myConnection.ConnectionString =
                            InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password)
                    End With
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = miSQL
                    Dim myReader As OleDb.OleDbDataReader = myCommand.ExecuteReader()

                    If myReader.HasRows Then   'hay algun registro
                        myReader.Read()
                        If IsDBNull(myReader(0)) _
                        Then     'comprobamos que existe contenido
                            Return Nothing
                        Else
                            ' The value is converted to String on return. A numeric 5 comes back
                            ' as "5", and dates are rendered in the current culture.
                            Return myReader(0)
                        End If
                    Else
                        Return Nothing
                    End If

                Catch ex As Exception
                    ' No queremos que lancen la input box en el código
                    ' si se produce un error. Mejor decidirlo por código.
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("ModADO::BDDExecuteReader(): " & vbNewLine & ex.Message)
                Finally
                    myCommand.Dispose()
                    myConnection.Close()
                    myConnection.Dispose()
                End Try

            Case eTipoBDD.MySQL
                Dim myConnection As New MySqlConnection
                Dim myCommand As New MySqlCommand
                Try

                    myConnection.Close()
                    With BDD.SettingsMySql
                        myConnection.ConnectionString =
                            InitConnectionString_MySQL(.Servidor, .NombreCatalogo, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña,
                                                       .CredencialesInicioSesion.Puerto)
                    End With
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = miSQL
                    Dim myReader As MySqlDataReader = myCommand.ExecuteReader()

                    If myReader.HasRows Then   'hay algun registro
                        myReader.Read()
                        If IsDBNull(myReader(0)) _
                        Then     'comprobamos que existe contenido
                            Return Nothing
                        Else
                            Return myReader(0)
                        End If
                    Else
                        Return Nothing
                    End If

                Catch ex As Exception
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("ModADO::BDDExecuteReader(): " & vbNewLine & ex.Message)
                Finally
                    myCommand.Dispose()
                    myConnection.Close()
                    myConnection.Dispose()
                End Try

            ' Any TipoAcesso other than OleDB or MySQL is treated as SQL Server.
            Case Else ' SQLClient
                Dim myConnection As New System.Data.SqlClient.SqlConnection
                Dim myCommand As New System.Data.SqlClient.SqlCommand
                Try

                    myConnection.Close()
                    With BDD.SettingsSQLClient
                        myConnection.ConnectionString =
                            InitConnectionString_SQL(.Servidor, .NombreCatalogo,
                                                     .Autenticacion,
                                                     .CredencialesInicioSesion.InicioSesion,
                                                     .CredencialesInicioSesion.Contraseña)
                    End With
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = miSQL

                    Dim myReader As System.Data.SqlClient.SqlDataReader = myCommand.ExecuteReader()
                    If myReader.HasRows Then   'hay algun registro
                        myReader.Read()
                        If IsDBNull(myReader(0)) _
                        Then     'comprobamos que existe contenido
                            Return Nothing
                        Else
                            Return myReader(0)
                        End If
                    Else
                        Return Nothing
                    End If

                Catch ex As Exception
                    ' No queremos que lancen la input box en el código
                    ' si se produce un error. Mejor decidirlo por código.
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("Error al cargar ExecuteReader: " & vbNewLine & ex.Message)
                Finally
                    myCommand.Dispose()
                    myConnection.Close()
                    myConnection.Dispose()
                End Try
        End Select

    End Function


    ' Ejecuta Store Procedure de SQLServer 2008 para generar fichero EXCEL
    ' de la Tabla o Vista pasada como parámetro.
    ' USO: - ReportWandDDBB.IniciarTrabajoExportarExcel
    Public Sub SQLEjecutar_SP_MakeWebTask(ByVal BDDSQLClient As sBDDSQLClient,
                                  ByVal ARGoutputFile As String, ByVal ARGquery As String,
                                  Optional ByVal ARGcolheaders As Integer = 1,
                                  Optional ByVal ARGFixedFont As Integer = 0,
                                  Optional ByVal ARGlastupdated As Integer = 0,
                                  Optional ByVal ARGresultstitle As String = "Export")

        Dim myConnection As New System.Data.SqlClient.SqlConnection
        Try
            myConnection.Close()
            myConnection.ConnectionString =
                InitConnectionString_SQL(BDDSQLClient.Servidor, BDDSQLClient.NombreCatalogo,
                                         BDDSQLClient.Autenticacion,
                                         BDDSQLClient.CredencialesInicioSesion.InicioSesion,
                                         BDDSQLClient.CredencialesInicioSesion.Contraseña)
            myConnection.Open()

            Using SqlCommand As New System.Data.SqlClient.SqlCommand("sp_makewebtask", myConnection)

                SqlCommand.CommandType = System.Data.CommandType.StoredProcedure
                SqlCommand.Parameters.Add("@outputfile", SqlDbType.NVarChar).Value = ARGoutputFile
                SqlCommand.Parameters.Add("@query", SqlDbType.Text).Value = ARGquery
                ' TinyInt parameters accept only 0 to 255; other values fail when the command
                ' executes.
                SqlCommand.Parameters.Add("@colheaders", SqlDbType.TinyInt).Value = ARGcolheaders
                SqlCommand.Parameters.Add("@fixedfont", SqlDbType.TinyInt).Value = ARGFixedFont
                SqlCommand.Parameters.Add("@lastupdated", SqlDbType.TinyInt).Value = ARGlastupdated
                SqlCommand.Parameters.Add("@resultstitle", SqlDbType.NVarChar).Value = ARGresultstitle
                SqlCommand.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            Throw New Exception("ModADO::SQLEjecutar_SP_MakeWebTask(): " & vbNewLine & ex.Message)
        Finally
            myConnection.Close()
        End Try

    End Sub
    ' Ejecuta Store Procedure de SQLServer para generar fichero EXCEL
    ' de la Tabla o Vista pasada como parámetro.
    ' USO: - ReportWandDDBB.IniciarTrabajoExportarExcel
    Public Sub SQLGenerarExcel(ByVal BDDSQLClient As sBDDSQLClient,
                                  ByVal ARGTable_name As String, ByVal ARGOutput_XLS As String)

        Dim myConnection As New System.Data.SqlClient.SqlConnection
        Try
            myConnection.Close()
            myConnection.ConnectionString =
                InitConnectionString_SQL(BDDSQLClient.Servidor, BDDSQLClient.NombreCatalogo,
                                         BDDSQLClient.Autenticacion,
                                         BDDSQLClient.CredencialesInicioSesion.InicioSesion,
                                         BDDSQLClient.CredencialesInicioSesion.Contraseña)
            myConnection.Open()

            Using SqlCommand As New System.Data.SqlClient.SqlCommand("proc_generate_excel_with_columns", myConnection)

                SqlCommand.CommandType = System.Data.CommandType.StoredProcedure
                ' The database name comes from the same settings used to open the connection, so
                ' export and connection target the same catalog.
                SqlCommand.Parameters.Add("@db_name", SqlDbType.VarChar).Value = BDDSQLClient.NombreCatalogo
                SqlCommand.Parameters.Add("@table_name", SqlDbType.VarChar).Value = ARGTable_name
                SqlCommand.Parameters.Add("@file_name", SqlDbType.Text).Value = ARGOutput_XLS
                SqlCommand.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            Throw New Exception("ModADO::SQLGenerarExcel(): " & vbNewLine & ex.Message)
        Finally
            myConnection.Close()
        End Try

    End Sub
    '
    ' Comprueba si existe la rama Wow6432Node en el registro
    ' DEVUELTA: True si existe.
    Private Function IsWindows64bits() As Boolean

        Using RegSQL As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Wow6432Node\", False)

            ' chequeamos si existe la clave
            If IsNothing(RegSQL) Then
                Return (False)
            Else
                Return (True)
            End If

        End Using

    End Function
    '
    ' Obtiene las instancias de SQLServer residentes en el equipo 
    Public Function EnumSQLInstances(ByRef strMSSQL() As String,
                                     ByRef strInstanceArray() As String,
                                     ByRef strEditionArray() As String,
                                     ByRef strVersionArray() As String) As Integer

        ' Extraer las instancias de Microsoft SQLServer
        '   Registry Value
        '   HKEY_LOCAL_MACHINE\SOFTWARE\MICROSOFT\Microsoft SQL Server\MSSQL.x\MSSQLServer\


        Try

            Dim strxBit As String = ""
            ' When IsWindows64bits is True, the Wow6432Node branch under HKEY_LOCAL_MACHINE is
            ' read instead of the plain Software branch.
            If IsWindows64bits() Then strxBit = "Wow6432Node\"

            Using RegSQL As RegistryKey = Registry.LocalMachine.OpenSubKey(
                            "Software\" & strxBit & "Microsoft\Microsoft SQL Server", False)

                ' chequeamos si existe la clave
                If RegSQL Is Nothing Then
                    Return (0)
                End If

                ' obtener todos los subKeys si existen las suficientes
                Dim subNames As String() = RegSQL.GetSubKeyNames()
                If subNames.Length = 0 Then
                    Return (0)
                End If

                ' Calcular el total de SQL instances (MSSQL.x) instalados
                Dim miCounter As Integer = 0
                For Each itemKey As String In subNames
                    ' StartsWith is case-sensitive, so only subkeys spelled exactly "MSSQL." are
                    ' counted and listed. Both loops use the same test, which keeps count and
                    ' index in step.
                    If itemKey.StartsWith("MSSQL.") Then miCounter += 1
                Next

                ReDim strMSSQL(miCounter - 1)
                ReDim strInstanceArray(miCounter - 1)
                ReDim strVersionArray(miCounter - 1)
                ReDim strEditionArray(miCounter - 1)

                Dim i As Integer = 0
                For Each itemKey As String In subNames
                    If itemKey.StartsWith("MSSQL.") Then
                        strMSSQL(i) = itemKey

                        Using regKey1 As RegistryKey = RegSQL.OpenSubKey(itemKey, False)
                            ' The default value of each MSSQL.x key is stored as the instance
                            ' name.
                            strInstanceArray(i) = regKey1.GetValue("")
                        End Using
                        Using regKey2 As RegistryKey = RegSQL.OpenSubKey(itemKey & "\Setup\", False)
                            strEditionArray(i) = regKey2.GetValue("Edition")
                            strVersionArray(i) = regKey2.GetValue("Version")
                        End Using

                        i = i + 1
                    End If
                Next
                '
                Return (i)

            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ' Chequear si la base de datos, que deseamos utilizar actualmente se 
    ' encuentra instalada correctamente y en disposición de recibir 
    ' peticiones.
    Public Function ExisteBaseDatosEnServidor(ByVal BDD As sBDDStruct) As Boolean

        Dim stResultado As String = ""
        Dim miSQL As String = ""
        Try
            Dim DBcheck As String = ""
            If BDD.TipoAcesso = eTipoBDD.SQLClient Then

                ' Ajustar la consulta SQL en SQLServer
                DBcheck = BDD.SettingsSQLClient.NombreCatalogo ' guardar el catálogo a revisar prosteriormente
                BDD.SettingsSQLClient.NombreCatalogo = "master"    ' indicar el catálogo necesaria para la consulta SQL
                miSQL = "SELECT name FROM sys.databases WHERE name =" & Comillas(DBcheck)

            ElseIf BDD.TipoAcesso = eTipoBDD.MySQL Then

                ' Ajustar la consulta SQL en el servidor MySQL
                DBcheck = BDD.SettingsMySql.NombreCatalogo ' guardar el catálogo a revisar prosteriormente
                BDD.SettingsMySql.NombreCatalogo = "information_schema"    ' indicar el catálogo necesaria para la consulta SQL
                miSQL = "SELECT schema_name FROM schemata WHERE schema_name =" & Comillas(DBcheck)

            ElseIf BDD.TipoAcesso = eTipoBDD.OleDB Then
                ' Conectar a Access y evaluar
                Dim mystring = "Provider = Microsoft.Jet.OLEDB.4.0; Data source = " & DirBD & "\valritra.mdb;Persist Security Info=False;JET OLEDB:DATABASE PASSWORD=DB_PASSWORD_PLACEHOLDER" &
                               ""

                Dim myConnection = New System.Data.OleDb.OleDbConnection(mystring)
                myConnection.Open()
                myConnection.Close()
                Return True
            End If
            ' ----------------------------------

            stResultado = BDDExecuteReader(miSQL, BDD)
            If stResultado Is Nothing Then
                Return False
            End If
            ' The name comparison ignores case. A differently cased match from sys.databases or
            ' schemata still counts as found.
            If stResultado.ToLower = DBcheck.ToLower Then Return True

            Return False
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ' Obtener el DataTable de una Vista o consulta SQL
    ' USO: 
    ' Q: Cual sería la diferencia entre una VISTA de tabla y el DataTable que los oleDB nos proporcionan?
    ' A: La diferencia principal radica en lo "lanzan" nuestros programas en memoria o, dicho de otra 
    '    forma, en cómo asignan los recursos cada uno a sus usos, pues las VISTAS de tablas en realidad se crean
    '    ad-hoc sobre tablas referenciadas FOREIGN KEY y ocupan pocos recursos con independencia del tamaño del 
    '    registro, dado que las vistas se generan relacionando tablas mediante punteros de registros (a modo de 
    '    relación N:N entre tablas), cosa que el motor DBMS (Database Management System) de Microsoft Jet Access hace
    '    extremadamente bien. Sin embargo, a un programador como a ti, permite con facilidad crear ciertas rutinas de 
    '    acceso a datos de manera recursiva complejas e interdependientes (interbloqueo entre recordset y DataTable-View)
    '    y que acaban por consumir todos los recursos del ordenador, risco siempre que se están desarrollando aplicaciones
    '    informáticas basadas en BDDs que quieren competir en el MERCADO.
    Public Function GetDataTableXML(ByVal BDD As sBDDStruct, ByVal Tabla_o_Vista As String, Optional ByVal SQLEspecial As String = "") As DataTable

        Dim myOleDbDataAdapter As OleDb.OleDbDataAdapter
        Dim mySqlDataAdapter As SqlClient.SqlDataAdapter
        Dim myMySqlDataAdapter As MySqlDataAdapter
        Dim DataADO As New DataSet

        Dim miSQL As String

        If SQLEspecial = "" Then
            miSQL = "SELECT * FROM " & CitarIdentificador(Tabla_o_Vista, BDD.TipoAcesso)
        Else
            miSQL = SQLEspecial
        End If

        Try

            Dim myConnectionString As String

            Select Case BDD.TipoAcesso

                Case eTipoBDD.OleDB
                    With BDD.SettingsOleDB
                        myConnectionString =
                        InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password)
                        ' The adapter receives a connection string, not a connection, so Fill
                        ' opens and closes its own connection.
                        myOleDbDataAdapter = New OleDb.OleDbDataAdapter(miSQL, myConnectionString)
                    End With
                    myOleDbDataAdapter.Fill(DataADO, Tabla_o_Vista)

                Case eTipoBDD.SQLClient
                    With BDD.SettingsSQLClient
                        myConnectionString =
                            InitConnectionString_SQL(.Servidor, .NombreCatalogo,
                                                  .Autenticacion,
                                                  .CredencialesInicioSesion.InicioSesion,
                                                  .CredencialesInicioSesion.Contraseña)
                        mySqlDataAdapter = New SqlClient.SqlDataAdapter(miSQL, myConnectionString)
                    End With
                    mySqlDataAdapter.Fill(DataADO, Tabla_o_Vista)

                Case eTipoBDD.MySQL
                    With BDD.SettingsMySql
                        myConnectionString =
                            InitConnectionString_MySQL(.Servidor, .NombreCatalogo,
                                                .CredencialesInicioSesion.InicioSesion,
                                                .CredencialesInicioSesion.Contraseña,
                                                .CredencialesInicioSesion.Puerto)
                        myMySqlDataAdapter = New MySqlDataAdapter(miSQL, myConnectionString)
                    End With
                    myMySqlDataAdapter.Fill(DataADO, Tabla_o_Vista)
            End Select

            ' Obtener únicamente el DataTable necesario
            Dim dtXLS As DataTable
            ' If TipoAcesso matches no case, nothing was filled and this lookup returns Nothing.
            dtXLS = DataADO.Tables(Tabla_o_Vista)

            Return (dtXLS)

        Catch ex As Exception
            Throw New Exception("ModADO::GetDataTableXML():" & vbNewLine & ex.Message)
        End Try

    End Function
    ' Delimita el nombre de una tabla o vista (con su esquema, si lo lleva)
    ' según el tipo de BDD: [nombre] en Access/SQLServer, `nombre` en MySQL
    Private Function CitarIdentificador(ByVal Nombre As String, ByVal Tipo As eTipoBDD) As String

        Dim Apertura As String = "["
        Dim Cierre As String = "]"
        If Tipo = eTipoBDD.MySQL Then
            Apertura = "`"
            Cierre = "`"
        End If

        Dim Partes As String() = Nombre.Trim.Split("."c)
        For n As Integer = 0 To Partes.Length - 1
            Dim Parte As String = Partes(n).Trim
            ' The length of at least 2 keeps a lone "[" or "`" from being stripped into a
            ' negative-length substring. "[]" becomes "" and is then rewrapped as "[]".
            If Parte.Length >= 2 AndAlso Parte.StartsWith(Apertura) AndAlso Parte.EndsWith(Cierre) Then
                ' Already-delimited parts are unwrapped and their doubled closers collapsed first,
                ' so the re-escape below does not double them again. "[a]]b]" gives a]b and comes
                ' back as "[a]]b]".
                Parte = Parte.Substring(1, Parte.Length - 2).Replace(Cierre & Cierre, Cierre)
            End If
            Partes(n) = Apertura & Parte.Replace(Cierre, Cierre & Cierre) & Cierre
        Next
        Return String.Join(".", Partes)

    End Function
    ' Guarda en un fichero el esquema XML de la tabla o vista
    Public Sub CreateXMLFile(ByVal OutputFileXML As String, ByVal BDD As sBDDStruct,
                             ByVal Tabla_o_Vista As String, Optional ByVal SQLEspecial As String = "")

        ' GetDataTableXML runs outside the Try, so its exceptions pass through with their own
        ' prefix. Only the schema is written, never the rows.
        Dim dtXML As DataTable = GetDataTableXML(BDD, Tabla_o_Vista, SQLEspecial)
        Try
            ' Escribir el esquema de la tabla en el fichero XML
            dtXML.WriteXmlSchema(OutputFileXML)
        Catch ex As Exception
            Throw New Exception("ModADO::CreateXMLFile():" & vbNewLine & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Setting this to False turns off every log write, including the ones in the error paths.
    ''' </summary>
    Public GuardarQuerysEnLog As Boolean = True
    Private NombreFicheroQuerys As String = "NonQuerys.log"
    ''' <summary>
    ''' Appends "#&lt;Now&gt;#&lt;data&gt;" to NonQuerys.log in the application folder, using the
    ''' system default ANSI encoding. Every error is swallowed, so logging can never interrupt the
    ''' caller.
    ''' </summary>
    Private Sub AñadirLogQuery(ByVal data As String)

        If GuardarQuerysEnLog Then

            ' Append new text into the logfile
            Dim strText As String = ""
            Try
                strText += "#" & Now() & "#" & data & vbNewLine
                Dim sw As New StreamWriter(Application.StartupPath & "\" & NombreFicheroQuerys,
                                           True, System.Text.Encoding.Default)
                sw.Write(strText)
                sw.Flush()
                sw.Close()
            Catch ex As Exception
            End Try

        End If

    End Sub

    ' Formatea las fechas en cada Lenguaje
    Public Function FormatoFecha(ByVal Fecha As String, ByVal BDD As sBDDStruct,
        Optional ByVal FechaDDMMYYYY As Boolean = False) As String

        Dim strFechaFormateada As String = ""

        ' Definir parámetros localización
        ' ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        ' Formato internacional de idioma en windows:
        '       - Español (España): dd/MM/yyyy
        '       - Ingles (EEUU): MM/dd/yyyy
        ' Tomado de: http://www.codeguru.com/vb/controls/vb_general/modutredefine/article.php/c13951/Forcing-a-Custom-Date-Format-for-SQL-Server-A-Visual-Basic-Technical-Note.htm
        ' ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        If Fecha.Trim = "" Then Return "null"

        ' The pattern comes from CurrentUICulture while CDate parses with CurrentCulture. The
        ' reordering only lines up when both cultures share a date order.
        Dim myCInfo As New Globalization.CultureInfo(
            Globalization.CultureInfo.CurrentUICulture.Name, False)
        Dim myDate As Globalization.DateTimeFormatInfo
        myDate = myCInfo.DateTimeFormat

        ' Convertir la fecha al estandar para fecha y hora formateados 
        '   en dependencia de la configuración Windows
        '   - dd/MM/yyyy
        '   - MM/dd/yyyy
        If FechaDDMMYYYY And myDate.ShortDatePattern <> "dd/MM/yyyy" Then
            Dim Patron As String() = myDate.ShortDatePattern.Split(myDate.DateSeparator)
            Dim FechaMiniformateada As String() = Fecha.Split("/")
            Dim FechaFormateada As String = ""

            ' Creamos la cadena de fecha formateada
            If Patron(0).StartsWith("d") Then
                FechaFormateada += FechaMiniformateada(0) & myDate.DateSeparator
            ElseIf Patron(0).StartsWith("M") Then
                FechaFormateada += FechaMiniformateada(1) & myDate.DateSeparator
            Else
                FechaFormateada += FechaMiniformateada(2) & myDate.DateSeparator
            End If
            '
            If Patron(1).StartsWith("d") Then
                FechaFormateada += FechaMiniformateada(0) & myDate.DateSeparator
            ElseIf Patron(1).StartsWith("M") Then
                FechaFormateada += FechaMiniformateada(1) & myDate.DateSeparator
            Else
                FechaFormateada += FechaMiniformateada(2) & myDate.DateSeparator
            End If
            '
            If Patron(2).StartsWith("d") Then
                FechaFormateada += FechaMiniformateada(0)
            ElseIf Patron(2).StartsWith("M") Then
                FechaFormateada += FechaMiniformateada(1)
            Else
                FechaFormateada += FechaMiniformateada(2)
            End If

            Fecha = FechaFormateada

        End If
        ''''''''''''''''''''''''''''''''''''''

        ' Formatear la fecha en formato neutro 
        ' esto con la intención de obtener una fecha estándar universal
        ' para su ingreso en la BDD
        ' - mm/dd/yyyy hh:mm:ss
        '   USO: Completación de las fechas en formatos expecíficos para ser 
        '   incorporadas a la BDDEN ACCESS u otros DBMS. A modo de ejemplo:
        '           SQLServer 2005
        '           SQLServer 2008
        '           SQLServer 2008
        '           Otros
        ' NOTAS:
        '   - Si el día y el mes <10, anteponer un valor cero. Máximo una fecha puede ser menor a 12 o a 10
        '   - El conversor de tiempo AM/PM se realiza a través de un mini-parseador de variable string
        ''''''''''''''''''''''''''''''''''''''''''''''''''''``
        If Fecha.Trim.Length < 13 Then Fecha += " 00:00:00"

        ' Convertir el string en datetimestamp 
        Dim myDateConvertida As Date = CDate(Fecha)

        ' Input shorter than 13 characters is taken as date-only and gets " 00:00:00" appended
        ' before CDate. Each part below is zero-padded to two digits: 5 March 2024 14:07:09 gives
        ' dd "05", mm "03", hh "14", mi "07", ss "09".
        Dim dd As String = ""           ' Días
        Dim mm As String = ""           ' Meses
        Dim yyyy As String = ""         ' Años
        Dim hh As String = ""           ' Horas
        Dim mi As String = ""           ' Minutos
        Dim ss As String = ""           ' Segundos

        dd = myDateConvertida.Day.ToString()
        If dd.Length = 1 Then dd = "0" & dd

        mm = myDateConvertida.Month.ToString()
        If mm.Length = 1 Then mm = "0" & mm

        yyyy = myDateConvertida.Year.ToString()

        hh = myDateConvertida.Hour
        If hh.Length = 1 Then hh = "0" & hh

        mi = myDateConvertida.Minute
        If mi.Length = 1 Then mi = "0" & mi

        ss = myDateConvertida.Second
        If ss.Length = 1 Then ss = "0" & ss

        ' Formateador de la fecha
        Select Case BDD.TipoAcesso
            Case eTipoBDD.OleDB
                ' The Access literal keeps only the date, drops the time and does not pad the day:
                ' #03/5/2024#. The "/" is escaped so that it stays "/" whatever the culture's date
                ' separator.
                strFechaFormateada = "#" & Format(myDateConvertida, "MM\/d\/yyyy") & "#"
            Case eTipoBDD.SQLClient
                ' The unseparated yyyymmdd form, as in '20240305 14:07:09.000', is read by SQL
                ' Server the same way under any language or DATEFORMAT setting.
                strFechaFormateada = "'" & yyyy & mm & dd & " " & hh & ":" & mi & ":" & ss & ".000'"
            Case eTipoBDD.MySQL
                ' MySQL form, for example '2024-03-05 14:07:09.000'. Any other TipoAcesso returns
                ' an empty string.
                strFechaFormateada = "'" & yyyy & "-" & mm & "-" & dd & " " & hh & ":" & mi & ":" & ss & ".000'"
        End Select
        '
        Return strFechaFormateada

    End Function

    ' Formatear que utiliza la BDDSQLServer
    ' USO: - ADOdataTypes.ADOdataBoolSQL

    Public Function FormatoBoolean(ByVal argBoolean As Boolean, ByVal BDD As sBDDStruct) As Object

        Select Case BDD.TipoAcesso
            Case eTipoBDD.OleDB
                Return (argBoolean)
            Case eTipoBDD.SQLClient
                If argBoolean Then Return "1" Else Return "0"
            Case eTipoBDD.MySQL
                If argBoolean Then Return "True" Else Return "False"
            Case Else
                Return Nothing
        End Select

    End Function

    '
    ' USO: 
    '    Síntaxis recomendada para tokens y otros, en la que ARGS es variant.
    ' DEVUELTA: El string con COMILLAS implícitas
    ' SUBRUTINAS DE USO: CREAR_TOKEN_DATA()
    ' EJEMPLO: MsgBox Comillas("Esto es una prueba de token") se convertirá en '"Esto es una prueba de token"'
    ' NOTAS: Esta función está formulada para poder ser utilizada en la síntaxis SQL de MySQL, SQLServer...
    '        
    Public Function Comillas(ByVal s As Object) As String

        ' utilizaremos doble comillas : '' por cada comilla simple.
        If Not IsDBNull(s) Then
            Return "'" & Replace(s, "'", "''") & "'"
        Else
            Return "''"
        End If

    End Function

#Region "Módulos DLL Ajenos al Propio ValriTra"

    ' Retornar ruta del Fichero BDD
    Private Function BDDFile(ByVal Ruta As String, ByVal Fichero As String) As String

        If Ruta.Trim = "" Then ' Ruta vacia, se utiliza el directorio del Software
            Return Application.StartupPath & "\" & Fichero
        Else

            If Not Ruta.EndsWith("\") Then
                Return Ruta & "\" & Fichero
            Else
                Return Ruta & Fichero
            End If

        End If

    End Function

#End Region


End Module

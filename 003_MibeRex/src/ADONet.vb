' Runs SQL against one of three back ends (an OLE DB database file, SQL Server or MySQL), chosen
' by the TipoAcesso field of the sBDDStruct that callers pass into each method. Connection strings
' come from the three InitConnectionString_ helpers. Most methods open their own connection, run
' one statement or query, and close it in a Finally block. The transaction methods instead share a
' connection, transaction and command kept in private fields, so the calls must go
' IniciarTransaction, then any number of BDDExecuteNonQueryTRANS or CargarDataSetTRANS calls, then
' FinalizarTransaction. Several methods append the failing SQL to a log file through
' AñadirLogQuery before rethrowing, and helper functions turn dates, booleans, strings and object
' names into literals for each dialect.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.Common

Public Class ADONet

    ''' <summary>
    ''' Used only by the transaction methods. IniciarTransaction opens it, CargarDataSetTRANS casts
    ''' it to the provider's connection type, and FinalizarTransaction closes and disposes it.
    ''' </summary>
    Private myConnection As DbConnection
    ''' <summary>
    ''' Bound to myConnection and myTransaction by IniciarTransaction. BDDExecuteNonQueryTRANS
    ''' overwrites its CommandText on every call, so each statement in a transaction reuses this one
    ''' command object.
    ''' </summary>
    Private mydbCommand As DbCommand
    ''' <summary>
    ''' Rolled back by BDDExecuteNonQueryTRANS when a statement fails, and committed (or rolled back
    ''' again) by FinalizarTransaction. CargarDataSetTRANS attaches it to its adapter's select
    ''' command.
    ''' </summary>
    Private myTransaction As DbTransaction
    Private usernameParam As DbParameter

    Public MiBaseDeDatos As sBDDStruct
    ''' <summary>
    ''' AñadirLogQuery checks this flag before every write. Setting it to False suppresses all
    ''' entries, including the error entries written by the dataset, reader and non-query methods.
    ''' </summary>
    Public GuardarQuerysEnLog As Boolean = True ' indica si se ha de guardar las consultas no select en el log de query.
    ''' <summary>
    ''' A relative name. AñadirLogQuery places it in the application base directory and opens it in
    ''' append mode, so entries build up across runs.
    ''' </summary>
    Private NombreFicheroQuerys As String = "NonQuerys.log"

#Region "Struct"
    Public Enum eTipoCriterios
        Numerico
        Texto
        Fecha
        Booleano
    End Enum


    Public Structure eDataCampo
        Public Nombre As String
        Public Tabla As String
        Public Tipo As eTipoCriterios
    End Structure

    ''' <summary>
    ''' Every method branches on this value. CargarDataSet, CargarDataSetTRANS and BDDExecuteReader
    ''' send any value other than OleDB and MySQL down the SQL Server path.
    ''' </summary>
    Public Enum eTipoBDD
        OleDB
        SQLClient
        MySQL
    End Enum

    ''' <summary>
    ''' Windows produces an integrated-security connection string. Any other value produces a SQL
    ''' login that uses the InicioSesion and Contraseña from sSQLServerAutenticacionSQLServer.
    ''' </summary>
    Public Enum sSQLServerAutenticacion
        Windows
        SQLServer
    End Enum

    Public Structure sSQLServerAutenticacionSQLServer
        Public InicioSesion As String
        Public Contraseña As String
    End Structure

    Public Structure sMySQLServerAutenticacion
        Public InicioSesion As String
        Public Contraseña As String
        Public Puerto As Integer
    End Structure

    ''' <summary>
    ''' Ruta and Nombre are joined by BDDFile. Because a default instance leaves Ruta as Nothing, it
    ''' must be set, even to an empty string, before any method that calls BDDFile.
    ''' </summary>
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

    Public Structure sBDDMySQLClient
        Public Servidor As String
        Public NombreCatalogo As String
        Public CredencialesInicioSesion As sMySQLServerAutenticacion
    End Structure

    ''' <summary>
    ''' Only the settings member that matches TipoAcesso is read, and the others are ignored.
    ''' Methods receive the structure ByVal, so a method that changes a field, as
    ''' ExisteBaseDatosEnServidor does, changes only its own copy.
    ''' </summary>
    Public Structure sBDDStruct
        Dim TipoAcesso As eTipoBDD
        Dim SettingsOleDB As sBDDOleDB
        Dim SettingsSQLClient As sBDDSQLClient
        Dim SettingsMySql As sBDDMySQLClient
    End Structure
#End Region

#Region "BDD General"
    ''' <summary>
    ''' The password is appended as given, so an empty Password yields an empty DATABASE PASSWORD
    ''' value rather than dropping the key.
    ''' </summary>
    Private Function InitConnectionString_Access(ByVal BddFile As String, Optional ByVal Password As String = "") As String
        Return "Provider = Microsoft.Jet.OLEDB.4.0; Data source = " & BddFile & ";Persist Security Info=False;JET OLEDB:DATABASE PASSWORD=" & Password
    End Function

    ''' <summary>
    ''' For Windows authentication, IDsesion and Password are ignored. Pooling=False means every
    ''' Open creates a new physical connection, and every Close tears that connection down rather
    ''' than returning it to a pool.
    ''' </summary>
    Private Function InitConnectionString_SQL(ByVal ServerName As String, ByVal Catalog As String, ByVal Autentificacion As sSQLServerAutenticacion, Optional ByVal IDsesion As String = "", Optional ByVal Password As String = "") As String
        Select Case Autentificacion
            Case sSQLServerAutenticacion.Windows
                Return "Data Source=" & ServerName & ";Initial Catalog=" & Catalog & ";Integrated Security=True;Pooling=False;"

            Case Else
                Return "Data Source=" & ServerName & ";Initial Catalog=" & Catalog & ";Integrated Security=False;Pooling=False;User ID=" & IDsesion & ";Password=" & Password & ";"
        End Select
    End Function

    ''' <summary>
    ''' Example: server "db1", schema "ventas", login "u", password "p" and Port 0 produce
    ''' "Server=db1;Port=3306;Database=ventas;Uid=u;Pwd=p;".
    ''' </summary>
    Private Function InitConnectionString_MySQL(ByVal ServerName As String, ByVal Schema As String, Optional ByVal IDsesion As String = "", Optional ByVal Password As String = "", Optional ByVal Port As Integer = 3306) As String
        ' A structure whose Puerto was never set carries 0, not the optional default, so this
        ' line is what turns it into 3306.
        If Port = 0 Then Port = 3306
        Return "Server=" & ServerName & ";Port=" & Port & ";Database=" & Schema & ";Uid=" & IDsesion & ";Pwd=" & Password & ";"
    End Function
#End Region


#Region "Funciones Transacction"

    ''' <summary>
    ''' Esta funcion inicia una transacion.
    ''' </summary>
    ''' <param name="BDD"></param>
    ''' <remarks></remarks>
    Public Sub IniciarTransaction(ByVal BDD As sBDDStruct)
        ' Opens a new connection for the selected provider, begins a transaction on it, and binds
        ' a new command to both, leaving all three in fields for the later transaction calls. If
        ' TipoAcesso matches none of the three cases, nothing is assigned, and the later calls
        ' then work on whatever the fields already hold.
        Try
            Select Case BDD.TipoAcesso

                Case eTipoBDD.OleDB
                    myConnection = New System.Data.OleDb.OleDbConnection
                    myConnection.Close()
                    With BDD.SettingsOleDB
                        myConnection.ConnectionString = InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password)
                    End With
                    myConnection.Open()
                    ' The transaction has to exist before the command can be bound to it, which is
                    ' why the command is created after BeginTransaction.
                    myTransaction = myConnection.BeginTransaction
                    mydbCommand = New System.Data.OleDb.OleDbCommand()
                    mydbCommand.Transaction = myTransaction
                    mydbCommand.Connection = myConnection

                Case eTipoBDD.SQLClient
                    myConnection = New System.Data.SqlClient.SqlConnection()
                    myConnection.Close()
                    With BDD.SettingsSQLClient
                        myConnection.ConnectionString = InitConnectionString_SQL(.Servidor, .NombreCatalogo, .Autenticacion, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña)
                    End With
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction()
                    mydbCommand = New System.Data.SqlClient.SqlCommand()
                    ' SqlClient refuses to execute a command on a connection with a pending local
                    ' transaction unless the command's Transaction property is set to that
                    ' transaction, so this assignment is required, not optional.
                    mydbCommand.Transaction = myTransaction
                    mydbCommand.Connection = myConnection

                Case eTipoBDD.MySQL
                    myConnection = New MySql.Data.MySqlClient.MySqlConnection()
                    myConnection.Close()
                    With BDD.SettingsMySql
                        myConnection.ConnectionString = InitConnectionString_MySQL(.Servidor, .NombreCatalogo, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña, .CredencialesInicioSesion.Puerto)
                    End With
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction()
                    mydbCommand = New MySql.Data.MySqlClient.MySqlCommand()
                    mydbCommand.Transaction = myTransaction
                    mydbCommand.Connection = myConnection
            End Select
        Catch ex As Exception
            ' Only the message of the inner exception is carried over. The new exception has no
            ' InnerException, so callers lose the provider-specific exception type and its stack
            ' trace.
            Throw New Exception("ModADO::IniciarTransaction():" & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' esta funcion es usada en la realizacion de transacciones para ejecutar instrucciones SQL sin recibir resultados.
    ''' </summary>
    ''' <param name="miSQL">Consulta SQL</param>
    ''' <remarks></remarks>
    Public Sub BDDExecuteNonQueryTRANS(ByVal miSQL As String, Optional ByVal saveLog As Boolean = False)
        ' Runs miSQL on the shared command, so the statement becomes part of the transaction
        ' opened by IniciarTransaction and is not visible outside it until FinalizarTransaction
        ' commits.
        Try
            mydbCommand.CommandText = miSQL
            mydbCommand.ExecuteNonQuery()                               ' ejecuto la consulta miSQL (no hay retorno de dato).
            ' Logging happens only after the statement succeeds, only when saveLog is True, and
            ' only if GuardarQuerysEnLog is also set.
            If saveLog Then AñadirLogQuery("TRANSACTION#ModADOcommon::BDDExecuteNonQueryTRANS(miSQL='" & miSQL & "')")
        Catch ex As Exception
            ' Rolling back undoes every statement run since IniciarTransaction, not just this one.
            ' The connection stays open, so the caller still has to call FinalizarTransaction,
            ' whose Commit will then fail and be caught there.
            myTransaction.Rollback()                                    ' vuelvo atras
            Throw New Exception("ModADO::BDDExecuteNonQueryTRANS():" & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Función para cargar DataSet desde una consulta SQL
    ''' </summary>
    ''' <param name="miSQL">Texto del SQL que quereos ejecutar</param>
    ''' <returns>Dataset con las tablas cargadas correctamente</returns>
    ''' <remarks></remarks>
    Public Function CargarDataSetTRANS(ByVal miSQL As String, Optional ByVal TransAccionOLEDB As Boolean = False, Optional ByVal TransAcctionMySQL As Boolean = False) As DataSet
        ' The two flags choose the adapter type, and that type must match the provider used in
        ' IniciarTransaction, because the DirectCast of myConnection throws InvalidCastException
        ' on a mismatch. With both flags False, SQL Server is assumed, and if both are True the
        ' OLE DB adapter is used. A failure here does not roll back the transaction.
        Dim miDataSet As New DataSet                                                                ' creamos el dataset de resultado (conjunto de tablas).
        Try
            Dim miDataAdapter As DbDataAdapter                                          ' Creamos el adaptador de datos
            If TransAccionOLEDB Then
                miDataAdapter = New OleDbDataAdapter(miSQL, DirectCast(myConnection, OleDbConnection))
            ElseIf TransAcctionMySQL Then
                miDataAdapter = New MySqlDataAdapter(miSQL, DirectCast(myConnection, MySqlConnection))
            Else
                miDataAdapter = New SqlDataAdapter(miSQL, DirectCast(myConnection, SqlConnection))
            End If
            ' The select command has to carry the open transaction to run on this connection, and
            ' running inside it also lets the query see rows written earlier in the same
            ' transaction.
            miDataAdapter.SelectCommand.Transaction = myTransaction
            ' Fill leaves an already open connection open, so the shared connection remains usable
            ' for later calls in the transaction.
            miDataAdapter.Fill(miDataSet)
        Catch ex As Exception                                                                       ' error al cargar el dataset con la consulta a la BDD
            Throw New Exception("ModADOcommon::CargarDataSetTRANS():" & vbNewLine & ex.Message)
        End Try
        Return miDataSet
    End Function

    ''' <summary>
    ''' Acabamos con la transaccion.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FinalizarTransaction()
        ' Tries to commit. If the commit throws, it attempts a rollback, ignores any error from
        ' that rollback, and rethrows the commit error. The Finally block runs in every case, so
        ' after this call a fresh IniciarTransaction is needed before any further transactional
        ' work.
        Try
            Try
                myTransaction.Commit()
            Catch ex As Exception
                Try
                    myTransaction.Rollback()                                                        ' Tenemos errores: vuelvo atras
                Catch                                                                               ' ya revertida por BDDExecuteNonQueryTRANS
                End Try
                Throw New Exception("ModADO::FinalizarTransaction():" & vbNewLine & ex.Message)
            End Try
        Finally
            myConnection.Close()
            myConnection.Dispose()
            mydbCommand.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Función para cargar DataSet desde una consulta SQL
    ''' </summary>
    ''' <param name="miSQL">Texto de las querys que queremos ejecutar. Podemos carga más de una tabla con una sola conunlta.
    ''' Para ejecutar mas de una consulta las debemos separar con ';' el numero de querys debe de ser el mismo que las tablas a cargar.</param>
    ''' <returns>Dataset con las tablas cargadas correctamente</returns>
    ''' <remarks></remarks>
    Public Function CargarDataSet(ByVal miSQL As String, ByVal Tablas As String, ByVal BDD As sBDDStruct) As DataSet
        ' Splits miSQL and Tablas on ';' and fills one DataTable per query into a single DataSet,
        ' naming each table from the matching entry in Tablas. Each query opens and closes its own
        ' connection, so the queries are not in a common transaction. Example: "SELECT * FROM
        ' A;SELECT * FROM B" with "A;B" gives a DataSet with tables "A" and "B".
        Dim miDataSet As New DataSet                                                                    ' creamos el dataset de resultado (conjunto de tablas).
        Dim miConexionDataSet As DbConnection
        Dim miDataAdapter As DbDataAdapter                                              ' Creamos el adaptador de datos
        'Compruebo si traen las dos o mas consultas y tablas separadas por ';'
        Dim cont As Integer
        Dim iTables As Integer
        ' Split is capped at this many pieces, so for eleven queries the tenth element holds
        ' "q10;q11" as one string. The same cap applies to Tablas, so the counts still match.
        Dim MaxQuerys As Integer = 10
        Dim Querys() As String = Nothing
        Dim DataTabla() As String = Nothing

        ' The Exit While at the end of the body means the loop runs at most once. A miSQL of
        ' Nothing skips it entirely and returns an empty DataSet.
        While Not miSQL Is Nothing                                                                          'repite hasta encontrar error
            If Not miSQL Is Nothing Then
                ' A ';' inside a quoted literal in a query also counts as a separator, and a
                ' trailing ';' adds an empty final element, which then needs an empty table name
                ' to match.
                Querys = Replace(miSQL, "", "").Split(New Char() {";"c}, MaxQuerys)                                 'compruebo si trae varios querys separados por ";"
                DataTabla = Replace(Tablas, "", "").Split(New Char() {";"c}, MaxQuerys)
                ' A mismatch in counts throws before any query has run, so nothing is read from
                ' the database.
                If Querys.Length = DataTabla.Length Then
                    ' iTables advances only after a successful Fill, and any failure throws, so it
                    ' always equals cont when it is used.
                    iTables = 0                                                                                     'inicializo a 0 gestiono las tablas To cargar con iTables 
                    For cont = 0 To Querys.Length - 1
                        Try                                                                                                    ' error al cargar el dataset con la consulta a la BDD
                            Select Case BDD.TipoAcesso
                                Case eTipoBDD.OleDB
                                    With BDD.SettingsOleDB
                                        miConexionDataSet = New OleDbConnection(InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password))
                                        miDataAdapter = New OleDbDataAdapter(Querys(cont), DirectCast(miConexionDataSet, OleDbConnection))
                                    End With

                                Case eTipoBDD.MySQL
                                    With BDD.SettingsMySql
                                        miConexionDataSet = New MySqlConnection(InitConnectionString_MySQL(.Servidor, .NombreCatalogo, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña, .CredencialesInicioSesion.Puerto))
                                        miDataAdapter = New MySqlDataAdapter(Querys(cont), DirectCast(miConexionDataSet, MySqlConnection))
                                    End With

                                Case Else
                                    With BDD.SettingsSQLClient
                                        miConexionDataSet = New SqlConnection(InitConnectionString_SQL(.Servidor, .NombreCatalogo, .Autenticacion, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña))
                                        miDataAdapter = New SqlDataAdapter(Querys(cont), DirectCast(miConexionDataSet, SqlConnection))
                                    End With
                            End Select
                            miConexionDataSet.Open()
                            ' If Tablas repeats a name, Fill adds the rows to the DataTable that
                            ' already has that name instead of creating a second table.
                            miDataAdapter.Fill(miDataSet, DataTabla(iTables))
                            miConexionDataSet.Close()
                            iTables = iTables + 1

                        Catch ex As Exception                                                                       ' error al cargar el dataset con la consulta a la BDD
                            ' Writes the failing query to the log, closes the connection and
                            ' rethrows. Tables filled by earlier queries are lost, because the
                            ' DataSet is never returned on this path.
                            AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & Querys(cont) & "')")
                            If miConexionDataSet IsNot Nothing Then miConexionDataSet.Close()
                            Throw New Exception("ModADOcommon::CargarDataSet():" & vbNewLine & ex.Message)
                        End Try
                    Next cont
                Else
                    Throw New Exception("El numero de consultas SQL no corresponde con las Tablas consultadas.")
                End If
            End If
            Exit While
        End While
        Return miDataSet
    End Function

    ''' <summary>
    ''' Runs one statement on a new connection outside any transaction, so it takes effect
    ''' immediately. On failure, the statement is logged and the error is rethrown. In every branch,
    ''' the Finally block disposes the command and closes and disposes the connection. If TipoAcesso
    ''' matches none of the three cases, nothing runs.
    ''' </summary>
    Public Sub BDDExecuteNonQuery(ByVal miSQL As String, ByVal BDD As sBDDStruct)
        Select Case BDD.TipoAcesso

            Case eTipoBDD.OleDB                                                             ' Datos en acces
                Dim miConnection As New OleDbConnection
                Dim resultCommand As New OleDbCommand
                Try
                    miConnection.Close()                                                        ' abrimos la conexion a la bdd
                    With BDD.SettingsOleDB
                        miConnection.ConnectionString = InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password)
                    End With
                    miConnection.Open()
                    resultCommand.Connection = miConnection                         ' ejecutamos y retornamos el resultado
                    resultCommand.CommandText = miSQL
                    ' The affected-row count returned by ExecuteNonQuery is discarded, so callers
                    ' cannot tell whether any rows were changed.
                    resultCommand.ExecuteNonQuery()                                             ' ejecuto la consulta miSQL (no hay retorno de datos).
                Catch ex As Exception
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("ModADOcommon::BDDExecuteNonQuery():" & vbNewLine & ex.Message)
                Finally
                    resultCommand.Dispose()                                                         ' cerramos el comando
                    miConnection.Close()                                                                ' cerramos la conexion con con la bdd
                    miConnection.Dispose()                                                              ' liberamos la conexion
                End Try

            Case eTipoBDD.SQLClient
                Dim miConnection As New SqlConnection
                Dim resultCommand As New SqlCommand
                Try
                    miConnection.Close()                                                        ' abrimos la conexion a la bdd
                    With BDD.SettingsSQLClient
                        miConnection.ConnectionString = InitConnectionString_SQL(.Servidor, .NombreCatalogo, .Autenticacion, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña)
                    End With
                    miConnection.Open()
                    resultCommand.Connection = miConnection                         ' ejecutamos y retornamos el resultado
                    resultCommand.CommandText = miSQL
                    resultCommand.ExecuteNonQuery()                                             ' ejecuto la consulta miSQL (no hay retorno de datos).
                Catch ex As Exception
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    ' This branch prefixes its message with "Error::" rather than the
                    ' "ModADOcommon::" used by the other two branches, which matters to any caller
                    ' that inspects the message text.
                    Throw New Exception("Error::BDDExecuteNonQuery():" & vbNewLine & ex.Message)
                Finally
                    resultCommand.Dispose()                                                         ' cerramos el comando
                    miConnection.Close()                                                                ' cerramos la conexion con con la bdd
                    miConnection.Dispose()                                                              ' liberamos la conexion
                End Try

            Case eTipoBDD.MySQL
                Dim miConnection As New MySqlConnection
                Dim resultCommand As New MySqlCommand
                Try
                    miConnection.Close()                                                        ' abrimos la conexion a la bdd
                    With BDD.SettingsMySql
                        miConnection.ConnectionString = InitConnectionString_MySQL(.Servidor, .NombreCatalogo, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña, .CredencialesInicioSesion.Puerto)
                    End With
                    miConnection.Open()
                    resultCommand.Connection = miConnection                         ' ejecutamos y retornamos el resultado
                    resultCommand.CommandText = miSQL
                    resultCommand.ExecuteNonQuery()                                             ' ejecuto la consulta miSQL (no hay retorno de datos).
                Catch ex As Exception
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("ModADOcommon::BDDExecuteNonQuery():" & vbNewLine & ex.Message)
                Finally
                    resultCommand.Dispose()                                                         ' cerramos el comando
                    miConnection.Close()                                                                ' cerramos la conexion con con la bdd
                    miConnection.Dispose()                                                              ' liberamos la conexion
                End Try
        End Select

    End Sub

    ''' <summary>
    ''' Esta funcion se usa para ejecutar una consulta que retorne un dato en vez de un listado.
    ''' </summary>
    ''' <param name="miSQL"></param>
    ''' <param name="BDD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BDDExecuteReader(ByVal miSQL As String, ByVal BDD As sBDDStruct) As String
        ' Returns the first column of the first row, or Nothing when there are no rows or that
        ' value is DBNull. The Object from Item(0) is converted implicitly to the String return
        ' type, so a numeric 42 comes back as "42", and a date comes back in the current culture's
        ' format.
        Select Case BDD.TipoAcesso

            Case eTipoBDD.OleDB                                                             ' Datos en acces
                Dim miConnection As New OleDbConnection
                Dim resultCommand As New OleDbCommand
                Dim resultReader As OleDbDataReader
                Try
                    miConnection.Close()                                                        ' abrimos la conexion a la bdd
                    With BDD.SettingsOleDB
                        miConnection.ConnectionString = InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password)
                    End With
                    miConnection.Open()
                    resultCommand.Connection = miConnection                         ' ejecutamos y retornamos el resultado
                    resultCommand.CommandText = miSQL
                    resultReader = resultCommand.ExecuteReader
                    ' HasRows is checked before Read, so an empty result returns Nothing instead
                    ' of failing on Item(0).
                    If resultReader.HasRows Then                                                ' solo hay registros en la respuesta
                        resultReader.Read()
                        If IsDBNull(resultReader.Item(0)) Then Return Nothing               ' el valor devuelto es null
                        ' Returning inside Try still runs the Finally block, and the value is read
                        ' before that, so the connection closes only after the value has been
                        ' taken.
                        Return resultReader.Item(0)
                    Else                                                                                    ' no hay registros en la respuesta
                        Return Nothing
                    End If
                Catch ex As Exception
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("ModADO::BDDExecuteReader(): " & vbNewLine & ex.Message)
                Finally
                    resultCommand.Dispose()                                                         ' cerramos el comando
                    miConnection.Close()                                                                ' cerramos la conexion con con la bdd
                    miConnection.Dispose()                                                              ' liberamos la conexion
                End Try

            Case eTipoBDD.MySQL
                Dim miConnection As New MySqlConnection
                Dim resultCommand As New MySqlCommand
                Dim resultReader As MySqlDataReader
                Try
                    miConnection.Close()                                                        ' abrimos la conexion a la bdd
                    With BDD.SettingsMySql
                        miConnection.ConnectionString = InitConnectionString_MySQL(.Servidor, .NombreCatalogo, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña, .CredencialesInicioSesion.Puerto)
                    End With
                    miConnection.Open()
                    resultCommand.Connection = miConnection
                    resultCommand.CommandText = miSQL
                    resultReader = resultCommand.ExecuteReader
                    If resultReader.HasRows Then                                                ' solo hay registros en la respuesta
                        resultReader.Read()
                        If IsDBNull(resultReader.Item(0)) Then Return Nothing               ' el valor devuelto es null
                        Return resultReader.Item(0)
                    Else                                                                                    ' no hay registros en la respuesta
                        Return Nothing
                    End If
                Catch ex As Exception
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("ModADO::BDDExecuteReader(): " & vbNewLine & ex.Message)
                Finally
                    resultCommand.Dispose()                                                         ' cerramos el comando
                    miConnection.Close()                                                                ' cerramos la conexion con con la bdd
                    miConnection.Dispose()                                                              ' liberamos la conexion
                End Try

            ' Any TipoAcesso other than OleDB and MySQL, including SQLClient, is handled here as
            ' SQL Server.
            Case Else                                                                               ' Datos en SQL Server
                Dim miSQLConnection As New SqlConnection
                Dim miSQLcommand As New SqlCommand
                Dim miSqlReader As SqlDataReader
                Try
                    miSQLConnection.Close()
                    With BDD.SettingsSQLClient
                        miSQLConnection.ConnectionString = InitConnectionString_SQL(.Servidor, .NombreCatalogo, .Autenticacion, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña)
                    End With
                    miSQLConnection.Open()
                    miSQLcommand.Connection = miSQLConnection
                    miSQLcommand.CommandText = miSQL
                    miSqlReader = miSQLcommand.ExecuteReader
                    If miSqlReader.HasRows Then                                                 ' solo hay registros en la respuesta
                        miSqlReader.Read()
                        If IsDBNull(miSqlReader.Item(0)) Then Return Nothing                ' el valor devuelto es null
                        Return miSqlReader.Item(0)
                    Else                                                                                    ' no hay registros en la respuesta
                        Return Nothing
                    End If
                Catch ex As Exception
                    AñadirLogQuery("SUCCESS#ModADOcommon::BDDExecuteNonQuery(miSQL='" & miSQL & "')")
                    Throw New Exception("Error al cargar ExecuteReader: " & vbNewLine & ex.Message)
                Finally
                    miSQLcommand.Dispose()
                    miSQLConnection.Close()
                    miSQLConnection.Dispose()
                End Try
        End Select
    End Function

    ' Sub para ejecutar Store Procedure
    Public Sub SQLEjecutar_SP_MakeWebTask(ByVal BDDSQLClient As sBDDSQLClient, ByVal ARGoutputFile As String, ByVal ARGquery As String, Optional ByVal ARGcolheaders As Integer = 1, Optional ByVal ARGFixedFont As Integer = 0, Optional ByVal ARGlastupdated As Integer = 0, Optional ByVal ARGresultstitle As String = "Export")
        ' Calls the SQL Server procedure sp_makewebtask, which writes the results of ARGquery to
        ' the file named by ARGoutputFile. The server resolves that path, not this process. It
        ' takes an sBDDSQLClient directly, so it targets SQL Server whatever the caller's
        ' TipoAcesso is. The three flag arguments are sent as TinyInt, so their values must be
        ' within 0 to 255.
        Dim miSQLConnection As New SqlConnection
        Try
            miSQLConnection.Close()
            miSQLConnection.ConnectionString = InitConnectionString_SQL(BDDSQLClient.Servidor, BDDSQLClient.NombreCatalogo, BDDSQLClient.Autenticacion, BDDSQLClient.CredencialesInicioSesion.InicioSesion, BDDSQLClient.CredencialesInicioSesion.Contraseña)
            miSQLConnection.Open()
            Using Command As New SqlCommand("sp_makewebtask", miSQLConnection)
                Command.CommandType = CommandType.StoredProcedure
                Command.Parameters.Add("@outputfile", SqlDbType.NVarChar).Value = ARGoutputFile
                Command.Parameters.Add("@query", SqlDbType.Text).Value = ARGquery
                Command.Parameters.Add("@colheaders", SqlDbType.TinyInt).Value = ARGcolheaders
                Command.Parameters.Add("@fixedfont", SqlDbType.TinyInt).Value = ARGFixedFont
                Command.Parameters.Add("@lastupdated", SqlDbType.TinyInt).Value = ARGlastupdated
                Command.Parameters.Add("@resultstitle", SqlDbType.NVarChar).Value = ARGresultstitle
                Command.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New Exception("ModADO::SQLEjecutar_SP_MakeWebTask(): " & vbNewLine & ex.Message)
        Finally
            miSQLConnection.Close()
        End Try
    End Sub

    ' Sub para ejecutar Store Procedure
    Public Sub SQLGenerarExcel(ByVal BDDSQLClient As sBDDSQLClient, ByVal ARGTable_name As String, ByVal ARGOutput_XLS As String)
        ' Runs the stored procedure proc_generate_excel_with_columns on a connection to
        ' NombreCatalogo and also passes that same catalog name as @db_name. The target table and
        ' output path are passed through without being checked.
        Dim miSQLConnection As New SqlConnection
        Try
            miSQLConnection.Close()
            miSQLConnection.ConnectionString = InitConnectionString_SQL(BDDSQLClient.Servidor, BDDSQLClient.NombreCatalogo, BDDSQLClient.Autenticacion, BDDSQLClient.CredencialesInicioSesion.InicioSesion, BDDSQLClient.CredencialesInicioSesion.Contraseña)
            miSQLConnection.Open()
            Using Command As New SqlCommand("proc_generate_excel_with_columns", miSQLConnection)
                Command.CommandType = CommandType.StoredProcedure
                Command.Parameters.Add("@db_name", SqlDbType.VarChar).Value = BDDSQLClient.NombreCatalogo
                Command.Parameters.Add("@table_name", SqlDbType.VarChar).Value = ARGTable_name
                Command.Parameters.Add("@file_name", SqlDbType.Text).Value = ARGOutput_XLS
                Command.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New Exception("ModADO::SQLGenerarExcel(): " & vbNewLine & ex.Message)
        Finally
            miSQLConnection.Close()
        End Try
    End Sub

    ' Sub para listar todas las instancias posibles de base de datos
    Public Function EnumSQLInstances(ByRef strMSSQL() As String, ByRef strInstanceArray() As String, ByRef strEditionArray() As String, ByRef strVersionArray() As String) As Integer
        ' Reads the SQL Server keys under HKEY_LOCAL_MACHINE and fills the four ByRef arrays in
        ' parallel, with the same index for the same instance. It returns the number of instances
        ' found. When the key is missing or has no subkeys, it returns 0 and leaves the arrays
        ' untouched. Example: subkeys "MSSQL.1", "MSSQL.2" and "80" give a count of 2, arrays of
        ' length 2, and a return value of 2.
        Try
            Dim more64 As String = ""
            ' When IsWindows64bits reports True, the path goes through the Wow6432Node registry
            ' view.
            If IsWindows64bits() Then more64 = "Wow6432Node\"                                               ' Comprobamos si está en un Windows de 64 bit
            Using SQLInstancesKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\" & more64 & "Microsoft\Microsoft SQL Server", False)
                If SQLInstancesKey Is Nothing Then Return 0
                Dim InstanceNames() As String = SQLInstancesKey.GetSubKeyNames
                If InstanceNames.Length = 0 Then Return 0
                Dim MSSQLtotal As Integer = 0                                                               ' Contamos el total de instancias para hacer el Redim de los arrays
                For Each item In InstanceNames
                    ' StartsWith is case-sensitive here, so only subkeys that begin with exactly
                    ' "MSSQL." are counted.
                    If item.StartsWith("MSSQL.") Then MSSQLtotal += 1
                Next
                ' ReDim n gives n + 1 elements, so each array is dimensioned to MSSQLtotal - 1.
                ReDim strMSSQL(MSSQLtotal - 1)
                ' With subkeys present but none starting with "MSSQL.", the count is 0. ReDim to
                ' -1 then gives zero-length arrays, and the method returns 0.
                ReDim strInstanceArray(MSSQLtotal - 1)
                ReDim strVersionArray(MSSQLtotal - 1)
                ReDim strEditionArray(MSSQLtotal - 1)
                Dim iPosArray As Integer = 0
                For Each InstanceName In InstanceNames
                    If InstanceName.StartsWith("MSSQL.") Then
                        strMSSQL(iPosArray) = InstanceName
                        Using Instance As RegistryKey = SQLInstancesKey.OpenSubKey(InstanceName.ToString, False)
                            ' Reads the default (unnamed) value of the instance key.
                            strInstanceArray(iPosArray) = Instance.GetValue("")
                        End Using
                        ' An instance without a Setup subkey makes InstanceSetup Nothing. The
                        ' resulting exception reaches the Catch block below and is rethrown with
                        ' only its message.
                        Using InstanceSetup As RegistryKey = SQLInstancesKey.OpenSubKey(InstanceName.ToString & "\Setup\", False)
                            strEditionArray(iPosArray) = InstanceSetup.GetValue("Edition")
                            strVersionArray(iPosArray) = InstanceSetup.GetValue("Version")
                        End Using
                        iPosArray += 1
                    End If
                Next
                Return iPosArray
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ' Comprueba si una base de datos existe en el servidor que le pasemos
    Public Function ExisteBaseDatosEnServidor(ByVal BDD As sBDDStruct) As Boolean
        ' For SQL Server and MySQL, it points its local copy of the settings at a system catalog,
        ' looks up the requested name there, and compares the result case-insensitively. Example:
        ' NombreCatalogo "Ventas" with a returned value of "ventas" gives True. For OleDB, a
        ' successful open of the file counts as existing, and a failed open is rethrown rather
        ' than returned as False.
        Dim Text As String = ""
        Dim Query As String = ""
        Try
            Dim miCatalogo As String = ""
            If BDD.TipoAcesso = eTipoBDD.SQLClient Then
                miCatalogo = BDD.SettingsSQLClient.NombreCatalogo
                ' The catalog being checked may not exist yet, so the query connects to master
                ' instead. Because BDD was passed ByVal, the caller's settings keep their original
                ' catalog.
                BDD.SettingsSQLClient.NombreCatalogo = "master"
                Query = "SELECT name FROM sys.databases WHERE name =" & Comillas(miCatalogo)

            ElseIf BDD.TipoAcesso = eTipoBDD.MySQL Then
                miCatalogo = BDD.SettingsMySql.NombreCatalogo
                BDD.SettingsMySql.NombreCatalogo = "information_schema"
                ' The value is placed in a MySQL string literal, where a backslash acts as an
                ' escape character by default. Doubling it keeps a name that contains '\' intact,
                ' and Comillas then doubles any single quotes.
                Query = "SELECT schema_name FROM schemata WHERE schema_name =" & Comillas(Replace(miCatalogo, "\", "\\"))

            ElseIf BDD.TipoAcesso = eTipoBDD.OleDB Then
                ' This path joins Ruta and Nombre with a backslash itself rather than calling
                ' BDDFile, so an empty Ruta here gives a path that begins with "\".
                Dim dbConnectionString As String = "Provider = Microsoft.Jet.OLEDB.4.0; Data source = " & BDD.SettingsOleDB.Ruta & "\" & BDD.SettingsOleDB.Nombre & ";Persist Security Info=False;JET OLEDB:DATABASE PASSWORD=" & BDD.SettingsOleDB.Password & ""
                Dim OLEDBconn As New OleDbConnection(dbConnectionString)
                OLEDBconn.Open()
                OLEDBconn.Close()
                Return True
            End If
            Text = BDDExecuteReader(Query, BDD)
            ' BDDExecuteReader returns Nothing when no row matches, which means the database is
            ' absent.
            If Text Is Nothing Then Return False
            If Text.ToLower = miCatalogo.ToLower Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ' Obtiene la tabla de datos para generar el XMLSCHEMA
    Public Function GetDataTableXML(ByVal BDD As sBDDStruct, ByVal Tabla_o_Vista As String, Optional ByVal SQLEspecial As String = "") As DataTable
        ' Builds "SELECT * FROM" plus the delimited name unless SQLEspecial supplies the query.
        ' Each adapter is created from a connection string, so it opens and closes its own
        ' connection. Example: "dbo.Clientes" on SQL Server gives "SELECT * FROM
        ' [dbo].[Clientes]".
        Dim oDataSet As New DataSet()
        Dim myConnString As String
        Dim miSQL As String
        If SQLEspecial = "" Then
            miSQL = "SELECT * FROM " & NombreObjetoSQL(Tabla_o_Vista, BDD.TipoAcesso)
        Else
            miSQL = SQLEspecial
        End If
        Try
            Select Case BDD.TipoAcesso
                Case eTipoBDD.OleDB
                    With BDD.SettingsOleDB
                        myConnString = InitConnectionString_Access(BDDFile(.Ruta, .Nombre), .Password)
                        Dim myAdapterAccess As New OleDbDataAdapter(miSQL, myConnString)
                        myAdapterAccess.Fill(oDataSet, Tabla_o_Vista)
                    End With
                Case eTipoBDD.SQLClient
                    With BDD.SettingsSQLClient
                        myConnString = InitConnectionString_SQL(.Servidor, .NombreCatalogo, .Autenticacion, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña)
                        Dim myAdapterSQLSERVER As New SqlDataAdapter(miSQL, myConnString)
                        myAdapterSQLSERVER.Fill(oDataSet, Tabla_o_Vista)
                    End With
                Case eTipoBDD.MySQL
                    With BDD.SettingsMySql
                        myConnString = InitConnectionString_MySQL(.Servidor, .NombreCatalogo, .CredencialesInicioSesion.InicioSesion, .CredencialesInicioSesion.Contraseña, .CredencialesInicioSesion.Puerto)
                        Dim myAdapterMySql As New MySqlDataAdapter(miSQL, myConnString)
                        myAdapterMySql.Fill(oDataSet, Tabla_o_Vista)
                    End With
            End Select
            ' Fill named the table Tabla_o_Vista even when SQLEspecial supplied the query, so the
            ' lookup by that name finds it. An unrecognised TipoAcesso fills nothing, and the
            ' lookup then returns Nothing.
            Return oDataSet.Tables(Tabla_o_Vista)
        Catch ex As Exception
            Throw New Exception("ModADO::GetDataTableXML():" & vbNewLine & ex.Message)
        End Try
    End Function

    ' Sub para generar XMLSCHEMA
    Public Sub CreateXMLFile(ByVal OutputFileXML As String, ByVal BDD As sBDDStruct, ByVal Tabla_o_Vista As String, Optional ByVal SQLEspecial As String = "")
        ' This call sits outside the Try block, so its failures reach the caller with the
        ' GetDataTableXML prefix rather than this method's prefix.
        Dim tabla As DataTable = GetDataTableXML(BDD, Tabla_o_Vista, SQLEspecial)
        Try
            ' WriteXmlSchema writes only the table's structure (columns and types), not its rows.
            tabla.WriteXmlSchema(OutputFileXML)
        Catch ex As Exception
            Throw New Exception("ModADO::CreateXMLFile():" & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line of the form "#&lt;current date and time&gt;#&lt;data&gt;" to the log file,
    ''' using the system's default ANSI encoding. The timestamp uses the current culture's format.
    ''' Any I/O error is swallowed, so logging never makes a database call fail.
    ''' </summary>
    Private Sub AñadirLogQuery(ByVal data As String)
        If GuardarQuerysEnLog Then
            ' Lineas para imprimir en el fichero de texto.
            Dim Texto As String = ""
            Try
                Texto = Texto & "#" & Now() & "#" & data & vbNewLine

                ' Con esto tenemos el nombre completo del archivo, incluyendo la ruta.
                Dim Salida As New StreamWriter(AppDomain.CurrentDomain.BaseDirectory & "\" & NombreFicheroQuerys, True, System.Text.Encoding.Default)

                ' Escribimos el texto 
                Salida.Write(Texto)

                ' Vaciamos el búfer de la clase StreamWriter
                Salida.Flush()

                ' Cerramos la conexión con el archivo.
                Salida.Close()

            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

#Region "Funciones formatos BBDD"
    ''' <summary>
    ''' Para formatear fechas segun diferente tipo de conector para ser usado en SQL
    ''' </summary>
    ''' <param name="BDD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FormatoFecha(ByVal Fecha As String, ByVal BDD As sBDDStruct, Optional ByVal FechaDDMMYYYY As Boolean = False) As String
        ' Returns the date as SQL literal text ready to concatenate into a statement. A blank
        ' input returns the unquoted word null. When FechaDDMMYYYY is set and the culture's short
        ' date pattern is not dd/MM/yyyy, the day, month and year parts of the input are
        ' rearranged into the culture's order so that CDate reads them correctly.
        Dim Formato As String = ""
        If Fecha.Trim = "" Then Return "null"
        Dim Ci As New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentUICulture.Name, False)
        Dim Dtf As System.Globalization.DateTimeFormatInfo = Ci.DateTimeFormat
        If FechaDDMMYYYY And Dtf.ShortDatePattern <> "dd/MM/yyyy" Then
            ' aa holds the culture's pattern parts, and bb holds the input's parts split on '/',
            ' with bb(0) as day, bb(1) as month and bb(2) as year. For a pattern such as
            ' "M/d/yyyy", the parts come out as month, then day, then year, joined by the
            ' culture's separator.
            Dim aa() As String = Dtf.ShortDatePattern.Split(Dtf.DateSeparator)
            Dim bb() As String = Fecha.Split("/")
            Dim nFecha As String = ""
            If aa(0).StartsWith("d") Then nFecha &= bb(0) & Dtf.DateSeparator Else If aa(0).StartsWith("M") Then nFecha &= bb(1) & Dtf.DateSeparator Else nFecha &= bb(2) & Dtf.DateSeparator
            If aa(1).StartsWith("d") Then nFecha &= bb(0) & Dtf.DateSeparator Else If aa(1).StartsWith("M") Then nFecha &= bb(1) & Dtf.DateSeparator Else nFecha &= bb(2) & Dtf.DateSeparator
            If aa(2).StartsWith("d") Then nFecha &= bb(0) Else If aa(2).StartsWith("M") Then nFecha &= bb(1) Else nFecha &= bb(2)
            Fecha = nFecha
        End If
        ' A date-only string such as dd/MM/yyyy is 10 characters, under the 13 threshold, so
        ' midnight is appended. Longer strings are assumed to already contain a time.
        If Fecha.Trim.Length < 13 Then Fecha &= " 00:00:00"                                     'Si no trae el tiempo se pone 
        ' CDate parses using the current culture, which is why the reordering above has to put the
        ' parts in that culture's order first.
        Dim fechaClass As Date = CDate(Fecha)
        Dim sdia As String = "", sMes As String = "", sAño As String = "", sHora As String = "", snMinutos As String = "", snSegundos As String = ""
        sdia = fechaClass.Day.ToString
        If sdia.Length = 1 Then sdia = "0" & sdia
        sMes = fechaClass.Month.ToString
        If sMes.Length = 1 Then sMes = "0" & sMes
        sAño = fechaClass.Year.ToString
        sHora = fechaClass.Hour
        If sHora.Length = 1 Then sHora = "0" & sHora
        snMinutos = fechaClass.Minute
        If snMinutos.Length = 1 Then snMinutos = "0" & snMinutos
        snSegundos = fechaClass.Second
        If snSegundos.Length = 1 Then snSegundos = "0" & snSegundos

        Select Case BDD.TipoAcesso
            Case eTipoBDD.OleDB
                ' The escaped slashes make Format emit a literal '/' instead of the culture's date
                ' separator, which gives a month/day/year literal between # marks. This format has
                ' no time part, so any hour, minute and second are dropped for OleDB.
                Formato = "#" & Format(fechaClass, "MM\/d\/yyyy") & "#"

            Case eTipoBDD.SQLClient
                ' The unseparated yyyyMMdd form is read by SQL Server the same way whatever the
                ' session's language or date format settings are.
                Formato = "'" & sAño & sMes & sdia & " " & sHora & ":" & snMinutos & ":" & snSegundos & ".000'"

            Case eTipoBDD.MySQL
                ' Uses the dashed year-month-day form with a time part. If TipoAcesso matches none
                ' of the three cases, the function returns an empty string.
                Formato = "'" & sAño & "-" & sMes & "-" & sdia & " " & sHora & ":" & snMinutos & ":" & snSegundos & ".000'"

        End Select
        Return Formato
    End Function

    ''' <summary>
    ''' Convertimos a Boolean la orden SQL (Boolean o Bit o Bool seguna origen)
    ''' </summary>
    ''' <param name="argBoolean"></param>
    ''' <param name="BDD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FormatoBoolean(ByVal argBoolean As Boolean, ByVal BDD As sBDDStruct) As Object
        ' OleDB gets the Boolean itself. SQL Server gets "1" or "0" for a bit column, and MySQL
        ' gets "True" or "False". Any other TipoAcesso returns Nothing.
        Select Case BDD.TipoAcesso
            Case eTipoBDD.OleDB
                Return argBoolean
            Case eTipoBDD.SQLClient
                If argBoolean = True Then
                    Return "1"
                Else
                    Return "0"
                End If
            Case eTipoBDD.MySQL
                If argBoolean = True Then
                    Return "True"
                Else
                    Return "False"
                End If
        End Select
        Return Nothing
    End Function

    ' Sub para comprobar si es Windows 64bits
    Private Function IsWindows64bits() As Boolean
        ' Treats the presence of a Wow6432Node key under the current user's Software key as
        ' meaning 64-bit Windows.
        Using SOFTWAREKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Wow6432Node\", False)
            If IsNothing(SOFTWAREKey) Then
                Return False
            Else
                Return True
            End If
        End Using
    End Function

    ' Sub para añadir las comillas simples a una cadena, si encuentra comillas simples en su interior, las duplica para que no de problemas en consultas SQL
    Public Function Comillas(ByVal s As Object) As String
        ' DBNull becomes an empty quoted string, not SQL NULL. Otherwise each single quote is
        ' doubled inside the quotes, so it's becomes 'it''s'.
        If IsDBNull(s) Then Return "''"
        Return "'" & Replace(s, "'", "''") & "'"
    End Function

    ' Delimita cada parte de un nombre de tabla o vista (esquema.tabla) segun el tipo de conector
    Private Function NombreObjetoSQL(ByVal Nombre As String, ByVal Tipo As eTipoBDD) As String
        ' Splits the name on '.' and wraps each part in brackets, or in backticks for MySQL. A
        ' part that already has delimiters loses them first, and any closing delimiter inside a
        ' part is doubled. Example: "dbo.[Mis Datos]" becomes "[dbo].[Mis Datos]", and on MySQL
        ' "a`b" becomes "`a``b`". A dot inside an already bracketed name is still treated as a
        ' separator.
        Dim abre As String = "["
        Dim cierra As String = "]"
        If Tipo = eTipoBDD.MySQL Then
            abre = "`"
            cierra = "`"
        End If
        Dim partes() As String = Nombre.Split("."c)
        For i As Integer = 0 To partes.Length - 1
            Dim p As String = partes(i).Trim
            If p.Length >= 2 AndAlso p.StartsWith(abre) AndAlso p.EndsWith(cierra) Then p = p.Substring(1, p.Length - 2)
            partes(i) = abre & p.Replace(cierra, cierra & cierra) & cierra
        Next
        Return String.Join(".", partes)
    End Function

    'Funcion para seleccionar el nombre de la BD en el caso de no indicar ruta
    Private Function BDDFile(ByVal Ruta As String, ByVal Fichero As String) As String
        ' A blank Ruta resolves to the application base directory. Otherwise, a trailing backslash
        ' is added if missing, so "C:\datos" with "app.mdb" and "C:\datos\" with "app.mdb" both
        ' give "C:\datos\app.mdb". A Ruta of Nothing makes Trim throw.
        If Ruta.Trim = "" Then
            Return AppDomain.CurrentDomain.BaseDirectory & "\" & Fichero                   'Coge el directorio de la aplicación
        Else
            If Not Ruta.EndsWith("\") Then Return Ruta & "\" & Fichero                     'Si la ruta no acaba en \ lo añade
            Return Ruta & Fichero
        End If
    End Function
#End Region

End Class

' Tests of MibeRex.ADONet on MariaDB with MySQL settings (start it with .ci/services). SQL Server and
' Access need a server or driver this machine lacks: their branches are not run here.
Public Class ADONetTests

    Private ReadOnly ado As New ADONet

    ''' <summary>
    ''' Settings for the local MariaDB service. The catalog can be changed so a test can point at a
    ''' database that does not exist.
    ''' </summary>
    Private Shared Function MySql(Optional ByVal catalogo As String = "miberex") As ADONet.sBDDStruct
        Dim bdd As New ADONet.sBDDStruct
        bdd.TipoAcesso = ADONet.eTipoBDD.MySQL
        bdd.SettingsMySql.Servidor = "127.0.0.1"
        bdd.SettingsMySql.NombreCatalogo = catalogo
        bdd.SettingsMySql.CredencialesInicioSesion.InicioSesion = "valritra"
        bdd.SettingsMySql.CredencialesInicioSesion.Contraseña = "valritra"
        Return bdd
    End Function

    ''' <summary>
    ''' Settings that carry only the engine type. The formatting tests below use them and never
    ''' connect to a server.
    ''' </summary>
    Private Shared Function Motor(ByVal tipo As ADONet.eTipoBDD) As ADONet.sBDDStruct
        Dim bdd As New ADONet.sBDDStruct
        bdd.TipoAcesso = tipo
        Return bdd
    End Function

    ''' <summary>
    ''' Both statements go to the server as one batch, so the MySQL path must accept several
    ''' statements in a command. Dropping the table first lets each run start from an empty table,
    ''' whatever an earlier run left behind.
    ''' </summary>
    Private Sub NuevaTabla(ByVal tabla As String)
        ado.BDDExecuteNonQuery("DROP TABLE IF EXISTS " & tabla & "; CREATE TABLE " & tabla &
                               " (id INT PRIMARY KEY, nombre VARCHAR(50), fecha DATETIME, activo BOOLEAN)", MySql())
    End Sub

    ''' <summary>
    ''' Reads with fresh settings, outside any transaction begun on ado. The transaction tests use
    ''' it to see what another session sees.
    ''' </summary>
    Private Function Cuenta(ByVal tabla As String) As String
        Return ado.BDDExecuteReader("SELECT COUNT(*) FROM " & tabla, MySql())
    End Function

    <Fact>
    Public Sub CargarDataSet_DosConsultasLlenanDosTablas()
        NuevaTabla("t_dataset")
        ado.BDDExecuteNonQuery("INSERT INTO t_dataset (id, nombre) VALUES (1, 'uno'), (2, 'dos')", MySql())
        ' Queries and table names are both split on semicolons and paired by position: the first
        ' query fills Filas and the second fills Cuenta.
        Dim ds = ado.CargarDataSet("SELECT id, nombre FROM t_dataset ORDER BY id;SELECT COUNT(*) AS n FROM t_dataset", "Filas;Cuenta", MySql())
        Assert.Equal(2, ds.Tables.Count)
        Assert.Equal({"uno", "dos"}, ds.Tables("Filas").Rows.Cast(Of DataRow).Select(Function(r) r("nombre").ToString()))
        ' COUNT(*) comes back as a 64-bit integer, hence the Long comparison.
        Assert.Equal(2L, CLng(ds.Tables("Cuenta").Rows(0)("n")))
    End Sub

    <Fact>
    Public Sub CargarDataSet_ConsultasYTablasDistintas_Lanza()
        ' One table name for two queries must be refused with this exact message.
        Dim ex = Assert.Throws(Of Exception)(Function() ado.CargarDataSet("SELECT 1;SELECT 2", "Una", MySql()))
        Assert.Equal("El numero de consultas SQL no corresponde con las Tablas consultadas.", ex.Message)
    End Sub

    <Fact>
    Public Sub BDDExecuteNonQuery_EscribeConLiteralesMySql_YLanzaSiFalla()
        NuevaTabla("t_nonquery")
        Dim bdd = MySql()
        ' The literals come from the helpers: Comillas turns O'Brien into 'O''Brien', FormatoFecha
        ' gives a quoted yyyy-MM-dd HH:mm:ss.fff date for MySQL, and FormatoBoolean gives True.
        ado.BDDExecuteNonQuery("INSERT INTO t_nonquery VALUES (1, " & ado.Comillas("O'Brien") & ", " &
                               ado.FormatoFecha("2026-01-15 10:30:05", bdd) & ", " & ado.FormatoBoolean(True, bdd) & ")", bdd)
        Assert.Equal("O'Brien", ado.BDDExecuteReader("SELECT nombre FROM t_nonquery WHERE id = 1", bdd))
        ' DATE_FORMAT fixes the text of the stored date, so the check does not depend on how the
        ' reader turns a DATETIME into a string.
        Assert.Equal("2026-01-15 10:30:05", ado.BDDExecuteReader("SELECT DATE_FORMAT(fecha, '%Y-%m-%d %H:%i:%s') FROM t_nonquery", bdd))
        ' BOOLEAN is stored as a one-digit integer, yet the text read back is expected to be True
        ' rather than 1.
        Assert.Equal("True", ado.BDDExecuteReader("SELECT activo FROM t_nonquery", bdd))
        ' Reusing id 1 breaks the primary key. The failure must surface as an Exception whose
        ' message starts with the module and method name.
        Dim ex = Assert.Throws(Of Exception)(Sub() ado.BDDExecuteNonQuery("INSERT INTO t_nonquery (id) VALUES (1)", bdd))
        Assert.StartsWith("ModADOcommon::BDDExecuteNonQuery():", ex.Message)
    End Sub

    <Fact>
    Public Sub BDDExecuteReader_SinFilasONull_DevuelveNothing()
        NuevaTabla("t_reader")
        ado.BDDExecuteNonQuery("INSERT INTO t_reader (id, nombre) VALUES (1, NULL)", MySql())
        ' No row at all, and a row whose value is NULL, must both give Nothing.
        Assert.Null(ado.BDDExecuteReader("SELECT nombre FROM t_reader WHERE id = 2", MySql()))
        Assert.Null(ado.BDDExecuteReader("SELECT nombre FROM t_reader WHERE id = 1", MySql()))
        Assert.Equal("1", ado.BDDExecuteReader("SELECT id FROM t_reader", MySql()))
    End Sub

    <Fact>
    Public Sub Transaccion_ConfirmaAlFinalizar()
        NuevaTabla("t_trans_ok")
        ado.IniciarTransaction(MySql())
        ado.BDDExecuteNonQueryTRANS("INSERT INTO t_trans_ok (id) VALUES (1)")
        ado.BDDExecuteNonQueryTRANS("INSERT INTO t_trans_ok (id) VALUES (2)")
        ' Inside the transaction the two uncommitted rows are already visible.
        Assert.Equal(2, ado.CargarDataSetTRANS("SELECT id FROM t_trans_ok", False, True).Tables(0).Rows.Count)
        ' A read outside the transaction still counts zero until FinalizarTransaction commits.
        Assert.Equal("0", Cuenta("t_trans_ok"))
        ado.FinalizarTransaction()
        Assert.Equal("2", Cuenta("t_trans_ok"))
    End Sub

    <Fact>
    Public Sub Transaccion_SentenciaFallida_DeshaceTodo()
        NuevaTabla("t_trans_ko")
        ado.IniciarTransaction(MySql())
        ado.BDDExecuteNonQueryTRANS("INSERT INTO t_trans_ko (id) VALUES (1)")
        ' A duplicate key inside the transaction throws with its own prefix, which differs from
        ' the prefix of the non-transactional method.
        Dim ex = Assert.Throws(Of Exception)(Sub() ado.BDDExecuteNonQueryTRANS("INSERT INTO t_trans_ko (id) VALUES (1)"))
        Assert.StartsWith("ModADO::BDDExecuteNonQueryTRANS():", ex.Message)
        Record.Exception(Sub() ado.FinalizarTransaction()) ' closes the shared connection
        ' The first insert, which had succeeded, is gone too, so the failure rolled back the whole
        ' transaction.
        Assert.Equal("0", Cuenta("t_trans_ko"))
    End Sub

    <Fact>
    Public Sub ExisteBaseDatosEnServidor_SiYNo()
        Assert.True(ado.ExisteBaseDatosEnServidor(MySql()))
        Assert.False(ado.ExisteBaseDatosEnServidor(MySql("miberex_no_existe")))
    End Sub

    <Fact>
    Public Sub CreateXMLFile_EscribeElEsquemaDeLaTabla()
        NuevaTabla("t_schema")
        ' GetTempFileName already creates the file, so CreateXMLFile has to write over an existing
        ' file.
        Dim archivo = IO.Path.GetTempFileName()
        Try
            ado.CreateXMLFile(archivo, MySql(), "t_schema")
            Dim ds As New DataSet
            ds.ReadXmlSchema(archivo)
            Dim cols = ds.Tables("t_schema").Columns
            Assert.Equal({"id", "nombre", "fecha", "activo"}, cols.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            ' The schema must map INT, VARCHAR, DATETIME and BOOLEAN to Integer, String, Date and
            ' Boolean, in column order.
            Assert.Equal({GetType(Integer), GetType(String), GetType(Date), GetType(Boolean)}, cols.Cast(Of DataColumn).Select(Function(c) c.DataType))
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub FormatoFecha_PorMotor()
        ' The culture is changed below and restored in Finally, so later tests on the same thread
        ' keep the original.
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture, culturaUI = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-MX")
            Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
            ' Under es-MX the input is read day first, as 15 January. Access wants #MM/dd/yyyy#
            ' with the time dropped, SQL Server wants 'yyyyMMdd HH:mm:ss.fff', and MySQL wants
            ' 'yyyy-MM-dd HH:mm:ss.fff'.
            Assert.Equal("#01/15/2026#", ado.FormatoFecha("15/01/2026 10:30:05", Motor(ADONet.eTipoBDD.OleDB)))
            Assert.Equal("'20260115 10:30:05.000'", ado.FormatoFecha("15/01/2026 10:30:05", Motor(ADONet.eTipoBDD.SQLClient)))
            Assert.Equal("'2026-01-15 10:30:05.000'", ado.FormatoFecha("15/01/2026 10:30:05", Motor(ADONet.eTipoBDD.MySQL)))
            ' Under es-MX, 7/3/2026 is 7 March, and a missing time becomes midnight.
            Assert.Equal("'2026-03-07 00:00:00.000'", ado.FormatoFecha("7/3/2026", Motor(ADONet.eTipoBDD.MySQL)))
            ' Blank input yields the unquoted SQL keyword null.
            Assert.Equal("null", ado.FormatoFecha(" ", Motor(ADONet.eTipoBDD.MySQL)))
            ' A day-first date given to a month-first culture is reordered before it is read.
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            Threading.Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.InvariantCulture
            Assert.Equal("'2026-01-03 00:00:00.000'", ado.FormatoFecha("03/01/2026", Motor(ADONet.eTipoBDD.MySQL), True))
            ' The same with a culture whose pattern has single letters ("M/d/yyyy").
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
            ' Read directly under en-US, 03/01/2026 would be 3 March. With True as the third
            ' argument it still gives 3 January.
            Assert.Equal("'2026-01-03 00:00:00.000'", ado.FormatoFecha("03/01/2026", Motor(ADONet.eTipoBDD.MySQL), True))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            Threading.Thread.CurrentThread.CurrentUICulture = culturaUI
        End Try
    End Sub

    <Fact>
    Public Sub FormatoBooleanYComillas_PorMotor()
        ' OleDB gets a Boolean value back, not text, while SQL Server gets 1 or 0 and MySQL gets
        ' True or False as strings.
        Assert.Equal(True, ado.FormatoBoolean(True, Motor(ADONet.eTipoBDD.OleDB)))
        Assert.Equal({"1", "0"}, {ado.FormatoBoolean(True, Motor(ADONet.eTipoBDD.SQLClient)), ado.FormatoBoolean(False, Motor(ADONet.eTipoBDD.SQLClient))})
        Assert.Equal({"True", "False"}, {ado.FormatoBoolean(True, Motor(ADONet.eTipoBDD.MySQL)), ado.FormatoBoolean(False, Motor(ADONet.eTipoBDD.MySQL))})
        Assert.Equal("'O''Brien'", ado.Comillas("O'Brien"))
        ' DBNull gives a pair of quotes rather than the keyword null.
        Assert.Equal("''", ado.Comillas(DBNull.Value))
    End Sub

End Class

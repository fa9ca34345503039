' 002's ModADOcommon on MySQL (MariaDB), as modConexion configures it.
Public Class ModADOcommonTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with modVariables pointed at
    ''' MariaDB and both tables emptied.
    ''' </summary>
    Public Sub New()
        BaseLimpia()
    End Sub

    <Fact>
    Public Sub ConsultasVariasValorUnicoYExistenciaDeLaBase()
        ' Both statements go in one command text; the ";"-separated names are given to the result
        ' sets in order, so "t1" holds the first SELECT and "t2" the second.
        Dim ds As DataSet = CargarDataSet("SELECT 1 AS uno;SELECT 'x' AS dos, 2 AS tres", "t1;t2", MiBaseDeDatos)
        Assert.Equal({"t1", "t2"}, ds.Tables.Cast(Of DataTable).Select(Function(t) t.TableName))
        Assert.Equal("x", ds.Tables("t2").Rows(0)("dos"))
        ' BaseLimpia left tb_empresas empty, so a query with no row gives Nothing rather than an
        ' empty string.
        Assert.Null(BDDExecuteReader("SELECT rfc FROM tb_empresas", MiBaseDeDatos))
        Assert.True(ExisteBaseDatosEnServidor(MiBaseDeDatos))
        ' Only the catalog changes, so the same server and credentials that found the real
        ' database get the False result.
        Dim otra As sBDDStruct = MiBaseDeDatos
        otra.SettingsMySql.NombreCatalogo = "no_existe"
        Assert.False(ExisteBaseDatosEnServidor(otra))
    End Sub

    <Fact>
    Public Sub TransaccionConfirmaOSeRevierteEntera()
        IniciarTransaction(MiBaseDeDatos)
        BDDExecuteNonQueryTRANS("INSERT INTO tb_empresas (id_empresa, rfc) VALUES (1, 'AAA010101AAA')")
        FinalizarTransaction()
        IniciarTransaction(MiBaseDeDatos)
        BDDExecuteNonQueryTRANS("INSERT INTO tb_empresas (id_empresa, rfc) VALUES (2, 'BBB020202BB1')")
        ' Id 1 was already committed by the first transaction, so reusing it must throw inside the
        ' open transaction.
        Assert.ThrowsAny(Of Exception)(Sub() BDDExecuteNonQueryTRANS("INSERT INTO tb_empresas (id_empresa) VALUES (1)"))
        Assert.ThrowsAny(Of Exception)(Sub() FinalizarTransaction())
        ' GROUP_CONCAT returns only the first RFC, which shows the second transaction was rolled
        ' back as a whole, row 2 included.
        Assert.Equal("AAA010101AAA", BDDExecuteReader("SELECT GROUP_CONCAT(rfc) FROM tb_empresas", MiBaseDeDatos))
    End Sub

    <Fact>
    Public Sub LiteralesDeFechaTextoYLogicoParaMySQL()
        Dim fecha As String = FormatoFecha(CStr(New Date(2026, 3, 5, 14, 7, 9)), MiBaseDeDatos)
        Assert.Equal("'2026-03-05 14:07:09.000'", fecha)
        ' The apostrophe in O'Brien survives Comillas, and FormatoBoolean(True) becomes a value
        ' that MySQL concatenates as 1.
        Assert.Equal("2026-03-05 14:07:09|O'Brien|1", BDDExecuteReader("SELECT CONCAT(CAST(" & fecha & " AS DATETIME), '|', " & Comillas("O'Brien") & ", '|', " & FormatoBoolean(True, MiBaseDeDatos) & ")", MiBaseDeDatos))
        ' Both cultures are saved and restored in Finally so the changes below do not carry over
        ' to later tests on this thread.
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture, culturaUI = Threading.Thread.CurrentThread.CurrentUICulture
        Dim access As sBDDStruct = MiBaseDeDatos
        access.TipoAcesso = eTipoBDD.OleDB
        Try
            ' A day-first date under a culture whose pattern has single letters ("M/d/yyyy").
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
            ' The third argument reads the text day first, so 03/01/2026 becomes January 3 rather
            ' than March 1 as en-US would read it.
            Assert.Equal("'2026-01-03 00:00:00.000'", FormatoFecha("03/01/2026", MiBaseDeDatos, True))
            ' Access keeps "/" under a culture that separates with dots.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
            ' For OleDB the result is wrapped in # as month/day/year: 05.03.2026 read day first
            ' gives #03/5/2026#, with the month padded and the day not.
            Assert.Equal("#03/5/2026#", FormatoFecha("05.03.2026", access))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            Threading.Thread.CurrentThread.CurrentUICulture = culturaUI
        End Try
    End Sub

    ' Leaves the database empty for the next test and for the program.
    Public Sub Dispose() Implements IDisposable.Dispose
        BaseLimpia()
    End Sub
End Class

' Ejemplo de MibeRex.ADONet contra MySQL (MariaDB): comprueba la base de datos, crea su tabla si falta,
' inserta dos filas en una transacción, las lee con CargarDataSet y BDDExecuteReader y escribe el esquema.
' Uso: MibeRexEjemplo.exe [servidor] [puerto] [usuario] [contraseña] [base de datos]
Module Programa

    ''' <summary>
    ''' The return value is the exit code: 0 on success, 1 when the database is missing or any step
    ''' throws.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        Dim valores() As String = {"127.0.0.1", "3306", "valritra", "valritra", "miberex"}
        ' Arguments replace the defaults in order; Math.Min ignores extra arguments and keeps the
        ' defaults for missing ones.
        For i As Integer = 0 To Math.Min(args.Length, valores.Length) - 1
            valores(i) = args(i)
        Next
        Dim ado As New ADONet
        Dim bdd As New ADONet.sBDDStruct
        bdd.TipoAcesso = ADONet.eTipoBDD.MySQL
        bdd.SettingsMySql.Servidor = valores(0)
        bdd.SettingsMySql.CredencialesInicioSesion.Puerto = CInt(valores(1))
        bdd.SettingsMySql.CredencialesInicioSesion.InicioSesion = valores(2)
        bdd.SettingsMySql.CredencialesInicioSesion.Contraseña = valores(3)
        bdd.SettingsMySql.NombreCatalogo = valores(4)
        Try
            ' A missing database ends the run with 1 before any table is created.
            If Not ado.ExisteBaseDatosEnServidor(bdd) Then
                Console.WriteLine("La base de datos " & valores(4) & " no existe en " & valores(0) & ":" & valores(1))
                Return 1
            End If
            Console.WriteLine("Base de datos " & valores(4) & " encontrada en " & valores(0) & ":" & valores(1))

            ' IF NOT EXISTS makes this safe to repeat; since id is the primary key, a rerun relies
            ' on the DELETE below to avoid duplicates.
            ado.BDDExecuteNonQuery("CREATE TABLE IF NOT EXISTS ejemplo_facturas (id INT PRIMARY KEY, rfc VARCHAR(13) NOT NULL, " &
                                   "nombre VARCHAR(100), fecha DATETIME, pagada BOOLEAN, total DECIMAL(12,2))", bdd)

            ' ADONet solo recibe texto SQL: los valores pasan por sus Comillas, FormatoFecha y FormatoBoolean.
            ' La tabla se vacía en la misma transacción para que cada ejecución muestre solo sus dos filas.
            ado.IniciarTransaction(bdd)
            ado.BDDExecuteNonQueryTRANS("DELETE FROM ejemplo_facturas")
            ' The apostrophe in O'Neill exercises the quoting that Comillas applies.
            ado.BDDExecuteNonQueryTRANS(Insertar(ado, bdd, 1, "AAA010101AAA", "Comercializadora O'Neill", New Date(2026, 1, 15, 10, 30, 0), True, 1160D))
            ado.BDDExecuteNonQueryTRANS(Insertar(ado, bdd, 2, "BBB020202BB1", "Servicios del Bajio", New Date(2026, 2, 3, 9, 5, 0), False, 580.5D))
            ' Both rows are committed together; if any step throws, the Catch prints the message
            ' and returns 1.
            ado.FinalizarTransaction()
            Console.WriteLine("Dos filas insertadas en una transacción.")

            ' "Facturas" becomes the name of the single table that the query fills.
            Dim ds As DataSet = ado.CargarDataSet("SELECT id, rfc, nombre, fecha, pagada, total FROM ejemplo_facturas ORDER BY id", "Facturas", bdd)
            Console.WriteLine("CargarDataSet, tabla Facturas:")
            For Each fila As DataRow In ds.Tables("Facturas").Rows
                ' InvariantCulture keeps the date and decimal formats the same on every machine,
                ' so 580.5 prints as 580.50.
                Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "  {0} | {1} | {2} | {3:yyyy-MM-dd HH:mm} | pagada={4} | {5:0.00}",
                                                fila("id"), fila("rfc"), fila("nombre"), fila("fecha"), fila("pagada"), fila("total")))
            Next
            ' BDDExecuteReader returns the first column of the first row: here, the count of 2
            ' rows.
            Console.WriteLine("BDDExecuteReader, filas: " & ado.BDDExecuteReader("SELECT COUNT(*) FROM ejemplo_facturas", bdd))
            Console.WriteLine("BDDExecuteReader, nombre de la 1: " & ado.BDDExecuteReader("SELECT nombre FROM ejemplo_facturas WHERE id = 1", bdd))

            Dim archivo As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ejemplo_facturas.xsd")
            ' The schema of the table is written as XSD and read back into a DataSet only to list
            ' each column and its .NET type.
            ado.CreateXMLFile(archivo, bdd, "ejemplo_facturas")
            Dim esquema As New DataSet
            esquema.ReadXmlSchema(archivo)
            Console.WriteLine("Esquema escrito en " & archivo & ":")
            For Each col As DataColumn In esquema.Tables("ejemplo_facturas").Columns
                Console.WriteLine("  " & col.ColumnName & " (" & col.DataType.Name & ")")
            Next
            Return 0
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Return 1
        End Try
    End Function

    Private Function Insertar(ByVal ado As ADONet, ByVal bdd As ADONet.sBDDStruct, ByVal id As Integer, ByVal rfc As String, ByVal nombre As String,
                              ByVal fecha As Date, ByVal pagada As Boolean, ByVal total As Decimal) As String
        ' The values are joined as literal SQL; total uses InvariantCulture so 580.5 stays "580.5"
        ' and never gains a comma that would split the VALUES list.
        Return "INSERT INTO ejemplo_facturas (id, rfc, nombre, fecha, pagada, total) VALUES (" & id & ", " & ado.Comillas(rfc) & ", " &
               ado.Comillas(nombre) & ", " & ado.FormatoFecha(fecha.ToString(), bdd) & ", " & ado.FormatoBoolean(pagada, bdd) & ", " &
               total.ToString(CultureInfo.InvariantCulture) & ")"
    End Function

End Module

' Reports whether Windows considers the machine online by calling WinINet's
' InternetGetConnectedState. The connection-flags output is discarded and only the Boolean is
' returned.
Imports System.Runtime.InteropServices

Namespace ValidaInternet
Friend NotInheritable Class Internet
    <DllImport("wininet.dll")> Private Shared Function InternetGetConnectedState(ByRef description As Integer, ByVal reservedValue As Integer) As Boolean
    End Function
    Private Sub New()

    End Sub
    ''' <summary>
    ''' Determina si hay conexion a internet
    ''' </summary>
    ''' <returns>True / False</returns>
    Public Shared Function IsConnectedToInternet() As Boolean
        Dim connectionDescription As Integer
        Return InternetGetConnectedState(connectionDescription, 0)
    End Function
End Class
End Namespace

Imports System.Data.OleDb, System.IO

''' <summary>
''' Each node holds an identifier, a description and its own list of child nodes, so instances nest
''' into a tree.
''' </summary>
Public Class Zenvovia_Hierarchy
    Public Property Identificador As String
    Public Property Descripcion As String

    Public Property Items As List(Of Zenvovia_Hierarchy)

End Class

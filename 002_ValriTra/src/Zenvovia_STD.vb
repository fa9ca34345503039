''' <summary>
''' Public fields keep run state that any part of the program can read or change, such as query
''' dates, directories, login and download options and progress flags. The functions are string
''' helpers. CodificaNIP_Password and DecodificaNIP_Password form a matched pair that shifts and
''' reverses text. Elemento_Lista picks one item from a delimited string by using Cuenta_Caracter to
''' count separators and Posicion_Caracter to find them. Quita_Caracter removes a character, and
''' Str_Rev reverses a string for both password routines.
''' </summary>
Module Zenvovia_STD
    Public RFC_Contribuyente As String
    Public Nombre_Contribuyente As String
    Public CIEC_Contribuyente As String
    Public FechaIni_Consulta As Date
    Public FechaFin_Consulta As Date
    Public Directorio_Entrega As String
    Public Directorio_Bitacora As String
    Public Tipo_Login As String
    Public Tipo_Descarga As String
    Public Fiel_Cer As String
    Public Fiel_Key As String
    Public Fiel_Password As String
    Public Ejercicio_Consulta As String
    Public Periodo_Consulta As String
    Public Dia_Consulta As String
    Public Parametros_Entrada As String
    Public Terminado_Automático As Boolean
    Public FechaActual_Consulta As Date
    Public Modo_Uso_Visible As Boolean
    Public CFDIs_Descargados As Double
    Public Primer_Proceso_Concluido As Boolean
    Public Parametros_Completos As Boolean
    Public Tipo_Comprobante As Integer = 0

    Public CFDIs_Recibidos_Pendientes As Boolean = True
    Public CFDIs_Emitidos_Pendientes As Boolean = True

    Public Version_Sistema As String = ""
    Public EstadoDescarga As String = ""
    Public RefrescarPeticiones As Boolean = True
    Public UltimoPaqueteVerificado As String = ""
    Public UltimoPaqueteDescargado As String = ""
    Public VerificarTodoSolicitudBorrada As Boolean = False

    ''' <summary>
    ''' Moves each character one code down, except those in the punctuation set, which pass through
    ''' unchanged, and then reverses the result. For example, "ab1" becomes "`a0" and then "0a`".
    ''' </summary>
    Public Function CodificaNIP_Password(Dato As String) As String
        Dim Pos As Integer, Resultado As String, Texto As String
        If Len(Dato) = 0 Then Return Dato
        Texto = ""
        For Pos = 1 To Len(Dato)
            'Revisamos Caracteres.
            If Mid$(Dato, Pos, 1) = "!" Or Mid$(Dato, Pos, 1) = "¡" Or
                Mid$(Dato, Pos, 1) = "*" Or Mid$(Dato, Pos, 1) = "#" Or
                Mid$(Dato, Pos, 1) = "$" Or Mid$(Dato, Pos, 1) = "&" Or
                Mid$(Dato, Pos, 1) = "(" Or Mid$(Dato, Pos, 1) = ")" Or
                Mid$(Dato, Pos, 1) = "=" Or Mid$(Dato, Pos, 1) = "|" Or
                Mid$(Dato, Pos, 1) = "+" Or Mid$(Dato, Pos, 1) = "-" Or
                Mid$(Dato, Pos, 1) = "*" Or Mid$(Dato, Pos, 1) = "." Then
                Texto += Mid$(Dato, Pos, 1)
            Else
                Resultado = Chr(Asc(Mid$(Dato, Pos, 1)) - 1)
                Texto += Resultado
            End If
        Next Pos
        'Damos vuelta a la cadena
        Texto = Str_Rev(Texto)
        Return Texto
    End Function

    ''' <summary>
    ''' Compares one character at a time, so a Caracter longer than one character never matches and
    ''' the count is 0; empty Dato also gives 0.
    ''' </summary>
    Public Function Cuenta_Caracter(Dato As String, Caracter As String) As Integer
        Dim Pos As Integer, Repeticion As Integer
        Repeticion = 0
        For Pos = 1 To Len(Dato)
            If Mid$(Dato, Pos, 1) = Caracter Then
                Repeticion += 1
            End If
        Next Pos
        Return Repeticion
    End Function

    Public Function DecodificaNIP_Password(Dato As String) As String
        Dim Pos As Integer, Resultado As String, Texto As String, Auxiliar As String
        If Len(Dato) = 0 Then Return Dato
        ' Reversing first undoes the final step of CodificaNIP_Password. Then each character
        ' outside the punctuation set moves one code up, so "0a`" becomes "`a0" and then "ab1".
        Auxiliar = Str_Rev(Dato)
        Texto = ""
        For Pos = 1 To Len(Auxiliar)
            'Revisamos Caracteres.
            If Mid$(Auxiliar, Pos, 1) = "!" Or Mid$(Auxiliar, Pos, 1) = "¡" Or
                Mid$(Auxiliar, Pos, 1) = "*" Or Mid$(Auxiliar, Pos, 1) = "#" Or
                Mid$(Auxiliar, Pos, 1) = "$" Or Mid$(Auxiliar, Pos, 1) = "&" Or
                Mid$(Auxiliar, Pos, 1) = "(" Or Mid$(Auxiliar, Pos, 1) = ")" Or
                Mid$(Auxiliar, Pos, 1) = "=" Or Mid$(Auxiliar, Pos, 1) = "|" Or
                Mid$(Auxiliar, Pos, 1) = "+" Or Mid$(Auxiliar, Pos, 1) = "-" Or
                Mid$(Auxiliar, Pos, 1) = "*" Or Mid$(Auxiliar, Pos, 1) = "." Then
                Texto += Mid$(Auxiliar, Pos, 1)
            Else
                Resultado = Chr(Asc(Mid$(Auxiliar, Pos, 1)) + 1)
                Texto += Resultado
            End If
        Next Pos

        Return Texto
    End Function

    ''' <summary>
    ''' Elemento is 1-based. With "a,b,c" and ",", element 2 has Inicio=2 and Fin=4, giving
    ''' Mid(3,1)="b". Element 1 has Inicio=0 and Fin=2, giving "a".
    ''' </summary>
    Public Function Elemento_Lista(Lista As String, Elemento As Integer, Separador As String) As String
        Dim Inicio As Double, Fin As Double, Repeticiones As Double, Resultado As String
        Resultado = ""
        Repeticiones = Cuenta_Caracter(Lista, Separador) + 1
        ' When there is no separator, the whole list is returned whatever Elemento is.
        If Repeticiones = 1 Then
            Resultado = Lista
        ElseIf Elemento >= 1 Then
            Inicio = Posicion_Caracter(Lista, Separador, Elemento - 1)
            Fin = Posicion_Caracter(Lista, Separador, Elemento)
            ' The last element has no closing separator, so the end is placed just past the
            ' string. For element 3 of "a,b,c", Fin becomes 6 and the result is "c".
            If Inicio <> 0 And Fin = 0 Then Fin = Len(Lista) + 1
            ' An index past the last element leaves both positions at 0, so the result stays "";
            ' an Elemento below 1 also gives "".
            If Inicio <> 0 Or Fin <> 0 Then Resultado = Trim$(Mid$(Lista, CInt(Inicio + 1), CInt(Fin - Inicio - 1)))
        End If
        Return Resultado
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the Repeticion-th occurrence of Caracter. It returns 0 if
    ''' there are fewer occurrences or if Repeticion is 0 or less.
    ''' </summary>
    Public Function Posicion_Caracter(Dato As String, Caracter As String, Repeticion As Integer) As Double
        Dim Pos As Integer, NumRep As Integer, Resultado As Double
        NumRep = 0
        Resultado = 0
        If Repeticion > 0 Then
            For Pos = 1 To Len(Dato)
                If Mid$(Dato, Pos, 1) = Caracter Then
                    NumRep += 1
                End If
                If NumRep >= Repeticion Then
                    Resultado = Pos
                    ' Setting Pos to the last index makes the loop end at Next, so the first match
                    ' is kept.
                    Pos = Len(Dato)
                End If
            Next Pos
        End If
        Posicion_Caracter = Resultado
    End Function

    Public Function Quita_Caracter(Dato As String, Caracter As String) As String
        Dim Pos As Integer, Resultado As String
        ' Nothing is treated as an empty string, so the result is "" rather than an error.
        If IsNothing(Dato) Then Dato = ""
        Resultado = ""
        If Len(Dato) > 0 Then
            For Pos = 1 To Len(Dato)
                If Mid$(Dato, Pos, 1) <> Caracter Then
                    Resultado += Mid$(Dato, Pos, 1)
                End If
            Next Pos
        End If
        Quita_Caracter = Resultado
    End Function

    Public Function Str_Rev(Dato As String) As String
        Dim Longitud As Integer, Pos As Integer
        Dim Inverso As String
        Inverso = ""
        Longitud = Len(Dato)
        ' Walks from the last character to the first. An empty string gives "".
        For Pos = Longitud To 1 Step -1
            Inverso += Mid(Dato, Pos, 1)
        Next Pos
        Str_Rev = Inverso
    End Function

End Module

''' <summary>
''' Keeps program-wide settings and run state as public module variables, readable and writable from
''' any code in the project without an instance. It also provides 1-based string helpers built on
''' Len and Mid. Cuenta_Caracter and Posicion_Caracter feed Elemento_Lista, which picks one item out
''' of a separator-delimited string. Str_Rev is the reversing step shared by CodificaNIP_Password
''' and DecodificaNIP_Password, which undo each other.
''' </summary>
Module Zenvovia_STD

    'Declaración de Variables
    Public Tipo_Login As String
    Public RFC_Contribuyente As String
    Public CIEC_Contribuyente As String

    Public Directorio_Entrega As String
    Public Directorio_Bitacora As String

    Public Fiel_Cer As String
    Public Fiel_Key As String
    Public Fiel_Password As String
    Public Tipo_Comprobante As Integer = 0 '0 = Emitido / 1 = Recibido (Consulta de CFDIS Generados/Nominas/Recibidos para Terceros)
    Public CFDIs_Recibidos_Pendientes As Boolean = True
    Public CFDIs_Emitidos_Pendientes As Boolean = True


    Public Ejercicio_Consulta As String
    Public Periodo_Consulta As String
    Public Dia_Consulta As String

    Public FechaIni_Consulta As Date
    Public FechaFin_Consulta As Date

    Public Terminado_Automático As Boolean
    Public FechaActual_Consulta As Date

    Public Parametros_Entrada As String

    Public Modo_Uso_Visible As Boolean
    ''' <summary>
    ''' CFDIs_Descargados is declared Double, not Integer.
    ''' </summary>
    Public CFDIs_Descargados As Double

    Public Primer_Proceso_Concluido As Boolean
    Public Version_Sistema As String = ""

    Public Parametros_Completos As Boolean

    ''' <summary>
    ''' Mid yields one character at a time, so a Caracter longer than one character never matches
    ''' and the count is 0. Counting "," in "a,b,c" gives 2.
    ''' </summary>
    Public Function Cuenta_Caracter(ByVal Dato As String, ByVal Caracter As String) As Integer
        Dim I As Integer
        Dim Contador As Integer

        Contador = 0

        For I = 1 To Len(Dato)
            If Mid(Dato, I, 1) = Caracter Then
                Contador = Contador + 1
            End If
        Next I
        Cuenta_Caracter = Contador
    End Function

    ''' <summary>
    ''' A Nothing input is turned into "", so the result is "" rather than Nothing.
    ''' </summary>
    Public Function Quita_Caracter(ByVal Dato As String, ByVal Caracter As String) As String
        Dim I As Integer
        If IsNothing(Dato) Then
            Dato = ""
        End If
        Quita_Caracter = ""

        If Len(Dato) > 0 Then
            For I = 1 To Len(Dato)
                If Not Mid(Dato, I, 1) = Caracter Then
                    Quita_Caracter = Quita_Caracter + Mid(Dato, I, 1)
                End If
            Next I
        End If

    End Function

    ''' <summary>
    ''' Returns the 1-based position of the Repeticion-th occurrence, or 0 when there are fewer
    ''' occurrences or Repeticion is 0 or less. For "a,b,c", "," and 2 the result is 4.
    ''' </summary>
    Public Function Posicion_Caracter(ByVal Dato As String, ByVal Caracter As String, ByVal Repeticion As Integer) As Double
        Dim I As Integer
        Dim Contador As Integer
        Contador = 0
        Posicion_Caracter = 0
        If Repeticion > 0 Then
            For I = 1 To Len(Dato)
                If Mid(Dato, I, 1) = Caracter Then
                    Contador = Contador + 1
                End If
                If Contador >= Repeticion Then
                    Posicion_Caracter = I
                    ' Setting the loop variable to the end makes Next finish the loop, so later
                    ' matches cannot overwrite the found position.
                    I = Len(Dato)
                End If
            Next I
        End If
    End Function

    ''' <summary>
    ''' Returns the 1-based Elemento-th item, trimmed. For "a,b,c": item 1 has Pos1 0 and Pos2 2,
    ''' giving Mid(…,1,1) "a". Item 2 has Pos1 2 and Pos2 4, giving "b". Item 3 has Pos1 4 and Pos2
    ''' 0, so Pos2 becomes 6 and the result is "c". Item 4 finds both positions 0 and returns "".
    ''' </summary>
    Public Function Elemento_Lista(ByVal Lista As String, ByVal Elemento As Integer, ByVal Separador As String) As String
        Dim Pos1 As Double, Pos2 As Double
        Dim Elementos As Double
        Elemento_Lista = ""
        Elementos = Cuenta_Caracter(Lista, Separador) + 1

        ' With no separator present, the whole list comes back whatever Elemento is.
        If Elementos = 1 Then
            Elemento_Lista = Lista
        Else
            If Elemento >= 1 Then
                Pos1 = Posicion_Caracter(Lista, Separador, Elemento - 1)
                Pos2 = Posicion_Caracter(Lista, Separador, Elemento)
                If Pos1 <> 0 And Pos2 = 0 Then Pos2 = Len(Lista) + 1
                If Pos1 <> 0 Or Pos2 <> 0 Then Elemento_Lista = Trim(Mid(Lista, Pos1 + 1, Pos2 - Pos1 - 1))
            End If
        End If
    End Function

    Public Function Str_Rev(ByVal Dato As String) As String
        Dim I As Integer
        Str_Rev = ""
        For I = Len(Dato) To 1 Step -1
            Str_Rev = Str_Rev + Mid(Dato, I, 1)
        Next I
    End Function

    ''' <summary>
    ''' Lowers each character code by one, then reverses the string. "ab" becomes "`a" and then
    ''' "a`". An empty input is returned unchanged.
    ''' </summary>
    Public Function CodificaNIP_Password(Dato As String) As String
        Dim NIP_Temp As String
        Dim Dato_temp As String
        Dim L_ins As Integer

        If Len(Dato) = 0 Then
            CodificaNIP_Password = Dato
        Else
            NIP_Temp = ""
            For L_ins = 1 To Len(Dato)
                NIP_Temp = NIP_Temp & Chr(Asc(Mid(Dato, L_ins, 1)) - 1)
            Next

            Dato_temp = Str_Rev(NIP_Temp)
            CodificaNIP_Password = Dato_temp
        End If
    End Function

    Public Function DecodificaNIP_Password(Dato As String) As String
        Dim NIP_Temp As String
        Dim NIP_Texto As String
        Dim L_ins As Integer

        If Len(Dato) = 0 Then
            DecodificaNIP_Password = Dato
        Else
            ' Reverses first, then raises each code by one, undoing CodificaNIP_Password step by
            ' step, so "a`" returns to "ab".
            NIP_Temp = Str_Rev(Dato)
            NIP_Texto = ""
            For L_ins = 1 To Len(NIP_Temp)
                NIP_Texto = NIP_Texto & Chr(Asc(Mid(NIP_Temp, L_ins, 1)) + 1)
            Next

            DecodificaNIP_Password = NIP_Texto
        End If
    End Function


End Module

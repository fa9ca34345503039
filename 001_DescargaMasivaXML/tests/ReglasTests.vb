''' <summary>The rules frmLogin_Load rests on to read its 13 fields (Zenvovia_STD).</summary>
Public Class ReglasTests
    ''' <summary>
    ''' Elemento_Lista counts fields from 1 and returns them trimmed, so " b " comes back as "b"; an
    ''' empty field gives "". An index past the end (4 of 3) or 0 also gives "".
    ''' </summary>
    <Fact>
    Public Sub ElementoListaDevuelveElCampoRecortado()
        Assert.Equal("a", Elemento_Lista("a| b |c", 1, "|"))
        Assert.Equal("b", Elemento_Lista("a| b |c", 2, "|"))
        Assert.Equal("c", Elemento_Lista("a| b |c", 3, "|"))
        Assert.Equal("", Elemento_Lista("a||c", 2, "|"))
        Assert.Equal("", Elemento_Lista("a|b|c", 4, "|"))
        Assert.Equal("", Elemento_Lista("a|b|c", 0, "|"))
        ' If the text holds no separator, index 5 still returns the whole input, untrimmed.
        Assert.Equal(" abc ", Elemento_Lista(" abc ", 5, "|"))
    End Sub

    <Fact>
    Public Sub PosicionCaracterCuentaLasRepeticiones()
        ' Posicion_Caracter returns, as a Double, the 1-based position of the nth occurrence. In
        ' "a,b,c" the second comma is character 4. A third occurrence that does not exist gives 0,
        ' and so does n = 0.
        Assert.Equal(4.0, Posicion_Caracter("a,b,c", ",", 2))
        Assert.Equal(0.0, Posicion_Caracter("a,b,c", ",", 3))
        Assert.Equal(0.0, Posicion_Caracter("a,b,c", ",", 0))
    End Sub

    <Fact>
    Public Sub QuitaCaracterQuitaLasComillasDelArgumento()
        ' Only the quote characters are removed; the "|" inside stays. Nothing gives "", not an
        ' exception.
        Assert.Equal("ab|c", Quita_Caracter("""ab|c""", Chr(34)))
        Assert.Equal("", Quita_Caracter(Nothing, Chr(34)))
    End Sub

    <Fact>
    Public Sub CodificaYDecodificaSonInversas()
        ' The test pins the exact encoding of "abc", and decoding that output gives "abc" back. An
        ' empty input stays empty.
        Assert.Equal("ba`", CodificaNIP_Password("abc"))
        Assert.Equal("abc", DecodificaNIP_Password("ba`"))
        Assert.Equal("", CodificaNIP_Password(""))
        ' The start parameter: encoded as Str_Rev then CodificaNIP_Password, read back as frmLogin_Load does.
        Dim campos As String = "AAA010101AAA|clave|2026-01-01|2026-01-31|/x|/y|0|CIEC||||1|6.0"
        ' The round trip must return all 13 fields unchanged, including the empty ones between
        ' "CIEC" and "1".
        Assert.Equal(campos, Str_Rev(DecodificaNIP_Password(CodificaNIP_Password(Str_Rev(campos)))))
    End Sub
End Class

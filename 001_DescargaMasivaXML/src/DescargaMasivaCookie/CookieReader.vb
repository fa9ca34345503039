' Reads every cookie that Windows' WinINet store holds for a given URL, HttpOnly ones included,
' and returns them as one string. GetCookie first tries a 512-character buffer. If that call
' fails, it sizes a second buffer from the length WinINet reports back and tries once more. It
' returns Nothing when neither attempt succeeds.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace DescargaMasivaCookie
Friend NotInheritable Class CookieReader

    ''' <summary>
    ''' Without this flag WinINet leaves HttpOnly cookies out of the result.
    ''' </summary>
    Private Const InternetCookieHttponly As Integer = &H2000

    <DllImport("wininet.dll", SetLastError:=True)>
    Private Shared Function InternetGetCookieEx(
                                               ByVal url As String,
                                               ByVal cookieName As String,
                                               ByVal cookieData As StringBuilder,
                                               ByRef size As Integer,
                                               ByVal flags As Integer,
                                               ByVal pReserved As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The private constructor keeps callers on the shared GetCookie.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Shared Function GetCookie(ByVal url As String) As String
        Dim datasize = 512
        Dim cookieData = New StringBuilder(datasize)
        ' A Nothing cookie name asks for all cookies of the URL. datasize goes in ByRef, so a
        ' failed call can leave the required size in it for the retry below.
        If Not InternetGetCookieEx(url, Nothing, cookieData, datasize, InternetCookieHttponly, IntPtr.Zero) Then
            If datasize < 0 Then
                Return Nothing
            End If

            ' A second buffer, sized from the reported length, gets one more attempt. A second
            ' failure yields Nothing, not a partial string.
            cookieData = New StringBuilder(datasize)
            If Not InternetGetCookieEx(url, Nothing, cookieData, datasize, InternetCookieHttponly, IntPtr.Zero) Then
                Return Nothing
            End If
        End If

        Return cookieData.ToString()
    End Function

End Class
End Namespace

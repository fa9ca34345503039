' Stand-in for Internet Explorer's DOM interop (mshtml), which is not served and has no engine
' here. Plain interfaces holding only the members that frmDescargaCAPCHA.GetCaptcha calls on the
' embedded browser's document: the document's body and images, the body's control range, and an
' element's attribute.

Public Interface IHTMLElement
    Function getAttribute(strAttributeName As String, lFlags As Integer) As Object
End Interface

Public Interface IHTMLDocument2
    ReadOnly Property body As IHTMLElement
    ReadOnly Property images As IEnumerable
End Interface

Public Interface HTMLBody
    Inherits IHTMLElement
    Function createControlRange() As Object
End Interface

Public Interface IHTMLControlRange
End Interface

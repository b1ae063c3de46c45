' Stand-in for IE's mshtml type library (the COM interop assembly of the IE document engine is
' not to be had here): only the interfaces and members the HTML editor (006) names in its code.
' The objects behind them are made by the browser engine, which is not rebuilt; there is none
' on Mono, so nothing here implements them.

Public Interface IHTMLElement
    Function getAttribute(ByVal strAttributeName As String, Optional ByVal lFlags As Integer = 0) As Object
    ReadOnly Property parentElement As IHTMLElement
    Property outerHTML As String
    Property innerHTML As String
    Property innerText As String
    ReadOnly Property tagName As String
End Interface

Public Interface IHTMLControlRange
    Function item(ByVal index As Integer) As IHTMLElement
End Interface

Public Interface IHTMLSelectionObject
    Function createRange() As Object
End Interface

Public Interface IHTMLTxtRange
    Sub pasteHTML(ByVal html As String)
    Function findText(ByVal [String] As String, Optional ByVal count As Integer = 1073741823, Optional ByVal Flags As Integer = 0) As Boolean
    Sub [select]()
    Sub collapse(Optional ByVal Start As Boolean = True)
End Interface

Public Interface HTMLDocument
    ReadOnly Property documentElement As IHTMLElement
    ReadOnly Property all As IEnumerable
    ReadOnly Property body As IHTMLElement
    ReadOnly Property selection As IHTMLSelectionObject
End Interface

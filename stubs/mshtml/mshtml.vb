' Stand-in for IE's mshtml type library (the interop assembly of IE's document engine is not to
' be had here): only the interfaces and members the HTML editor (006) names in its code. The
' objects behind them come from the engine through WebBrowser.Document.DomDocument, and the
' engine is not rebuilt; Mono's WebBrowser has none (Document stays Nothing, and its DomDocument
' throws NotSupportedException anyway), so nothing here implements them.

Public Interface IHTMLElement
    Function getAttribute(ByVal name As String, ByVal flags As Integer) As Object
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
    Function findText(ByVal text As String, ByVal count As Integer, ByVal flags As Integer) As Boolean
    Sub [select]()
    Sub collapse(ByVal start As Boolean)
End Interface

Public Interface HTMLDocument
    ReadOnly Property documentElement As IHTMLElement
    ReadOnly Property all As IEnumerable
    ReadOnly Property body As IHTMLElement
    ReadOnly Property selection As IHTMLSelectionObject
End Interface

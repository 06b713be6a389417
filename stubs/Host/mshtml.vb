' Stand-in for the mshtml COM interfaces (the Windows HTML document object model) that the help
' editor uses. Only the members the form calls; NTSWebDocument / NTSWebSelection / NTSWebRange in
' NTSWebBrowser.vb implement them on the page text that NTSWebBrowser shows.

Namespace Global.mshtml

    Public Interface IHTMLDocument2
        ''' <summary>"On" makes the page text editable.</summary>
        Property designMode As String
        ReadOnly Property selection As IHTMLSelectionObject
        ''' <summary>Not Nothing when the page has text.</summary>
        ReadOnly Property body As Object
        Function execCommand(cmdID As String, showUI As Boolean, Optional value As Object = Nothing) As Boolean
        Function queryCommandState(cmdID As String) As Boolean
        Function queryCommandValue(cmdID As String) As Object
    End Interface

    Public Interface IHTMLSelectionObject
        ''' <summary>An IHTMLTxtRange on the caret/selection of this moment.</summary>
        Function createRange() As Object
        ''' <summary>"None" when nothing is selected, else "Text".</summary>
        ReadOnly Property [type] As String
    End Interface

    Public Interface IHTMLTxtRange
        Sub pasteHTML(html As String)
        Sub collapse(start As Boolean)
        Sub [select]()
    End Interface

End Namespace

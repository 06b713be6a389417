' Stand-in for the host's NTSWebBrowser page viewer (a browser control on Windows). Mono's
' WebBrowser needs a browser engine that is not installed, so this plain control loads a file path
' or an http(s) URL, keeps back/forward history, raises Navigated and shows the page's HTML text in
' a TextBox, editable while the document's designMode is "On". Called members only.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Public Class NTSWebBrowser
    Inherits Control

    Public Event Navigated As WebBrowserNavigatedEventHandler

    Public Property AllowNavigation As Boolean = True
    Public Property IsWebBrowserContextMenuEnabled As Boolean = True
    Public Property ScriptErrorsSuppressed As Boolean

    Friend ReadOnly Box As New TextBox With {.Multiline = True, .ReadOnly = True, .WordWrap = True,
        .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .HideSelection = False, .BackColor = SystemColors.Window}
    Private ReadOnly mHistory As New List(Of String)
    Private mPos As Integer = -1
    Private mUrl As Uri
    Private mDoc As NTSWebDocument
    Private WithEvents mPrintDoc As New PrintDocument
    Private mPrintPos As Integer

    Public Sub New()
        Controls.Add(Box)
        ' Edits typed in design mode go into the shown document's text.
        AddHandler Box.TextChanged, Sub() If mDoc IsNot Nothing Then mDoc.Text = Box.Text
    End Sub

    ''' <summary>Mono's text box takes its one-line height when its handle is created (here when a
    ''' hidden tab is first shown), so the page fills the control again once it is created.</summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        PerformLayout()
    End Sub

    Public ReadOnly Property Url As Uri
        Get
            Return mUrl
        End Get
    End Property

    ''' <summary>Nothing when the page is not HTML (e.g. a PDF).</summary>
    Public ReadOnly Property Document As NTSWebDocument
        Get
            Return mDoc
        End Get
    End Property

    Public ReadOnly Property DocumentStream As Stream
        Get
            Return New MemoryStream(Encoding.Default.GetBytes(Box.Text))
        End Get
    End Property

    Public ReadOnly Property CanGoBack As Boolean
        Get
            Return mPos > 0
        End Get
    End Property

    Public ReadOnly Property CanGoForward As Boolean
        Get
            Return mPos < mHistory.Count - 1
        End Get
    End Property

    ''' <summary>Loads the page; going again to the page shown reloads it without a new history entry.</summary>
    Public Sub Navigate(urlString As String)
        If mPos < 0 OrElse mHistory(mPos) <> urlString Then
            mHistory.RemoveRange(mPos + 1, mHistory.Count - mPos - 1)
            mHistory.Add(urlString)
            mPos = mHistory.Count - 1
        End If
        Go()
    End Sub

    Public Function GoBack() As Boolean
        If Not CanGoBack Then Return False
        mPos -= 1
        Go()
        Return True
    End Function

    Public Function GoForward() As Boolean
        If Not CanGoForward Then Return False
        mPos += 1
        Go()
        Return True
    End Function

    ''' <summary>Reloads the current page from its source, dropping edits. The document object and
    ''' its designMode stay, and no event is raised. Shadows, so WinForms' own repaint calls to
    ''' Control.Refresh do not reload.</summary>
    Public Shadows Sub Refresh()
        If mPos < 0 Then Return
        Dim text As String = Nothing
        Load(mHistory(mPos), text)
        ShowText(text)
    End Sub

    Friend Sub ShowText(text As String)
        Box.Text = text
        If mDoc IsNot Nothing Then mDoc.Text = Box.Text
    End Sub

    Private Sub Go()
        Dim target As String = mHistory(mPos)
        If Not Uri.TryCreate(target, UriKind.Absolute, mUrl) Then mUrl = New Uri(Path.GetFullPath(target))
        Dim text As String = Nothing
        mDoc = Nothing
        If Load(target, text) Then mDoc = New NTSWebDocument(Me, mUrl)
        Box.ReadOnly = True
        ShowText(text)
        Box.Select(0, 0)
        RaiseEvent Navigated(Me, New WebBrowserNavigatedEventArgs(mUrl))
    End Sub

    ''' <summary>Reads the page into text (or an error text); returns True when it is HTML.</summary>
    Private Function Load(target As String, ByRef text As String) As Boolean
        Dim ext As String = Path.GetExtension(mUrl.AbsolutePath).ToLowerInvariant()
        Dim isHtml As Boolean = ext = "" OrElse ext.StartsWith(".htm")
        Try
            If mUrl.IsFile Then
                ' A plain path is used as given (MONO_IOMAP maps its backslashes).
                Dim file As String = If(target.StartsWith("file:", StringComparison.OrdinalIgnoreCase), mUrl.LocalPath, target)
                If Not IO.File.Exists(file) Then Throw New FileNotFoundException("File not found: " & file)
                text = If(isHtml, IO.File.ReadAllText(file, Encoding.Default), "Document " & ext.TrimStart("."c).ToUpper() & ": " & file)
            ElseIf isHtml Then
                Using wc As New WebClient With {.Encoding = Encoding.UTF8}
                    text = wc.DownloadString(mUrl)
                End Using
            Else
                text = "Document " & ext.TrimStart("."c).ToUpper() & ": " & mUrl.AbsoluteUri
            End If
        Catch ex As Exception
            text = "Error loading " & target & ": " & ex.Message
        End Try
        Return isHtml
    End Function

    ''' <summary>The print dialog for the page; the page text is printed when the user confirms.</summary>
    Public Sub ShowPrintDialog()
        Using dlg As New PrintDialog With {.Document = mPrintDoc}
            If dlg.ShowDialog(FindForm()) = DialogResult.OK Then Print()
        End Using
    End Sub

    Public Sub Print()
        mPrintDoc.Print()
    End Sub

    Private Sub mPrintDoc_BeginPrint(sender As Object, e As PrintEventArgs) Handles mPrintDoc.BeginPrint
        mPrintPos = 0
    End Sub

    Private Sub mPrintDoc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles mPrintDoc.PrintPage
        Dim rest As String = Box.Text.Substring(Math.Min(mPrintPos, Box.Text.Length))
        Dim chars, lines As Integer
        ' Mono's printer graphics on CUPS place text in points (1/72 inch), not in the 1/100-inch
        ' layout units, and clip it to a rectangle placed otherwise: scaled, and not clipped. They
        ' also carry the scale on to the next page unless the state is restored.
        Dim fmt As New StringFormat(StringFormat.GenericDefault) With {.FormatFlags = StringFormatFlags.NoClip}
        Dim state As Drawing2D.GraphicsState = e.Graphics.Save()
        If Not mPrintDoc.PrintController.IsPreview Then e.Graphics.ScaleTransform(0.72F, 0.72F)
        e.Graphics.MeasureString(rest, Box.Font, e.MarginBounds.Size, fmt, chars, lines)
        e.Graphics.DrawString(rest.Substring(0, chars), Box.Font, Brushes.Black, e.MarginBounds, fmt)
        e.Graphics.Restore(state)
        mPrintPos += If(chars > 0, chars, rest.Length)
        e.HasMorePages = mPrintPos < Box.Text.Length
    End Sub
End Class

''' <summary>The loaded HTML page (the browser's Document and, as DomDocument, its mshtml
''' document). Its text is what the browser shows.</summary>
Public Class NTSWebDocument
    Implements mshtml.IHTMLDocument2

    Private ReadOnly mOwner As NTSWebBrowser
    Private mDesign As String = "Off"
    Friend Text As String = ""

    Friend Sub New(owner As NTSWebBrowser, url As Uri)
        mOwner = owner
        Me.Url = url
        Body = New NTSWebElement(owner.Box)
    End Sub

    Public ReadOnly Property Url As Uri
    Public ReadOnly Property Body As NTSWebElement

    Public ReadOnly Property Title As String
        Get
            Dim m As Match = Regex.Match(Text, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Return WebUtility.HtmlDecode(m.Groups(1).Value).Trim()
        End Get
    End Property

    Public ReadOnly Property DomDocument As Object
        Get
            Return Me
        End Get
    End Property

    Private ReadOnly Property Shown As Boolean
        Get
            Return mOwner.Document Is Me
        End Get
    End Property

    Public Property designMode As String Implements mshtml.IHTMLDocument2.designMode
        Get
            Return mDesign
        End Get
        Set(value As String)
            mDesign = value
            If Shown Then mOwner.Box.ReadOnly = Not String.Equals(value, "On", StringComparison.OrdinalIgnoreCase)
        End Set
    End Property

    Private ReadOnly Property DomBody As Object Implements mshtml.IHTMLDocument2.body
        Get
            Return If(Text <> "", Body, Nothing)
        End Get
    End Property

    Public ReadOnly Property selection As mshtml.IHTMLSelectionObject Implements mshtml.IHTMLDocument2.selection
        Get
            Return New NTSWebSelection(Me)
        End Get
    End Property

    ''' <summary>The caret/selection in the text (0,0 when the page is not shown).</summary>
    Friend Sub GetSel(ByRef start As Integer, ByRef length As Integer)
        start = 0 : length = 0
        If Shown Then start = Math.Min(mOwner.Box.SelectionStart, Text.Length) : length = Math.Min(mOwner.Box.SelectionLength, Text.Length - start)
    End Sub

    Friend Sub SelectText(start As Integer, length As Integer)
        If Shown Then mOwner.Box.Select(start, length) : mOwner.Box.ScrollToCaret()
    End Sub

    Friend Sub SetText(value As String, selStart As Integer, selLength As Integer)
        Text = value
        If Shown Then mOwner.ShowText(value)
        SelectText(selStart, selLength)
    End Sub

    Private Shared Function TagOf(cmdID As String) As String
        Select Case cmdID.ToLowerInvariant()
            Case "bold" : Return "b"
            Case "italic" : Return "i"
            Case "underline" : Return "u"
            Case "fontname", "fontsize" : Return "font"
        End Select
        Return Nothing
    End Function

    ''' <summary>The tags of this name still open at pos, innermost last.</summary>
    Private Function OpenTags(tag As String, pos As Integer) As List(Of Match)
        Dim stack As New List(Of Match)
        For Each m As Match In Regex.Matches(Text.Substring(0, pos), "<(/?)" & tag & "\b[^>]*>", RegexOptions.IgnoreCase)
            If m.Groups(1).Value = "" Then
                stack.Add(m)
            ElseIf stack.Count > 0 Then
                stack.RemoveAt(stack.Count - 1)
            End If
        Next
        Return stack
    End Function

    Public Function execCommand(cmdID As String, showUI As Boolean, Optional value As Object = Nothing) As Boolean Implements mshtml.IHTMLDocument2.execCommand
        Dim tag As String = TagOf(cmdID)
        If tag Is Nothing Then Return False
        Dim s, l As Integer
        GetSel(s, l)
        Dim openTag As String = "<" & tag & ">"
        If tag = "font" Then
            If value Is Nothing Then Return False
            openTag = "<font " & If(cmdID.ToLowerInvariant() = "fontname", "face", "size") & "=""" & value.ToString() & """>"
        Else
            Dim open As List(Of Match) = OpenTags(tag, s)
            If open.Count > 0 Then
                ' Already inside the pair: remove the innermost pair around the selection.
                Dim o As Match = open(open.Count - 1), depth As Integer = 0
                For Each m As Match In Regex.Matches(Text.Substring(o.Index), "<(/?)" & tag & "\b[^>]*>", RegexOptions.IgnoreCase)
                    depth += If(m.Groups(1).Value = "", 1, -1)
                    If depth = 0 Then
                        SetText(Text.Remove(o.Index + m.Index, m.Length).Remove(o.Index, o.Length), s - o.Length, l)
                        Return True
                    End If
                Next
            End If
        End If
        SetText(Text.Insert(s + l, "</" & tag & ">").Insert(s, openTag), s + openTag.Length, l)
        Return True
    End Function

    Public Function queryCommandState(cmdID As String) As Boolean Implements mshtml.IHTMLDocument2.queryCommandState
        Dim tag As String = TagOf(cmdID), s, l As Integer
        If tag Is Nothing OrElse tag = "font" Then Return False
        GetSel(s, l)
        Return OpenTags(tag, s).Count > 0
    End Function

    Public Function queryCommandValue(cmdID As String) As Object Implements mshtml.IHTMLDocument2.queryCommandValue
        If TagOf(cmdID) <> "font" Then Return ""
        Dim attr As String = If(cmdID.ToLowerInvariant() = "fontname", "face", "size"), s, l As Integer
        GetSel(s, l)
        Dim open As List(Of Match) = OpenTags("font", s)
        For i As Integer = open.Count - 1 To 0 Step -1
            Dim m As Match = Regex.Match(open(i).Value, "\b" & attr & "\s*=\s*[""']?([^""'>]*)", RegexOptions.IgnoreCase)
            If m.Success Then Return m.Groups(1).Value
        Next
        Return ""
    End Function
End Class

''' <summary>The page body: only Focus is called.</summary>
Public Class NTSWebElement
    Private ReadOnly mBox As Control

    Friend Sub New(box As Control)
        mBox = box
    End Sub

    Public Sub Focus()
        mBox.Focus()
    End Sub
End Class

Public Class NTSWebSelection
    Implements mshtml.IHTMLSelectionObject

    Private ReadOnly mDoc As NTSWebDocument

    Friend Sub New(doc As NTSWebDocument)
        mDoc = doc
    End Sub

    Public Function createRange() As Object Implements mshtml.IHTMLSelectionObject.createRange
        Dim s, l As Integer
        mDoc.GetSel(s, l)
        Return New NTSWebRange(mDoc, s, l)
    End Function

    Public ReadOnly Property [type] As String Implements mshtml.IHTMLSelectionObject.type
        Get
            Dim s, l As Integer
            mDoc.GetSel(s, l)
            Return If(l > 0, "Text", "None")
        End Get
    End Property
End Class

''' <summary>A stretch of the page text, fixed when createRange was called.</summary>
Public Class NTSWebRange
    Implements mshtml.IHTMLTxtRange

    Private ReadOnly mDoc As NTSWebDocument
    Private mStart, mLength As Integer

    Friend Sub New(doc As NTSWebDocument, start As Integer, length As Integer)
        mDoc = doc : mStart = start : mLength = length
    End Sub

    Public Sub pasteHTML(html As String) Implements mshtml.IHTMLTxtRange.pasteHTML
        mStart = Math.Min(mStart, mDoc.Text.Length)
        mLength = Math.Min(mLength, mDoc.Text.Length - mStart)
        mDoc.SetText(mDoc.Text.Remove(mStart, mLength).Insert(mStart, html), mStart + html.Length, 0)
        mLength = html.Length
    End Sub

    Public Sub collapse(start As Boolean) Implements mshtml.IHTMLTxtRange.collapse
        If Not start Then mStart += mLength
        mLength = 0
    End Sub

    Public Sub [select]() Implements mshtml.IHTMLTxtRange.select
        mDoc.SelectText(mStart, mLength)
    End Sub
End Class

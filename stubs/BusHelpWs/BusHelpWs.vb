' Stand-in for the maker's help web service BusHelpWs (an .asmx SOAP service that serves the help
' guide online). A console program on HttpListener, bound to 127.0.0.1 only:
'   GET  /BusHelpWs/BusHelpWs.asmx?WSDL  the WSDL that ServiceDescriptionReflector makes from the
'                                        WebService class BusHelpWs below
'   POST /BusHelpWs/BusHelpWs.asmx       SOAP 1.1 calls of GetMenu, GetPage, Trova
'   GET  /BusHelpWs/html/*, /images/*    the guide's files
' Answers are computed from a guide folder (sommario.hhc, html\, images\). The key is neither
' granted nor checked. Runs until killed.
' Usage: mono BusHelpWs.exe [port (default 8080)] [guide folder (default: the nearest guide/Help
' folder above the program, i.e. stubs/guide/Help)]
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Xml

<WebService(Namespace:=BusHelpWs.Ns)> _
Public Class BusHelpWs
   Inherits WebService

   Public Const Ns As String = "http://tempuri.org/"
   Public Shared GuideDir As String

   ''' <summary>The lines of sommario.hhc joined by "§".</summary>
   <WebMethod()> _
   Public Function GetMenu(ByVal ver As String, ByVal key As String) As String
      Return String.Join("§", File.ReadAllLines(Path.Combine(GuideDir, "sommario.hhc"), Encoding.UTF8))
   End Function

   ''' <summary>The page's address below /BusHelpWs, or an *ERR* text.</summary>
   <WebMethod()> _
   Public Function GetPage(ByVal ver As String, ByVal key As String, ByVal page As String) As String
      Dim f As String = FindFile(Path.Combine(GuideDir, "html"), page)
      If f Is Nothing Then Return "*ERR* Pagina non trovata: " & page
      Return "/html/" & Path.GetFileName(f)
   End Function

   ''' <summary>
   ''' "title§html/file" entries joined by "|", sorted by title: every word of text (split on
   ''' spaces, case-insensitive) is in the title (titoliSN = "S") or in the page body. The expired
   ''' key page and the section index pages are left out, as in the local index.
   ''' </summary>
   <WebMethod()> _
   Public Function Trova(ByVal ver As String, ByVal key As String, ByVal titoliSN As String, ByVal text As String) As String
      Dim words() As String = If(text, "").ToLower().Trim().Split(" "c)
      Dim found As New SortedList(Of String, String)(StringComparer.CurrentCultureIgnoreCase)
      For Each f As String In Directory.GetFiles(Path.Combine(GuideDir, "html"), "*.htm")
         If Path.GetFileName(f).ToLower() = "chiavescaduta.htm" Then Continue For
         Dim src As String = File.ReadAllText(f, Encoding.Default)
         Dim low As String = src.ToLower()
         If low.Contains("<p>in questa sezione (argomenti e moduli):</p>") OrElse _
            low.Contains("<p>in questa sezione (guida analitica):</p>") Then Continue For
         Dim ini As Integer = low.IndexOf("<title>") + 7
         Dim fin As Integer = If(ini < 7, -1, low.IndexOf("</title>", ini))
         Dim title As String = If(fin < 0, "", src.Substring(ini, fin - ini))
         Dim where As String = If(titoliSN = "S", title.ToLower(), low.Substring(Math.Max(0, low.IndexOf("<body"))))
         Dim all As Boolean = True
         For Each w As String In words
            If Not where.Contains(w) Then all = False
         Next
         If all Then found.Add(title & ChrW(0) & f, title & "§html/" & Path.GetFileName(f))
      Next
      Return String.Join("|", found.Values)
   End Function

   ''' <summary>The file of dir whose name matches without regard to case, or Nothing.</summary>
   Public Shared Function FindFile(ByVal dir As String, ByVal name As String) As String
      If String.IsNullOrEmpty(name) OrElse Not Directory.Exists(dir) Then Return Nothing
      For Each f As String In Directory.GetFiles(dir)
         If String.Equals(Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase) Then Return f
      Next
      Return Nothing
   End Function
End Class

Module Program
   Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"

   Sub Main(ByVal args() As String)
      Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
      BusHelpWs.GuideDir = Path.GetFullPath(If(args.Length > 1, args(1), DefaultGuide()))
      Dim listener As New HttpListener()
      listener.Prefixes.Add("http://127.0.0.1:" & port & "/BusHelpWs/")
      listener.Start()
      Console.WriteLine("BusHelpWs listening on http://127.0.0.1:" & port & "/BusHelpWs/BusHelpWs.asmx")
      Do
         Dim ctx As HttpListenerContext = listener.GetContext()
         Try
            Serve(ctx)
         Catch ex As Exception
            Console.Error.WriteLine(ctx.Request.Url.ToString() & ": " & ex.Message)
            ctx.Response.StatusCode = 500
         Finally
            ctx.Response.Close()
         End Try
      Loop
   End Sub

   ''' <summary>The nearest guide/Help folder above the program's folder.</summary>
   Function DefaultGuide() As String
      Dim d As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
      Do While d IsNot Nothing
         If Directory.Exists(Path.Combine(d.FullName, "guide", "Help")) Then Return Path.Combine(d.FullName, "guide", "Help")
         d = d.Parent
      Loop
      Return "guide/Help"
   End Function

   Sub Serve(ByVal ctx As HttpListenerContext)
      Dim req As HttpListenerRequest = ctx.Request
      Dim rel As String = Uri.UnescapeDataString(req.Url.AbsolutePath).Substring("/BusHelpWs/".Length)
      Dim body() As Byte
      Dim type As String = "text/xml; charset=utf-8"
      If rel.Equals("BusHelpWs.asmx", StringComparison.OrdinalIgnoreCase) Then
         If req.HttpMethod = "POST" Then
            body = Soap(req, ctx.Response)
         Else
            Dim r As New ServiceDescriptionReflector()
            r.Reflect(GetType(BusHelpWs), req.Url.GetLeftPart(UriPartial.Path))
            Dim ms As New MemoryStream()
            r.ServiceDescriptions(0).Write(ms)
            body = ms.ToArray()
         End If
      Else
         Dim folder As String = rel.Split("/"c)(0).ToLower()
         Dim f As String = Nothing
         If (folder = "html" OrElse folder = "images") AndAlso rel.Length > folder.Length + 1 Then
            f = BusHelpWs.FindFile(Path.GetDirectoryName(Path.Combine(BusHelpWs.GuideDir, folder & rel.Substring(folder.Length))), Path.GetFileName(rel))
         End If
         If f Is Nothing Then
            ctx.Response.StatusCode = 404
            Return
         End If
         body = File.ReadAllBytes(f)
         Select Case Path.GetExtension(f).ToLower()
            Case ".htm", ".html" : type = "text/html"
            Case ".gif" : type = "image/gif"
            Case ".jpg", ".jpeg" : type = "image/jpeg"
            Case ".png" : type = "image/png"
            Case ".css" : type = "text/css"
            Case ".pdf" : type = "application/pdf"
            Case Else : type = "application/octet-stream"
         End Select
      End If
      ctx.Response.ContentType = type
      ctx.Response.ContentLength64 = body.Length
      ctx.Response.OutputStream.Write(body, 0, body.Length)
   End Sub

   ''' <summary>
   ''' Answers a SOAP 1.1 call: the Body's first element names the WebMethod, its children carry
   ''' the arguments by name. An unknown method or a failing one gives a soap:Fault (status 500).
   ''' </summary>
   Function Soap(ByVal req As HttpListenerRequest, ByVal resp As HttpListenerResponse) As Byte()
      Dim ms As New MemoryStream()
      Using w As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
         w.WriteStartElement("soap", "Envelope", SoapNs)
         w.WriteStartElement("soap", "Body", SoapNs)
         Try
            Dim doc As New XmlDocument()
            doc.Load(req.InputStream)
            Dim call1 As XmlElement = Nothing
            For Each n As XmlNode In doc.GetElementsByTagName("Body", SoapNs)(0).ChildNodes
               If TypeOf n Is XmlElement Then call1 = CType(n, XmlElement) : Exit For
            Next
            Dim mi As Reflection.MethodInfo = GetType(BusHelpWs).GetMethod(call1.LocalName)
            If mi Is Nothing OrElse Not mi.IsDefined(GetType(WebMethodAttribute), False) Then
               Throw New InvalidOperationException("Metodo sconosciuto: " & call1.LocalName)
            End If
            Dim pars() As Reflection.ParameterInfo = mi.GetParameters()
            Dim values(pars.Length - 1) As Object
            For i As Integer = 0 To pars.Length - 1
               For Each n As XmlNode In call1.ChildNodes
                  If n.LocalName = pars(i).Name Then values(i) = n.InnerText
               Next
            Next
            Dim result As String
            Try
               result = CStr(mi.Invoke(New BusHelpWs(), values))
            Catch tie As Reflection.TargetInvocationException
               Throw tie.InnerException
            End Try
            w.WriteStartElement(mi.Name & "Response", BusHelpWs.Ns)
            w.WriteElementString(mi.Name & "Result", BusHelpWs.Ns, result)
         Catch ex As Exception
            resp.StatusCode = 500
            w.WriteStartElement("soap", "Fault", SoapNs)
            w.WriteElementString("faultcode", "soap:Server")
            w.WriteElementString("faultstring", ex.Message)
         End Try
      End Using
      Return ms.ToArray()
   End Function
End Module

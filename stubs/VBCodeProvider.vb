' Stand-in for Microsoft.VisualBasic.VBCodeProvider (System.dll). On Mono that provider runs the
' VB compiler vbnc, which is not packaged here, so CompileAssemblyFromDom fails. This class of the
' same full name is compiled into the main assembly, where a source type wins over System.dll's;
' it hands the CodeDOM graph (language-neutral, e.g. a web service proxy) to the C# provider,
' which Mono compiles with mcs. Called members only: New, CompileAssemblyFromDom, Dispose.
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.VisualBasic

   Public Class VBCodeProvider
      Inherits CodeDomProvider

      Private ReadOnly csProvider As New Global.Microsoft.CSharp.CSharpCodeProvider()

      ''' <summary>
      ''' Compiles with the C# provider. A referenced assembly given by bare file name that is not
      ''' in the runtime directory under that exact name is replaced by the runtime directory's
      ''' file whose name matches without regard to case (System.XML.dll is System.Xml.dll on
      ''' Linux).
      ''' </summary>
      Public Overrides Function CompileAssemblyFromDom(ByVal options As CompilerParameters, _
                                                       ByVal ParamArray compilationUnits() As CodeCompileUnit) As CompilerResults
         Dim runtimeDir As String = RuntimeEnvironment.GetRuntimeDirectory()
         Dim files() As String = Directory.GetFiles(runtimeDir, "*.dll")
         For i As Integer = 0 To options.ReferencedAssemblies.Count - 1
            Dim name As String = options.ReferencedAssemblies(i)
            If Path.GetFileName(name) = name AndAlso Not File.Exists(Path.Combine(runtimeDir, name)) Then
               For Each f As String In files
                  If String.Equals(Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase) Then
                     options.ReferencedAssemblies(i) = f
                     Exit For
                  End If
               Next
            End If
         Next
         Return csProvider.CompileAssemblyFromDom(options, compilationUnits)
      End Function

      ' CodeDomProvider declares these two MustOverride; they hand over the C# provider's parts.
      <Obsolete()> _
      Public Overrides Function CreateCompiler() As ICodeCompiler
         Return csProvider.CreateCompiler()
      End Function

      <Obsolete()> _
      Public Overrides Function CreateGenerator() As ICodeGenerator
         Return csProvider.CreateGenerator()
      End Function

      Protected Overrides Sub Dispose(ByVal disposing As Boolean)
         If disposing Then csProvider.Dispose()
         MyBase.Dispose(disposing)
      End Sub
   End Class

End Namespace

' Stand-in for the host framework's standard function module CLN__STD.

Public Module CLN__STD

    ''' <summary>Writes the error to the log file (the one given, else the form's) and returns its text.</summary>
    Public Function GestError(ByVal ex As Exception, ByVal oForm As Object, Optional ByVal strNote As String = "", Optional ByVal strInfoError As String = "", Optional ByVal strErrorLogFile As String = "", Optional ByVal bShow As Boolean = False) As String
        Dim strMsg As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & If(oForm Is Nothing, "", oForm.GetType.Name) & " " & strNote & vbCrLf & ex.ToString & vbCrLf
        If strErrorLogFile = "" AndAlso TypeOf oForm Is FRM__CHIL AndAlso CType(oForm, FRM__CHIL).oApp IsNot Nothing Then strErrorLogFile = CType(oForm, FRM__CHIL).oApp.ErrorLogFile
        Console.Error.Write(strMsg)
        If strErrorLogFile <> "" Then
            Try
                File.AppendAllText(strErrorLogFile, strMsg)
            Catch
            End Try
        End If
        Return ex.Message
    End Function

    ''' <summary>The value as a quoted literal, for the filters of DataTable.Select.</summary>
    Public Function CStrSQL(ByVal oValue As Object) As String
        Return "'" & NTSCStr(oValue).Replace("'", "''") & "'"
    End Function

    Public Function NTSCStr(ByVal oValue As Object) As String
        If oValue Is Nothing OrElse IsDBNull(oValue) Then Return ""
        Return oValue.ToString
    End Function

    Public Function NTSCInt(ByVal oValue As Object) As Integer
        Return CInt(NTSCLng(oValue))
    End Function

    Public Function NTSCLng(ByVal oValue As Object) As Long
        Dim lRet As Long = 0
        Long.TryParse(NTSCStr(oValue).Trim, lRet)
        Return lRet
    End Function

    ''' <summary>Escapes the LIKE wildcards and quotes, so the text matches itself in a Select filter.</summary>
    Public Function NTSTraduciLikeValue(ByVal strValue As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In strValue
            Select Case c
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

    ''' <summary>Encodes a stored value in place; Decodifica gives it back.</summary>
    Public Sub Codifica(ByRef strValue As String)
        strValue = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(strValue))
    End Sub

    Public Sub Decodifica(ByRef strValue As String)
        strValue = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(strValue))
    End Sub

    ''' <summary>Creates the entity class of a child program: BE__xxxx holds the class CLE__xxxx.</summary>
    Public Function NTSIstanziaDll(ByVal strServerDir As String, ByVal strNetDir As String, ByVal strChild As String, ByVal strDll As String, ByRef oObj As Object, ByRef strErr As String, ByVal bRemoting As Boolean, ByVal strServer As String, ByVal strPort As String) As Boolean
        Try
            Dim strClass As String = "SytaVan.CLE__" & strDll.Substring(4)
            For Each asm As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Dim tp As Type = asm.GetType(strClass, False, True)
                If tp IsNot Nothing Then
                    oObj = Activator.CreateInstance(tp)
                    Return True
                End If
            Next
            strErr = strClass & " not found"
        Catch ex As Exception
            strErr = ex.Message
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Starts a program with its arguments; a document (a file given without arguments) is handed
    ''' to the desktop's opener, xdg-open.
    ''' </summary>
    Public Function NTSProcessStart(ByVal strFile As String, ByVal strArgs As String) As Boolean
        Try
            strFile = strFile.Trim(""""c).Replace("\", "/")
            If strArgs = "" AndAlso File.Exists(strFile) Then
                Process.Start(New ProcessStartInfo("xdg-open", """" & strFile & """") With {.UseShellExecute = False})
            Else
                Process.Start(New ProcessStartInfo(strFile, strArgs) With {.UseShellExecute = False})
            End If
            Return True
        Catch ex As Exception
            GestError(ex, Nothing, strFile)
            Return False
        End Try
    End Function
End Module

' Stand-in for the host application's objects: the application (CLE__APP), the menu with its
' settings store (CLE__MENU and the CLELBMENU -> CLD__BASE -> CLDLBBASE chain), the call parameters
' and the entity classes that a child program receives from the host.

Public Class CLE__USER
    Public Nome As String = ""
End Class

Public Class CLE__ACTKEY
    ''' <summary>Serial number of the activation key; 0 means no key.</summary>
    Public Matricola As Integer = 0
End Class

Public Class CLA__DBAS
    Public Connect As String = ""
End Class

Public Class CLE__APP
    Public Dir As String = ""
    Public AscDir As String = ""
    Public CmbDir As String = ""
    Public NetDir As String = ""
    Public ServerDir As String = ""
    Public RptDir As String = ""
    Public ChildImageDir As String = ""
    Public InfoError As String = ""
    Public ErrorLogFile As String = ""
    Public Ditta As String = ""
    Public NomeProcedura As String = "Business"
    Public BUSNET_VERSION As Integer = 21
    Public User As New CLE__USER
    Public ActKey As New CLE__ACTKEY
    Public DbAp As Object = New CLA__DBAS

    Public Function Tr(ByVal oForm As Object, ByVal lId As Long, ByVal strText As String) As String
        Return strText
    End Function

    Public Sub MsgBoxErr(ByVal strText As String)
        NTSMessageBox.Mostra(strText, "Errore", MessageBoxButtons.OK, False)
    End Sub

    Public Sub MsgBoxInfo(ByVal strText As String)
        NTSMessageBox.Mostra(strText, "Informazione", MessageBoxButtons.OK, False)
    End Sub

    Public Function MsgBoxInfoYesNo_DefYes(ByVal strText As String) As DialogResult
        Return NTSMessageBox.Mostra(strText, "Domanda", MessageBoxButtons.YesNo, True)
    End Function

    Public Function MsgBoxInfoYesNo_DefNo(ByVal strText As String) As DialogResult
        Return NTSMessageBox.Mostra(strText, "Domanda", MessageBoxButtons.YesNo, False)
    End Function

    ''' <summary>The text typed, or "" when the box is cancelled.</summary>
    Public Function InputBoxNew(ByVal strPrompt As String, ByVal strDefault As String) As String
        Return NTSInputBox.Chiedi(strPrompt, strDefault)
    End Function
End Class

Public Class CLE__CLDP
    Public strParam As String = ""
    Public strPar1 As String = ""
    Public strPar2 As String = ""
    Public strPar3 As String = ""
    Public bPar1 As Boolean = False
    Public bPar2 As Boolean = False
End Class

Public Class CLE__EVNT
End Class

''' <summary>The entity of the help child program: it has no data of its own to serve.</summary>
Public Class CLE__BASN
    Public Event RemoteEvent(ByVal sender As Object, ByVal e As EventArgs)

    Public Overridable Function Init(ByVal App As CLE__APP, ByVal oScript As Object, ByVal oCleComm As Object, ByVal strTipo As String, ByVal bRemoting As Boolean, ByVal strServer As String, ByVal strPort As String) As Boolean
        Return True
    End Function
End Class

''' <summary>
''' The host's settings store (the "registry" of the business application), kept in an XML file
''' of the work folder: one row per child program, section, subsection and key.
''' </summary>
Public Class CLE__MENU
    Public App As CLE__APP
    Public oCleComm As Object
    Private ReadOnly strFile As String
    Private ReadOnly dttSettings As New DataTable("SETTINGS")

    Public Sub New(ByVal oApp As CLE__APP, ByVal strSettingsFile As String)
        App = oApp
        strFile = strSettingsFile
        For Each strCol As String In {"child", "section", "subsection", "key", "value"}
            dttSettings.Columns.Add(strCol, GetType(String))
        Next
        If File.Exists(strFile) Then dttSettings.ReadXml(strFile)
        oCleComm = New CLELBMENU With {.oCldComm = New CLD__BASE With {.oLbBase = New CLDLBBASE(Me)}}
    End Sub

    Public Function Remoting(ByVal strChild As String, ByRef strServer As String, ByRef strPort As String) As Boolean
        Return False
    End Function

    Friend Function Righe(ByVal strChild As String, ByVal strSection As String, ByVal strSubSection As String) As List(Of DataRow)
        Return dttSettings.Rows.Cast(Of DataRow).Where(Function(r) String.Equals(r!child, strChild, StringComparison.OrdinalIgnoreCase) _
            AndAlso String.Equals(r!section, strSection, StringComparison.OrdinalIgnoreCase) _
            AndAlso String.Equals(r!subsection, strSubSection, StringComparison.OrdinalIgnoreCase)).ToList
    End Function

    Private Function Riga(ByVal strChild As String, ByVal strSection As String, ByVal strSubSection As String, ByVal strKey As String) As DataRow
        Return Righe(strChild, strSection, strSubSection).FirstOrDefault(Function(r) String.Equals(r!key, strKey, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function GetSettingBus(ByVal strChild As String, ByVal strSection As String, ByVal strSubSection As String, ByVal strKey As String, ByVal strDefault As String, ByVal strFlag As String, ByVal strDefault2 As String) As String
        Dim r As DataRow = Riga(strChild, strSection, strSubSection, strKey)
        If r Is Nothing Then Return strDefault
        Return r!value.ToString
    End Function

    Public Sub SaveSettingBus(ByVal strChild As String, ByVal strSection As String, ByVal strSubSection As String, ByVal strKey As String, ByVal strValue As String, ByVal strFlag As String, ByVal strOpt1 As String, ByVal strOpt2 As String, ByVal strOpt3 As String)
        Dim r As DataRow = Riga(strChild, strSection, strSubSection, strKey)
        If r Is Nothing Then
            dttSettings.Rows.Add(strChild, strSection, strSubSection, strKey, strValue)
        Else
            r!value = strValue
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(strFile)))
        dttSettings.WriteXml(strFile)
    End Sub
End Class

Public Class CLELBMENU
    Public oCldComm As Object
End Class

Public Class CLD__BASE
    Public oLbBase As Object
End Class

Public Class CLDLBBASE
    Private ReadOnly oMenu As CLE__MENU

    Public Sub New(ByVal Menu As CLE__MENU)
        oMenu = Menu
    End Sub

    ''' <summary>Fills dttOut with the keys (rp_nomprop) and values (rp_valprop) of one subsection.</summary>
    Public Function GetSettingBusDitt(ByVal strDitta As String, ByVal strChild As String, ByVal strSection As String, ByVal strSubSection As String, ByVal strFlag As String, ByRef dttOut As DataTable) As Boolean
        dttOut.Columns.Add("rp_nomprop", GetType(String))
        dttOut.Columns.Add("rp_valprop", GetType(String))
        For Each r As DataRow In oMenu.Righe(strChild, strSection, strSubSection)
            dttOut.Rows.Add(r!key, r!value)
        Next
        Return True
    End Function
End Class

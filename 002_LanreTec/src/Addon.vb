' Exposes host services to loaded add-ons: AddonBase.Init passes a new instance of this class to
' each add-on's Init method, and the add-on calls back through it to log in, unzip, parse JSON,
' open downloads, read the selected list entry or fetch resources. Most factory members have no As
' clause and so return Object, which means the add-on uses what they return late-bound. Scan_MC
' does no work itself; it only queues a command string on the queue that AddonBase owns.
Option Compare Text
Option Strict Off
Namespace LanreTec
Public Class Addon
    Public Enum LoginType As Byte
        None
        Legacy
        Skinme
        Yggdrasil
        MCBNLogin
    End Enum
    Public Structure LoginInfo
        Dim UN, PN, UID, SID As String
        Dim Suc As Boolean
        Dim OutInfo As String
        Dim Client_identifier As String
    End Structure
    Public Sub Scan_MC()
        ' The string goes into the Addon_CMD queue declared in AddonBase; nothing is scanned here,
        ' and the entry waits for whatever takes items off that queue.
        Addon_CMD.Enqueue("scan_mc")
    End Sub
    Public Function Login(ByVal LoginType As LoginType, ByVal UserName As String, ByVal Password As String, Optional ByVal Client_identifier As String = "") As LoginInfo
        Dim buf As BaseLogin.LoginRT : buf = Nothing
        ' Legacy shows message 64 and then logs in through exactly the same yggdrasil call as
        ' Yggdrasil. None matches no case, so buf keeps its initial Nothing.
        Select Case LoginType
            Case LoginType.Legacy
                MsgBox(language.langMsg(64))
                buf = LanreTec.yggdrasil.Login(UserName, Password, yggdrasil.yggdrasil_Type.Normal, "", "zh-cn")
            Case LoginType.Skinme
                buf = LanreTec.skinme.Login(UserName, Password)
            Case LoginType.Yggdrasil
                buf = LanreTec.yggdrasil.Login(UserName, Password, yggdrasil.yggdrasil_Type.Normal, "", "zh-cn")
            Case LoginType.MCBNLogin
                buf = LanreTec.MCBNLogin.Login(UserName, Password)
        End Select
        ' Only SID, Suc, UID, UN, Client_identifier and OutInfo are copied into the result, so PN
        ' stays unset in what the add-on receives.
        Dim b As LoginInfo : b = Nothing
        b.SID = buf.SID
        b.Suc = buf.Suc
        b.UID = buf.UID
        b.UN = buf.UN
        b.Client_identifier = buf.Client_identifier
        b.OutInfo = buf.OutInfo
        Return b
    End Function
    Public Function Unzip(ByVal FileName As String, ByVal Target As String) As Boolean
        Return (New ClsZip).Unzip(FileName, Target, ClsZip.Mode.Unzip)
    End Function
    Public Function GetNewJSONCls()
        Return New JSON
    End Function
    Public Function GetNewZip()
        Return New ClsZip
    End Function
    Public Function GetNew_MC_info()
        Return New BaseMain._MC_info
    End Function
    Public Function json_analyse(ByVal Str As String, Optional ByVal JsonPath As String = "")
        Return BaseJSON.json_analyse(Str, JsonPath, True, False)
    End Function
    ''' <summary>
    ''' The form is only constructed here. The caller must start it, as InstallJava does with Start
    ''' before it reads Suc.
    ''' </summary>
    Public Function GetDownForm(ByVal List As Queue(Of String), Optional ByVal Title As String = "libraries")
        Return New FrmDownLoad(List, Title, Nothing, Nothing)
    End Function
    Public Function GetClsDownload()
        Return New ClsDownload
    End Function
    Public Function GetSelectedVersion() As String
        ' An empty selection raises an exception that carries message 54, rather than returning an
        ' empty name.
        If Frmmain.ListBox1.SelectedIndex = -1 Then
            Throw New Exception(language.langMsg(54))
        Else
            Return CType(Frmmain.ListBox1.SelectedItem, String)
        End If
    End Function
    Public Function Convert(ByVal Txt As String, ByVal Target As Long) As String
        zh_TW.Conv.Convert(Txt, Target)
        Return Txt
    End Function
    Public Function GetImage(ByVal Name As String) As Image
        ' GetObject yields Nothing for an unknown name, and CType passes that through. A resource
        ' that exists but is not a Bitmap makes the cast throw.
        Dim i = My.Resources.ResourceManager.GetObject(Name, My.Resources.Culture)
        Return CType(i, Bitmap)
    End Function
End Class
End Namespace

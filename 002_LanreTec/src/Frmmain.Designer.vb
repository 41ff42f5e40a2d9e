Namespace LanreTec
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ForgeInstaller1 As LanreTec.ForgeInstaller
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Private WithEvents TimerInfoChange As System.Windows.Forms.Timer
    Friend WithEvents TimerInfoOK As System.Windows.Forms.Timer
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Private WithEvents DownStr As LanreTec.ClsDownload
    Public Event Max As MaxEventHandler
    Public Event Nomal As NomalEventHandler
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DownLoadTimer As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TimerAddon As System.Windows.Forms.Timer
    Friend WithEvents TimerMsg As System.Windows.Forms.Timer
    Friend WithEvents TimerUpdateGet As System.Windows.Forms.Timer
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents WebBaiduPan As System.Windows.Forms.WebBrowser
    Friend WithEvents WebHelp As System.Windows.Forms.WebBrowser
    Friend WithEvents WebMod As System.Windows.Forms.WebBrowser
    Friend WithEvents WebOptiFine As System.Windows.Forms.WebBrowser
    Friend WithEvents M0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M5 As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace

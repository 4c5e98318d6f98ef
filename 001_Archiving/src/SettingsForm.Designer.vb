Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SettingsForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents _settingTabs As System.Windows.Forms.TabControl
    Friend WithEvents _tabPageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents _tabPageOptions As System.Windows.Forms.TabPage
    Friend WithEvents _btnExit As System.Windows.Forms.Button
    Friend WithEvents _lblStatusBar As System.Windows.Forms.Label
    Friend WithEvents _grpCompressDest As System.Windows.Forms.GroupBox
    Friend WithEvents _grpExtractDest As System.Windows.Forms.GroupBox
    Friend WithEvents _txtExtractDest As System.Windows.Forms.TextBox
    Friend WithEvents _chkExtractDestSelect As System.Windows.Forms.CheckBox
    Friend WithEvents _txtCompressDest As System.Windows.Forms.TextBox
    Friend WithEvents _chkCompressDestSelect As System.Windows.Forms.CheckBox
    Friend WithEvents _lblCompressDest As System.Windows.Forms.Label
    Friend WithEvents _btnPasswordSetIndividual As System.Windows.Forms.Button
    Friend WithEvents _lblPasswordIndividual As System.Windows.Forms.Label
    Friend WithEvents _txtPasswordIndividual As System.Windows.Forms.TextBox
    Friend WithEvents _btnRegisterBasic As System.Windows.Forms.Button
    Friend WithEvents _btnRegisterIndividual As System.Windows.Forms.Button
    Friend WithEvents _btnDeleteIndividual As System.Windows.Forms.Button
    Friend WithEvents _btnNewIndividual As System.Windows.Forms.Button
    Friend WithEvents _cmbSettingNameIndividual As System.Windows.Forms.ComboBox
    Friend WithEvents _lblCaption5 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption4 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption6 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents _tabPageOther As System.Windows.Forms.TabPage
    Friend WithEvents _btnOpenHomePage As System.Windows.Forms.Button
    Friend WithEvents _lblDotNetZip As System.Windows.Forms.Label
    Friend WithEvents _lblVersion As System.Windows.Forms.Label
    Friend WithEvents _lblCaption8 As System.Windows.Forms.Label
    Friend WithEvents _lblCreatedDate As System.Windows.Forms.Label
    Friend WithEvents _lblCaption10 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption9 As System.Windows.Forms.Label
    Friend WithEvents _lblExeName As System.Windows.Forms.Label
    Friend WithEvents _lblCaption12 As System.Windows.Forms.Label
    Friend WithEvents _dgvFileList As System.Windows.Forms.DataGridView
    Friend WithEvents _btnReadDgv As System.Windows.Forms.Button
    Friend WithEvents _btnOk As System.Windows.Forms.Button
    Friend WithEvents _btnDgvDown As System.Windows.Forms.Button
    Friend WithEvents _btnDgvUp As System.Windows.Forms.Button
    Friend WithEvents _btnMakePasswordMigration As System.Windows.Forms.Button
    Friend WithEvents _btnStartPw As System.Windows.Forms.Button
    Friend WithEvents _txtStartPw As System.Windows.Forms.TextBox
    Friend WithEvents _lblCaption15 As System.Windows.Forms.Label
    Friend WithEvents _txtWorkFolderDeleteDays As System.Windows.Forms.TextBox
    Friend WithEvents _lblCaption16 As System.Windows.Forms.Label
    Friend WithEvents _btnPrintSettings As System.Windows.Forms.Button
    Friend WithEvents _btnPasswordSet2Individual As System.Windows.Forms.Button
    Friend WithEvents _lblPassword2Individual As System.Windows.Forms.Label
    Friend WithEvents _txtPassword2Individual As System.Windows.Forms.TextBox
    Friend WithEvents _lblCaption18 As System.Windows.Forms.Label
    Friend WithEvents _cmbCompressMode As System.Windows.Forms.ComboBox
    Friend WithEvents _lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents _lblFxCompany As System.Windows.Forms.Label
    Friend WithEvents _lblCaption19 As System.Windows.Forms.Label
    Friend WithEvents _lblUnlimitedKeyLength As System.Windows.Forms.Label
    Friend WithEvents _lblCaption20 As System.Windows.Forms.Label
    Friend WithEvents _lblUnlockKey As System.Windows.Forms.Label
    Friend WithEvents _lblCaption21 As System.Windows.Forms.Label
    Friend WithEvents _lblRank As System.Windows.Forms.Label
    Friend WithEvents _tabPageFour As System.Windows.Forms.TabPage
    Friend WithEvents _btnRegisterFile As System.Windows.Forms.Button
    Friend WithEvents _lblCaption17 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption7 As System.Windows.Forms.Label
    Friend WithEvents _txtNotCompressExtension As System.Windows.Forms.TextBox
    Friend WithEvents _lblCaption24 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption23 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption22 As System.Windows.Forms.Label
    Friend WithEvents _txtExclusionMask As System.Windows.Forms.TextBox
    Friend WithEvents _chkRank0 As System.Windows.Forms.CheckBox
    Friend WithEvents _lblKaihen As System.Windows.Forms.Label
    Friend WithEvents _lblCaption25 As System.Windows.Forms.Label
    Friend WithEvents _btnUnlockKeyRegister As System.Windows.Forms.Button
    Friend WithEvents _lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents _lblCaption27 As System.Windows.Forms.Label
    Friend WithEvents _chkInternalComm As System.Windows.Forms.CheckBox
    Friend WithEvents _chkShowMessage As System.Windows.Forms.CheckBox
    Friend WithEvents _lblParametersFs As System.Windows.Forms.Label
    Friend WithEvents _lblParametersYm As System.Windows.Forms.Label
    Friend WithEvents _btnMirozaUrl As System.Windows.Forms.Button
    Friend WithEvents _menuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents _tsmHomePageHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _tsmHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _tsmCreatePasswordFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _tabPageFive As System.Windows.Forms.TabPage
    Friend WithEvents _chkBcodeMenu As System.Windows.Forms.CheckBox
    Friend WithEvents _btnRegisterActionSettings As System.Windows.Forms.Button
    Friend WithEvents _lblMenuBarBackColor As System.Windows.Forms.Label
    Friend WithEvents _lblCaption30 As System.Windows.Forms.Label
    Friend WithEvents _cmbMenuBarBackColorBlue As System.Windows.Forms.ComboBox
    Friend WithEvents _lblCaption29 As System.Windows.Forms.Label
    Friend WithEvents _cmbMenuBarBackColorGreen As System.Windows.Forms.ComboBox
    Friend WithEvents _lblCaption28 As System.Windows.Forms.Label
    Friend WithEvents _cmbMenuBarBackColorRed As System.Windows.Forms.ComboBox
    Friend WithEvents _cmbMenuBarBackColorSelect As System.Windows.Forms.ComboBox
    Friend WithEvents _lblMenuBarForeColor As System.Windows.Forms.Label
    Friend WithEvents _cmbMenuBarForeColorBlue As System.Windows.Forms.ComboBox
    Friend WithEvents _cmbMenuBarForeColorGreen As System.Windows.Forms.ComboBox
    Friend WithEvents _cmbMenuBarForeColorRed As System.Windows.Forms.ComboBox
    Friend WithEvents _lblColorSample As System.Windows.Forms.Label
    Friend WithEvents _chkZipNoPassword As System.Windows.Forms.CheckBox
    Friend WithEvents _chkCompressSelect As System.Windows.Forms.CheckBox
    Friend WithEvents _chkDefaultDest As System.Windows.Forms.CheckBox
    Friend WithEvents _chkAskStartPw As System.Windows.Forms.CheckBox
    Friend WithEvents _lblBuildFramework As System.Windows.Forms.Label
    Friend WithEvents _lblCaption26 As System.Windows.Forms.Label
    Friend WithEvents _lblMachineFramework As System.Windows.Forms.Label
    Friend WithEvents _lblCaption31 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption32 As System.Windows.Forms.Label
    Friend WithEvents _txtHelpUrl As System.Windows.Forms.TextBox
    Friend WithEvents _cmbBatProcess As System.Windows.Forms.ComboBox
    Friend WithEvents _lblCaption33 As System.Windows.Forms.Label
    Friend WithEvents _lblCaption34 As System.Windows.Forms.Label
    Friend WithEvents _txtDstVer As System.Windows.Forms.TextBox
    Friend WithEvents _timer1 As System.Windows.Forms.Timer
    Friend WithEvents _chkDoubleCipherCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _btnIndividualSettings As System.Windows.Forms.Button
    Friend WithEvents _lblCaption35 As System.Windows.Forms.Label
    Friend WithEvents _cmbFileNchange As System.Windows.Forms.ComboBox
    Friend WithEvents _tabPageSix As System.Windows.Forms.TabPage
    Friend WithEvents _btnReset As System.Windows.Forms.Button
    Friend WithEvents _cmbDstVerType As System.Windows.Forms.ComboBox
    Friend WithEvents _lblCaption36 As System.Windows.Forms.Label
    Friend WithEvents _btnPwSetMakeOpen As System.Windows.Forms.Button
    Friend WithEvents _btnPwSetLogOpen As System.Windows.Forms.Button
    Friend WithEvents _btnProxySettings As System.Windows.Forms.Button
    Friend WithEvents _btnInternetAuth As Button
    Friend WithEvents _grpPasswordFile As GroupBox
    Friend WithEvents _btnRegisterSettingsFile As Button
    Friend WithEvents _lblCaption14 As Label
    Friend WithEvents _txtPwFileDigits As TextBox
    Friend WithEvents _txtPwFileRange As TextBox
    Friend WithEvents _lblCaption13 As Label
    Friend WithEvents _lblCaption11 As Label
    Friend WithEvents _tsmCipherMethodHelp As ToolStripMenuItem

    Public CloseAfterSave As Integer = 0
    Public LastDestination As String = ""

    Private Const StepNone As Integer = 0
    Private Const StepSelect As Integer = 1
    Private Const StepRun As Integer = 2
    Private Const StepDone As Integer = 3
    Private Const StepCancel As Integer = 4

    Private Const DragDropPrompt As String = "フォルダをドラッグドロップして下さい"
    Private Const HardwareChangeNotice As String = "----------------------------------------" & vbCrLf & _
        "【重要】パソコンのハード構成を大きく変更すると、復号出来なくなる可能性があります。" & vbCrLf & _
        "        印刷するなりして、大切に保管して下さい。" & vbCrLf & _
        vbCrLf & _
        "注意）このファイルは、数日後には削除されます。" & vbCrLf & _
        vbCrLf & _
        "相手先、又は、社内に配布する場合は、" & vbCrLf & _
        "パスワ－ド設定ファイルを作成すると便利です。" & vbCrLf & _
        "詳細は、「パスワ－ド設定ファイルの作成と配布」を参照下さい。"

    Private Const ResultSuccess As Integer = 0
    Private Const ResultFailure As Integer = 1

    Private _fileNameFormatter As New AppUtilities()
    Private _fileWriter As New FileManager()
    Private _firstPassword As String = ""
    Private _pendingPassword As String = ""
    Private _colorsReady As Boolean = False
    Private _currentDestination As AppSettings.CodeEntry = Nothing
    Private _defaultDestination As AppSettings.CodeEntry = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub
End Class

' Loads, saves and interprets the application's persisted settings. CompressOptions holds the
' option set: LoadOptions fills it value by value from AppStartup.Registry under StoreSection, and
' SaveOptions writes it back. Text values pass through Cipher.EncryptText and Cipher.DecryptText
' with the shared CipherState, while most numbers are stored as plain text. Each CodeEntry record
' lives under its own child key, named from its code, and is written by SaveEntry and read by
' LoadEntry. ParseTargets builds the entry array from the "~!"-separated OnlineBackupTargets list.
' AttemptRecord values, read by CanRetryPassword, hold back password retries after repeated
' failures.
Imports System.IO

Module AppSettings

    'レジストリキー参照
    Private Utility As New AppUtilities

    Public ExtraSettings As ExtraOptions

#Region "通常構造体"

    ''' <summary>
    ''' The full option set that LoadOptions fills and SaveOptions writes. Most fields map to one
    ''' value under SettingKey01/SettingKey05. CompressFolderPath and DeCompressFolderPath sit under
    ''' SettingKey06, and the menu-bar colours and the last four string fields under SettingKey07.
    ''' Go by those methods rather than the trailing comments when working out what a field holds.
    ''' </summary>
    Public Structure CompressOptions
        ''' <summary>
        ''' Saved twice by SaveOptions: once under the options subtree and once through
        ''' SaveNetFolder into the separate SkySection location.
        ''' </summary>
        Dim NetFolderPath As String                                         '作業フォルダ
        ''' <summary>
        ''' A "~!"-separated list of entry codes that ParseTargets splits. When it is empty on load,
        ''' LoadOptions falls back to the legacy "DstList" value and then to DefaultSettingName's
        ''' text.
        ''' </summary>
        Dim OnlineBackupTargets As String                                   '作業フォルダリスト名
        'Source ----------------------------------------------------------'
        Dim PrimaryPath As String                                           '作業フォルダリスト
        Dim SecondaryPath As String                                         '現在作業ディレクトリ
        Dim TertiaryPath As String                                          'カレントファイル（今触っているデータファイル）
        Dim ExtraPath As String                                             '最近使ったファイル
        'Dest ----------------------------------------------------------
        Dim ArchivePath As String                                           '送り先
        Dim CompressFolderPath As String                                    '圧縮コピー先
        Dim DeCompressFolderPath As String                                  '展開コピー先
        Dim SelectedItem As String                                          '選択項目リスト
        ''' <summary>
        ''' Stored as encrypted text and read back with Val. A missing value loads as 1, the same as
        ''' the default in CreateDefaultOptions.
        ''' </summary>
        Dim SelectedIndex As Integer                                        '選択項目リスト番号
        'ButanSet --------------------------------------------------------'
        Dim LaunchArgs As String                                            'btn作業ﾌｫﾙﾀﾞ加工対象
        Dim StartupScript As String                                         'btn作業ﾌｫﾙﾀﾞ指定
        Dim ShellMenuText As String                                         'btn作業ﾌｫﾙﾀﾞ設定
        Dim ShellMenuCommand As String
        Dim PreProcessCommand As String
        Dim PostProcessCommand As String
        Dim ExcludeFilter As String
        Dim IncludeFilter As String
        Dim TempFolderPath As String
        Dim LogFolderPath As String
        Dim LogFileName As String
        Dim ConfigFileName As String
        Dim ServerUrl As String
        Dim UserName As String
        Dim AccountName As String
        Dim ProfileName As String
        Dim TimeZoneName As String
        Dim RegionCode As String
        Dim LanguageCode As String

        'Setting   --------------------------------------------------------
        Dim DisplayColumns As Integer                                       '文字コード
        Dim RetryCount As Integer                                           '圧縮レベル
        Dim RepeatCount As Integer                                          '掛け回数
        Dim EncryptMode As Integer                                          '圧縮方法
        Dim CompressLevel As Integer                                        '暗号化
        ''' <summary>
        ''' Whatever a caller puts here is not persisted: SaveOptions always writes "0" and
        ''' LoadOptions always sets 0.
        ''' </summary>
        Dim Reserved As Integer                                             '終了警告
        Dim FlagRecurse As Integer
        '　Associate
        Dim IncludedExtensions As String                                    '利用拡張子
        Dim ExcludedPatterns As String                                      '圧縮除外ファイル
        ''' <summary>
        ''' The only numeric option that is stored encrypted. An empty or unreadable stored value
        ''' gives 0 through Val.
        ''' </summary>
        Dim MaxFileSize As Long                                             '除外ファイルサイズ
        Dim MinFileSize As Long                                             '=空き= 
        Dim AssociateFlag As Integer                                        'Associate
        'Config
        Dim ShellMenuFlag As Integer                                        'bcode_menu
        Dim ZipNoPasswordMode As Integer                                    'フォルダ加工Zip圧縮（パスワードなし）
        Dim CompressSelectMode As Integer                                   '圧縮拡張子選択
        Dim HelpUrl As String                                               'HelpURL
        Dim BatProcessMode As Integer                                       '一括処理時ダイアログ無sw
        Dim FileNameChangeRule As String                                    'ファイル名変更方法
        Dim DestVersionType As Integer                                      '圧縮時拡張子
        Dim AppPathUseFlag As Integer                                       'VerUp時アプリパス利用

        'MenuBar   --------------------------------------------------------
        Dim MenuBarBackRed As Integer
        Dim MenuBarBackGreen As Integer
        Dim MenuBarBackBlue As Integer
        Dim MenuBarForeRed As Integer                                       '文字色R
        Dim MenuBarForeGreen As Integer                                     '文字色G
        Dim MenuBarForeBlue As Integer                                      '文字色B
        Dim WorkDecodePattern As String
        Dim WorkEncodePattern As String
        ''' <summary>
        ''' Loaded from the slots SaveOptions fills with IncludedExtensions and ExcludedPatterns, so
        ''' after a save and reload these two captions equal those lists.
        ''' </summary>
        Dim PrimaryButtonCaption As String
        Dim SecondaryButtonCaption As String
    End Structure

    ''' <summary>
    ''' One record per entry code, stored under a SettingKey02 child whose name is
    ''' TextCipher.EncryptTableText of the code. SaveEntry persists eight fields, all encrypted,
    ''' including the numbers. ExtraNote, StatusText and Description are only assigned by
    ''' ResetEntry.
    ''' </summary>
    Public Structure CodeEntry
        Dim EntryCode As String                                     '暗号キー
        Dim PasswordText As String                                  'Bcode
        Dim PasswordExtra As String                                 'Bcode_sub
        Dim CmpMode As Integer                                      'cmpressMode
        ''' <summary>
        ''' LoadEntry yields 7 when nothing is stored but the entry has a code. With 7,
        ''' ApplyCompressMode refuses a mode or password that differs from the stored one.
        ''' </summary>
        Dim CmpTool As Integer                                      '暗号化 有:7 無:0
        Dim CmpFlag As Integer                                      'Zip暗号化
        ''' <summary>
        ''' Compared as a plain integer. SaveEntry and LoadEntry replace anything below 20010101
        ''' with 29990101, the value of NeverExpiresDate.
        ''' </summary>
        Dim ExpiryDate As Integer                                   'Limit
        ''' <summary>
        ''' Read with a second plain-text attempt in LoadEntry when decryption reports failure
        ''' through its flag.
        ''' </summary>
        Dim CheckCount As Integer                                   'key状況保存
        Dim ExtraNote As String                                     '一次利用
        Dim StatusText As String                                    '表示フラグ
        Dim Description As String                                   'その他
    End Structure

#End Region

#Region "作業構造体"
    Public Structure ExtraOptions
        Dim LicenseVersion As Integer                           'cumCode
        Dim LicenseName As String                               'CumKey
        Dim LicenseOwner As String                              'CumKeyEncode
        Dim LicenseKey As String                                'CumPW
        Dim LicenseFlags As Integer                             'cumtool
        Dim ProductName As String                               '出力フォルダー
        Dim ProductEdition As String                            'メモ
        Dim FeatureList As String()                             '使用キー
        Dim MaxUsers As Integer                                 '故障中=1
        Dim Comment As String                                   '知らせ内容
    End Structure

    ''' <summary>
    ''' Saved and loaded under SettingKey03 in a child named by the caller, AttemptKey by default.
    ''' CanRetryPassword uses it to decide whether another password attempt may proceed.
    ''' </summary>
    Public Structure AttemptRecord
        '　OnLinePW　として、利用
        Public LastAttemptTime As DateTime                      '前回利用日時
        ''' <summary>
        ''' Counts failures since the last ResetAttemptState. CanRetryPassword blocks only at four
        ''' or more, and only inside the wait window.
        ''' </summary>
        Public FailedAttempts As Integer                        '日中前回利用回数
    End Structure
#End Region

#Region "Const"
    ''' <summary>
    ''' Root section passed first to every settings call in this module except the net-folder calls,
    ''' which use SkySection.
    ''' </summary>
    Public Const StoreSection As String = "Fcode"
    Public Const MaintenanceSection As String = "maintenance"
    Public Const MaintenanceSectionAlt As String = "maintenance"
    Public Const ReleaseKeyName As String = "Releasekey"

#Region "key"
    ''' <summary>
    ''' Names of stored sub keys and values. SettingKey01 holds the options subtree, SettingKey02
    ''' the entries and SettingKey03 the attempt records. SaveOptions, LoadOptions and the attempt
    ''' methods spell several of these texts as literals instead of using the constants, so renaming
    ''' a constant does not move those stored values.
    ''' </summary>
    Public Const SettingKey01 As String = "nQ7Kj0"
    Public Const SettingKey02 As String = "I8aXGxhS"
    Public Const SettingKey03 As String = "gzkSu7M"
    Public Const SettingKey04 As String = "Rd60VYZMrcubj"
    Public Const SettingKey05 As String = "dQihBeX7dW"
    Public Const SettingKey06 As String = "e5_TVU78i"
    Public Const SettingKey07 As String = "t47JkwtO4Dn"
    Public Const SettingKey08 As String = "4LIbL9F_Nt"
    ''' <summary>
    ''' The same text appears as a literal in FillComboFromSettings and in LoadOptions' fallbacks,
    ''' so the constant and those literals must change together.
    ''' </summary>
    Public Const DefaultSettingName As String = "標準設定"
    Public Const ZipNoPwName As String = "Zip(PWなし)"
    ''' <summary>
    ''' The token that RemoveOnlineBackup strips from OnlineBackupTargets before ParseTargets loads
    ''' entries.
    ''' </summary>
    Public Const OnlineBackupKey As String = "OnlineBackUP"
    Public Const SettingKey09 As String = "7Kj08TJj"
    Public Const SettingKey10 As String = "Qwx45tHmn"
    Public Const SettingKey11 As String = "8aXGxhSy"
    Public Const SettingKey12 As String = "DaHgopB"
    Public Const SettingKey13 As String = "Z26Du01Www"
    Public Const SettingKey14 As String = "trEcZf2h6Du0r1"
    Public Const SettingKey15 As String = "Mn9P1LmJY980WC"
    Public Const SettingKey16 As String = "7M9VDaHgo"
    Public Const SettingKey17 As String = "UG8DSluXPQf"
    Public Const SettingKey18 As String = "SmHIYogu2H"
    Public Const SettingKey19 As String = "crVW2K8CmR"
    Public Const SettingKey20 As String = "Y1oZytUN3ztJUDG"
    Public Const SettingKey21 As String = "aM80Eq7Gj"
    Public Const SettingKey22 As String = "Ji3WKOqGHYCg"
    Public Const SettingKey23 As String = "ZZEcvZtIi5V"
    Public Const SettingKey24 As String = "XnvPIt6kJa_m"
    Public Const SettingKey25 As String = "rNoLvuuksUm6wxhqn"
    Public Const SettingKey26 As String = "tlvvxb6nrjAq9Eq"
    Public Const SettingKey27 As String = "Obctm0X9g7N3k_t"
    Public Const SettingKey28 As String = "AwD5wqqODd"
    Public Const SettingKey29 As String = "HmlFW9zKXb"
    Public Const SettingKey30 As String = "Rc9N8GLyUAHoh"
    Public Const SettingKey31 As String = "MHTjV8X2JY4sao79B9s"
    Public Const SettingKey32 As String = "s5ryigbJuHt8kCbqj"
    Public Const SettingKey33 As String = "erJt48RkOWWC5A"
    Public Const SettingKey34 As String = "AJ6qCzLKtyK4CWG5k9H"
    Public Const SettingKey35 As String = "SIr7Z4mFM24Xl21bAK"
    Public Const SettingKey36 As String = "xnFfEujiB7i6PTSa7"
    Public Const SettingKey37 As String = "ioqQrumwf3ErLCE"
    Public Const SettingKey38 As String = "CEurNRFGUssl7nR"
    Public Const SettingKey39 As String = "RMz0zUiLhkbiY"
    Public Const SettingKey40 As String = "hKXVGWFwbPZZ2"
    Public Const SettingKey41 As String = "W4dxeZtFF1vnkrNSlGi"
    Public Const SettingKey42 As String = "nzIHuoiTsvxttu"
    Public Const SettingKey43 As String = "39pfchXM5elc"
    Public Const SettingKey44 As String = "M5PeDxRmR"
    Public Const SettingKey45 As String = "aUVMTBQLdco"
    Public Const SettingKey46 As String = "jlMt40tadYHYSf"
    Public Const SettingKey47 As String = "SsZ9Kfq7O50h"
    Public Const SettingKey48 As String = "tNcvJkP8HPQp"
    Public Const SettingKey49 As String = "bDh84_51KtA"
    Public Const SettingKey50 As String = "cbobv1ipsQ"
    Public Const SettingKey51 As String = "dXlergyE4FG9"
    Public Const SettingKey52 As String = "gxmD_MW9PrhM"
    Public Const SettingKey53 As String = "eYJ_pk7JtYW3"
    Public Const SettingKey54 As String = "h54GuOp&ty8Qa"
    Public Const SettingKey55 As String = "ilR4Q17fGtt3"
    Public Const SettingKey56 As String = "kkcrjktt45t3"
    Public Const SettingKey57 As String = "fyE4FG9giXomYJ"
    Public Const SettingKey58 As String = "gyE4FG9giXomYJ"
    Public Const SettingKey59 As String = "mT6fbn9Ujkllc"
    Public Const SettingKey60 As String = "MphwTWDtKautCw"
    Public Const SettingKey61 As String = "DdZ26Du01"
    Public Const SettingKey62 As String = "opBzuDdZ"
    Public Const SettingKey63 As String = "T3RbcdX69"
    Public Const SettingKey64 As String = "1"
    ''' <summary>
    ''' These five names equal the literal value names SaveOptions and LoadOptions use for the
    ''' matching Config fields.
    ''' </summary>
    Public Const HelpUrlKey As String = "HelpURL"
    Public Const BatProcessKey As String = "BatProcess"
    Public Const FileNameChangeKey As String = "FileNchange"
    Public Const DestVersionTypeKey As String = "DstVerType"
    Public Const AppPathUseKey As String = "AppPathUseFG"
    Public Const SettingKey65 As String = "VW8hKW0Y_0L"
    Public Const SettingKey66 As String = "3_lMzEBVT5uA"
    Public Const SettingKey67 As String = "x_YWk4pd6iXowtd"
    Public Const SettingKey68 As String = "Ym_3weJ8JmFlMM"
    Public Const SettingKey69 As String = "ygzkSu7M9VDaHgopBz"
#End Region

#Region "拡張子"
    ''' <summary>
    ''' GetArchiveTypeFromExtension compares against lowercase literals, so the mixed case here does
    ''' not affect that match.
    ''' </summary>
    Public Const ZipExtension As String = ".Zip"
    Public Const FxExtension As String = ".Fx"
#End Region

    ''' <summary>
    ''' The same number appears as a literal in SaveEntry, LoadEntry and ApplyCompressMode wherever
    ''' an expiry is defaulted.
    ''' </summary>
    Public Const NeverExpiresDate As Integer = 29990101

    'Net上のフォルダ名　バックアップ
    '[netfolder]
    Private Const NetFolderKey As String = "netfolder"
    '[sky]
    Private Const SkySection As String = "sky"
    '[sys]
    Private Const SysKey As String = "sys"
    '[work]
    Private Const WorkKey As String = "work"
    '[sfolder]
    Private Const SFolderKey As String = "sfolder"

    Public Const LicenseUrl As String = "http://dotnetzip.codeplex.com/license"
    Public Const VendorHomeUrl As String = "http://www.vendor.example"
    Public Const HelpDocumentName As String = "FcodeHelp.pdf"
    Public Const PasswordManualName As String = "Fcode_PasswordSetManual.pdf"

#Region "GetFilelist関連"
    'zipFiles.Count==0
    Public Const ShortFlagOff As Short = 0
    'zipFiles.Count>0
    Public Const ShortFlagOn As Short = 1
#End Region

#Region "暗号種類"
    Public Const CipherNone As Integer = 0
    ''' <summary>
    ''' Equal to the literal 7 that LoadEntry assigns to CmpTool and that ApplyCompressMode tests.
    ''' </summary>
    Public Const LicenseLevelFull As Integer = 7
#End Region

#Region "圧縮モード"
    ''' <summary>
    ''' Mode numbers 0 to 3 match cases in ConvertCmpModeToCmpTool, ConvertCmpModeToString and
    ''' IsUseZipFrameMode. Those functions also accept 4, which ApplyCompressMode treats as the
    ''' two-password mode.
    ''' </summary>
    Public Const ZipModeNoPassword As Integer = 0
    Public Const ZipModePassword As Integer = 1
    Public Const ZipModeAes As Integer = 2
    Public Const ZipModeInfinite As Integer = 3
    Public Const DoubleModeNone As Integer = 0
    Public Const DoubleModeOne As Integer = 1
    Public Const DoubleModeTwo As Integer = 2
    Public Const DoubleModeThree As Integer = 3
    Public Const DoubleModeFour As Integer = 4
    ''' <summary>
    ''' Display texts for modes 0 to 4, in that order. ConvertCmpModeToString returns its own,
    ''' differently worded strings rather than these.
    ''' </summary>
    Public Const ZipNoPasswordLabel As String = "Zip (PW無)"
    Public Const ZipPasswordLabel As String = "Zip (PW付)  Win7,8 解凍可"
    Public Const ZipAesLabel As String = "Zip (AES256bit暗号)"
    Public Const InfiniteKeyLabel As String = "無限鍵暗号"
    Public Const DoubleEncryptionLabel As String = "２重暗号"
    Public Const ExtraModeZero As Integer = 0
    Public Const ExtraModeOne As Integer = 1
    Public Const ExtraModeTwo As Integer = 2
    Public Const ExtraModeThree As Integer = 3
    Public Const ExtraModeFour As Integer = 4
    Public Const ExtraModeFive As Integer = 5
#End Region

#Region "ファイル名変更"
    ''' <summary>
    ''' The first placeholder is the default FileNameChangeRule in CreateDefaultOptions, LoadOptions
    ''' and LoadFallbackOptions.
    ''' </summary>
    Public Const FirstCharPlaceholder1 As String = "{頭１文字}"
    Public Const FirstCharPlaceholder2 As String = "{頭２文字}"
    Public Const FirstCharPlaceholder3 As String = "{頭３文字}"
#End Region

    Public CurrentHandler As Logs.Logger

    ''' <summary>
    ''' The default waitMinutes for CanRetryPassword. It is also the number shown in the block
    ''' message.
    ''' </summary>
    Private Const RetryWaitMinutes As Integer = 30

#Region "作業branch等"
    '　Branch用
    'work
    Public Const StatusActive As Integer = 1
    'mkGrp
    Public Const StatusInactive As Integer = 2
#End Region

    '暗号キー
    Private Const AttemptKey As String = "T43Eaz4Yc"
#End Region

#Region "ApplicationData用Kye"
    Public VersionCode As String = "303"

    Public TimeoutSeconds As Integer = 600
#End Region

    Public PatchLevel As Integer = 17368

    Public BuildStamp As Integer = 76047795

#Region "変換用"
    ''' <summary>
    ''' Read by FillComboFromSettings through ZipNoPasswordMode. Nothing in this module assigns it.
    ''' </summary>
    Public ActiveOptions As CompressOptions

    ''' <summary>
    ''' An upper bound of -1 declares an array with no elements, so Length is 0 and loops over it do
    ''' not run.
    ''' </summary>
    Public EntryList(-1) As CodeEntry

    ''' <summary>
    ''' The shared state passed to every Cipher.EncryptText and Cipher.DecryptText call in this
    ''' module.
    ''' </summary>
    Public CipherState As Cipher.CipherState
#End Region

#Region "固定ファイル名"
    Public ProtectedBlobA As String = "sWkWWx7bvGQj4awuz7CtkEwS9LdP3uLx7uTTgAapsbaMmXxP8LFyHb6mYTrDcOfSr1g3zqJaPeg="

    Public ProtectedBlobB As String = "vGf8smfs2Z9O8KVsYCkNv5p3dTa2mmk3DtjEiB6JVxvu4safcv/39NDqyeLEu4o9Na2JWRm2pZNTxpBlXRDb2NbS9AKMWTX03LVR3u6mG+3el187GM8="
#End Region

#Region "フォームの起動..."
    '　起動Form
    Public IsInitialized As Boolean = False
#End Region

    Public ProtectedBlobC As String = "gzu3JNrdvXNHDY1aI/sSpk7g9NVtPfHIoGUMm0O1oIeFf3N0KM6scEU9tIRPG6xSPre3Xg+uf2gjz9qwgA3d19CTjHpSPPc="

#Region "配色"
    Public PendingMessage As String = ""

    Public HeaderBackColor As Color
    Public HeaderForeColor As Color
#End Region

#Region "作業中"
    Public CachedIndexA As Integer = -1
    Public CachedIndexB As Integer = -1
#End Region

#Region "各MODE"
    ''' <summary>
    ''' Sets every field to empty or zero, except StatusText, which becomes "0". An ExpiryDate of 0
    ''' left here is turned into 29990101 by SaveEntry.
    ''' </summary>
    Public Sub ResetEntry(ByRef entry As CodeEntry)
        '初期化
        entry.EntryCode = ""
        entry.PasswordText = ""
        entry.PasswordExtra = ""
        entry.CmpMode = 0
        entry.CmpTool = 0
        entry.CmpFlag = 0
        entry.ExpiryDate = 0
        entry.CheckCount = 0
        entry.ExtraNote = ""
        entry.StatusText = "0"
        entry.Description = ""
    End Sub
#End Region

    ''' <summary>
    ''' Maps a compression mode to a tool number: modes 0, 1 and 2 give 2, mode 3 gives 1 and mode 4
    ''' gives 5. Any other value shows an error box and returns -1, so callers have to test for -1.
    ''' Example: mode 3 returns 1.
    ''' </summary>
    Public Function ConvertCmpModeToCmpTool(ByVal mode As Integer) As Integer
        Select Case mode
            Case 0
                Return 2
            Case 1
                Return 2
            Case 2
                Return 2
            Case 3
                Return 1
            Case 4
                Return 5
            Case Else
                Call MessageBox.Show("Error on ConvertIxCmpModeToCmpTool" & vbCrLf & vbCrLf & "IxCmpMode の値が不正です。" & vbCrLf & vbCrLf & "IxCmpMode= " & CStr(mode), "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Any other mode shows the error box and returns the text "-1" rather than a label, so a
    ''' caller comparing labels should expect that string.
    ''' </summary>
    Public Function ConvertCmpModeToString(ByVal mode As Integer) As String

        Select Case mode
            Case 0
                Return "Zip パスワード無"
            Case 1
                Return "Zip パスワード付"
            Case 2
                Return "Zip AES256bit暗号"
            Case 3
                Return "無限鍵 暗号"
            Case 4
                Return "２重 暗号"
            Case Else
                Call MessageBox.Show("Error on ConvertIxCmpModeToString" & vbCrLf & vbCrLf & "IxCmpMode の値が不正です。" & vbCrLf & vbCrLf & "IxCmpMode= " & mode, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return CStr(-1)
        End Select
    End Function

    ''' <summary>
    ''' Splits the modes into two groups: 1 for the Zip modes 0 to 2 and 2 for modes 3 and 4. An
    ''' unknown mode shows an error and returns -1.
    ''' </summary>
    Public Function IsUseZipFrameMode(ByVal mode As Integer) As Integer
        Select Case mode
            Case 0
                Return 1
            Case 1
                Return 1
            Case 2
                Return 1
            Case 3
                Return 2
            Case 4
                Return 2
            Case Else
                Call MessageBox.Show("Error on IsUseZipfrmIxCmpMode" & vbCrLf & vbCrLf & "IxCmpMode の値が不正です。" & vbCrLf & vbCrLf & "IxCmpMode= " & mode, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Lowercases the extension so the match ignores case. "Data.ZIP" gives ".zip" and returns 1,
    ''' "x.Fx" returns 2, and a name without an extension gives "" and falls through to -1.
    ''' </summary>
    Public Function GetArchiveTypeFromExtension(ByVal fileName As String) As Integer
        Dim extension As String = Path.GetExtension((fileName)).ToLower()
        Select Case extension
            Case ".zip"
                Return 1
            Case ".fx"
                Return 2
        End Select
        Return -1
    End Function

    'Associate
    Public Function RegisterFileAssociation() As Boolean
        ' Launches the helper executable that sits beside the application in StartupPath, passing
        ' the running executable's full path as its argument. The result is whatever
        ' Utility.RunElevated reports.
        Dim exePath As String
        Dim args As String
        Dim registered As Boolean = False
        exePath = Windows.Forms.Application.StartupPath & "\" & "Fcode_Associate.exe"
        ' The path is wrapped in double quotes so it stays one argument when it contains spaces.
        args = """" & Windows.Forms.Application.ExecutablePath & """"

        registered = Utility.RunElevated(exePath, args, Nothing, True, True)
        Return registered

    End Function

#Region "コンボボックス設定"
    ''' <summary>
    ''' Rewrites listText through ByRef and fills combo with what remains. The Zip-without-password
    ''' token is removed with RemoveTokenFromList when ZipNoPasswordMode is 1, and with
    ''' RemoveTokenFromListCopy otherwise. The default-setting token is always removed.
    ''' </summary>
    Public Sub FillComboFromSettings(ByRef combo As ComboBox, ByRef listText As String)

        If ActiveOptions.ZipNoPasswordMode = 1 Then
            listText = Utility.RemoveTokenFromList(listText, "Zip(PWなし)", "~!")
        Else
            listText = Utility.RemoveTokenFromListCopy(listText, "Zip(PWなし)", "~!")
        End If
        ' Runs after the first removal, so both special tokens are gone before the split. For
        ' example, "標準設定~!A~!B" becomes "A~!B".
        listText = Utility.RemoveTokenFromList(listText, "標準設定", "~!")

        Dim items() As String
        Try
            '~!で列挙
            items = Split(listText.Trim(), "~!")
            ' Clearing happens inside the Try. An exception while adding leaves the combo partly
            ' filled, and the exception is discarded.
            combo.Items.Clear()

            For i As Integer = 0 To items.Length - 1
                combo.Items.Add(items(i))
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "cgMenuSet"
    ''' <summary>
    ''' Despite its name, this writes rather than reads: first the options through SaveOptions, then
    ''' each entry through SaveEntry in array order. Nothing is written when IsStoredCodeValid is
    ''' False.
    ''' </summary>
    Public Sub LoadEntries(ByRef options As CompressOptions, ByRef entries() As CodeEntry)

        If LicenseStore.IsStoredCodeValid() = False Then
            Exit Sub
        End If

        Call SaveOptions(options)

        For i As Integer = 0 To entries.Length - 1
            Call SaveEntry(entries(i))
        Next

    End Sub

    ''' <summary>
    ''' Deletes the whole options subtree (SettingKey01) under StoreSection. Entries under
    ''' SettingKey02 and the attempt records are not touched.
    ''' </summary>
    Public Sub ResetDataStore()
        '　レジストリ設定
        Call AppStartup.Registry.DeleteChildKey(StoreSection, SettingKey01, "")
    End Sub

    ''' <summary>
    ''' Reloads options from the store first, so any unsaved values the caller held are replaced. It
    ''' then strips OnlineBackupKey from the target list in memory only; nothing is saved. Example:
    ''' "A~!OnlineBackUP~!B" becomes "A~!B".
    ''' </summary>
    Public Sub RemoveOnlineBackup(ByRef options As CompressOptions)
        Call LoadOptions(options)

        ' A result of zero or more means the token was found. Only then is the list rewritten.
        Dim position As Integer = Utility.IndexOfToken(options.OnlineBackupTargets, OnlineBackupKey, "~!")

        If position >= 0 Then
            options.OnlineBackupTargets = Utility.RemoveTokenFromList(options.OnlineBackupTargets, OnlineBackupKey, "~!")
        End If

    End Sub

    ''' <summary>
    ''' Builds the entry array from the stored target list. RemoveOnlineBackup reloads options and
    ''' drops the online-backup token, then each non-blank token is loaded through LoadEntry and
    ''' appended. Example: "A~! ~!B" yields tokens "A", "" and "B", so entries ends with two
    ''' elements.
    ''' </summary>
    Public Sub ParseTargets(ByRef options As CompressOptions, ByRef entries() As CodeEntry)
        Dim count As Integer
        Dim parts() As String
        ' One structure is reused for every token. Assigning it to the array copies the value, but
        ' fields LoadEntry does not set carry over from the previous token.
        Dim entry As New CodeEntry

        Call RemoveOnlineBackup(options)

        parts = Split(options.OnlineBackupTargets, "~!")
        count = 0
        For i As Integer = 0 To parts.Length - 1
            parts(i) = parts(i).Trim()
            If parts(i) <> "" Then
                Call LoadEntry(parts(i), entry)
                ' ReDim Preserve grows the array one slot per loaded token, so at least one token
                ' leaves exactly count elements. With no non-blank tokens the caller's array comes
                ' back unchanged.
                ReDim Preserve entries(count)
                entries(count) = entry
                count = count + 1
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Builds a complete default option set and stores it through SaveOptions. It therefore does
    ''' nothing when the stored code check fails, and it neither returns the defaults nor assigns
    ''' ActiveOptions.
    ''' </summary>
    Public Sub CreateDefaultOptions()

        Dim defaults As New CompressOptions
        '基本
        '  作業フォルダ
        defaults.NetFolderPath = ""
        '　作業フォルダリスト名
        defaults.OnlineBackupTargets = ""
        'source 
        defaults.PrimaryPath = ""
        defaults.SecondaryPath = ""
        defaults.TertiaryPath = ""
        defaults.ExtraPath = ""

        'dist 
        '　送り先
        defaults.ArchivePath = ""
        '　圧縮コピー先
        defaults.CompressFolderPath = ""
        '　展開コピー先
        defaults.DeCompressFolderPath = ""
        '　選択項目リスト
        defaults.SelectedItem = ""
        '　選択項目リスト番号
        defaults.SelectedIndex = 1

        defaults.LaunchArgs = ""
        defaults.StartupScript = ""
        defaults.ShellMenuText = ""
        defaults.ShellMenuCommand = ""
        defaults.PreProcessCommand = ""
        defaults.PostProcessCommand = ""
        defaults.ExcludeFilter = ""
        defaults.IncludeFilter = ""
        defaults.TempFolderPath = ""
        defaults.LogFolderPath = ""
        defaults.LogFileName = ""
        defaults.ConfigFileName = ""
        defaults.ServerUrl = ""
        defaults.UserName = ""
        defaults.AccountName = ""
        defaults.ProfileName = ""
        defaults.TimeZoneName = ""
        defaults.RegionCode = ""
        defaults.LanguageCode = ""

        'cgSetting
        defaults.DisplayColumns = 14
        defaults.RetryCount = 4
        defaults.RepeatCount = 1
        defaults.EncryptMode = 3
        defaults.CompressLevel = 0
        defaults.Reserved = 0
        defaults.FlagRecurse = 0
        ' Comma-separated extensions without dots. LoadOptions restores this same list whenever
        ' the stored value is empty.
        defaults.IncludedExtensions = "zip,lzh,cab,jpg,jpeg,png,gif,mp3,mp4,mid,wav,mov,mpg,mpeg,avi,asf"
        defaults.ExcludedPatterns = "Thumbs.db,~$*,DotNetZip*.tmp"
        defaults.MaxFileSize = 0
        defaults.MinFileSize = 0

        defaults.AssociateFlag = 0
        'Config
        defaults.ShellMenuFlag = 0
        defaults.ZipNoPasswordMode = 1
        defaults.CompressSelectMode = 1
        defaults.HelpUrl = "http://www.vendor.example/fcode"
        defaults.BatProcessMode = 2
        defaults.FileNameChangeRule = "{頭１文字}"
        defaults.DestVersionType = 1
        defaults.AppPathUseFlag = 0
        'MenuBar 
        defaults.MenuBarBackRed = WindowsVersion.GetStructSizeA()
        defaults.MenuBarBackGreen = WindowsVersion.GetStructSizeB()
        defaults.MenuBarBackBlue = WindowsVersion.GetStructSizeC()
        defaults.MenuBarForeRed = 255
        defaults.MenuBarForeGreen = 255
        defaults.MenuBarForeBlue = 255

        defaults.WorkDecodePattern = ""
        defaults.WorkEncodePattern = ""
        '標準ボタン項目
        defaults.PrimaryButtonCaption = defaults.IncludedExtensions
        '　除外
        defaults.SecondaryButtonCaption = defaults.ExcludedPatterns

        '　実データ
        Call SaveOptions(defaults)

    End Sub

#Region "cgMainFileGetSet"
    ''' <summary>
    ''' Writes every stored option, but only when IsStoredCodeValid is True. Each string is trimmed
    ''' and encrypted before writing. Each result overwrites the last and none is checked, so a
    ''' failed write goes unnoticed here.
    ''' </summary>
    Public Sub SaveOptions(ByRef options As CompressOptions)

        If LicenseStore.IsStoredCodeValid() = False Then
            Exit Sub
        End If
        Dim result As Integer = 0
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "aM80Eq7Gj", Cipher.EncryptText(CipherState, options.NetFolderPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "Ji3WKOqGHYCg", Cipher.EncryptText(CipherState, options.OnlineBackupTargets.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "ZZEcvZtIi5V", Cipher.EncryptText(CipherState, options.PrimaryPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "XnvPIt6kJa_m", Cipher.EncryptText(CipherState, options.SecondaryPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "rNoLvuuksUm6wxhqn", Cipher.EncryptText(CipherState, options.TertiaryPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "tlvvxb6nrjAq9Eq", Cipher.EncryptText(CipherState, options.ExtraPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "Obctm0X9g7N3k_t", Cipher.EncryptText(CipherState, options.ArchivePath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey06, "AwD5wqqODd", Cipher.EncryptText(CipherState, options.CompressFolderPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey06, "HmlFW9zKXb", Cipher.EncryptText(CipherState, options.DeCompressFolderPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "Rc9N8GLyUAHoh", Cipher.EncryptText(CipherState, options.SelectedItem.Trim()))
        ' The index is converted to text and encrypted like the strings, which is why LoadOptions
        ' decrypts it before Val.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "MHTjV8X2JY4sao79B9s", Cipher.EncryptText(CipherState, options.SelectedIndex.ToString()))

        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "s5ryigbJuHt8kCbqj", Cipher.EncryptText(CipherState, options.LaunchArgs.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "erJt48RkOWWC5A", Cipher.EncryptText(CipherState, options.StartupScript.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "AJ6qCzLKtyK4CWG5k9H", Cipher.EncryptText(CipherState, options.ShellMenuText.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "SIr7Z4mFM24Xl21bAK", Cipher.EncryptText(CipherState, options.ShellMenuCommand.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "xnFfEujiB7i6PTSa7", Cipher.EncryptText(CipherState, options.ExcludeFilter.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "ioqQrumwf3ErLCE", Cipher.EncryptText(CipherState, options.IncludeFilter.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "CEurNRFGUssl7nR", Cipher.EncryptText(CipherState, options.TempFolderPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "RMz0zUiLhkbiY", Cipher.EncryptText(CipherState, options.LogFolderPath.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "hKXVGWFwbPZZ2", Cipher.EncryptText(CipherState, options.LogFileName.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "W4dxeZtFF1vnkrNSlGi", Cipher.EncryptText(CipherState, options.ConfigFileName.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "nzIHuoiTsvxttu", Cipher.EncryptText(CipherState, options.ServerUrl.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "39pfchXM5elc", Cipher.EncryptText(CipherState, options.UserName.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "M5PeDxRmR", Cipher.EncryptText(CipherState, options.AccountName.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "aUVMTBQLdco", Cipher.EncryptText(CipherState, options.ProfileName.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "jlMt40tadYHYSf", Cipher.EncryptText(CipherState, options.TimeZoneName.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "SsZ9Kfq7O50h", Cipher.EncryptText(CipherState, options.RegionCode.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "tNcvJkP8HPQp", Cipher.EncryptText(CipherState, options.LanguageCode.Trim()))

        '旧キーの削除
        Call AppStartup.Registry.DeleteValue(StoreSection, SettingKey01, SettingKey05, "DstList")
        Call AppStartup.Registry.DeleteValue(StoreSection, SettingKey01, SettingKey06, "CompressFolder")
        Call AppStartup.Registry.DeleteValue(StoreSection, SettingKey01, SettingKey06, "DeCompressFolder")
        Call AppStartup.Registry.DeleteValue(StoreSection, SettingKey01, SettingKey05, "Selectitem")

        ' Numeric settings are stored as plain decimal text, not through Cipher.EncryptText, and are
        ' read back with Val.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "bDh84_51KtA", options.DisplayColumns.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "cbobv1ipsQ", options.RetryCount.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "dXlergyE4FG9", options.RepeatCount.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "eYJ_pk7JtYW3", options.EncryptMode.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "h54GuOp&ty8Qa", options.CompressLevel.ToString())
        ' Reserved is always written as "0", whatever the field holds.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "ilR4Q17fGtt3", "0")
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "kkcrjktt45t3", options.FlagRecurse.ToString())

        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "fyE4FG9giXomYJ", Cipher.EncryptText(CipherState, options.IncludedExtensions.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "gyE4FG9giXomYJ", Cipher.EncryptText(CipherState, options.ExcludedPatterns.Trim()))
        ' MaxFileSize goes through Cipher.EncryptText even though it is a number, so LoadOptions must
        ' decrypt it before Val.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "mT6fbn9Ujkllc", Cipher.EncryptText(CipherState, options.MaxFileSize.ToString()))
        ' From here the flags, HelpUrl and FileNameChangeRule are written as plain text.
        ' LoadOptions reads them back the same way without decrypting.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "Associate", options.AssociateFlag.ToString())

        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "bcode_menu", options.ShellMenuFlag.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "Zip_NoPW", options.ZipNoPasswordMode.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "CmpressSelect", options.CompressSelectMode.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "HelpURL", options.HelpUrl.Trim())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "BatProcess", options.BatProcessMode.ToString())
        ' Not trimmed, unlike the other strings, so surrounding spaces are kept.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "FileNchange", options.FileNameChangeRule)
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "DstVerType", options.DestVersionType.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey05, "AppPathUseFG", options.AppPathUseFlag.ToString())

        ' The value names, including the "Gren" spelling, must match LoadOptions and
        ' LoadFallbackOptions exactly, or the colours fall back to defaults.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Red", options.MenuBarBackRed.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Gren", options.MenuBarBackGreen.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Blue", options.MenuBarBackBlue.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Red", options.MenuBarForeRed.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Gren", options.MenuBarForeGreen.ToString())
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Blue", options.MenuBarForeBlue.ToString())

        ' These four values use TextCipher.EncryptMarked instead of Cipher, and LoadOptions reads
        ' them with the matching TextCipher.DecryptMarked.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "wkDeC", TextCipher.EncryptMarked(options.DeCompressFolderPath.Trim(), ""))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "wkEnC", TextCipher.EncryptMarked(options.CompressFolderPath.Trim(), ""))

        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "PrBtncYgk5", TextCipher.EncryptMarked(options.IncludedExtensions.Trim(), ""))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey01, SettingKey07, "t502miL5B_qw", TextCipher.EncryptMarked(options.ExcludedPatterns.Trim(), ""))

        ' Also copies the net folder into the separate SkySection location that LoadNetFolder
        ' reads.
        result = SaveNetFolder(options.NetFolderPath.Trim())

    End Sub

    ''' <summary>
    ''' Writes one trimmed, encrypted value under StoreSection. section and subSection become the
    ''' second and third path parts, and the result is returned unchanged.
    ''' </summary>
    Public Function WriteSetting(ByVal section As String, ByVal subSection As String, ByVal key As String, ByVal value As String) As Integer

        Dim result As Integer = 0
        result = AppStartup.Registry.WriteSetting(StoreSection, section, subSection, key, Cipher.EncryptText(CipherState, value.Trim()))
        Return result
    End Function

    ''' <summary>
    ''' Replaces options with a fresh structure before the validity check. When the check fails, the
    ''' caller gets Nothing strings and zero numbers rather than its old values.
    ''' </summary>
    Public Sub LoadOptions(ByRef options As CompressOptions)
        Dim indexText As String = ""
        options = New CompressOptions
        If LicenseStore.IsStoredCodeValid() = False Then
            Exit Sub
        End If

        ' The first reads pass Cipher.SettingsDecryptFailed as the flag argument. That same field
        ' is tested at the end before Normalize runs.
        options.NetFolderPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "aM80Eq7Gj", "")), Cipher.SettingsDecryptFailed, True)
        options.OnlineBackupTargets = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Ji3WKOqGHYCg", "")), Cipher.SettingsDecryptFailed, False)
        ' Fallback chain: the current value, then the legacy "DstList" value, then the default
        ' setting name. An empty store therefore yields a one-token list.
        If options.OnlineBackupTargets.Trim() = "" Then
            options.OnlineBackupTargets = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "DstList", "")), Cipher.SettingsDecryptFailed, False)
            If options.OnlineBackupTargets.Trim() = "" Then
                options.OnlineBackupTargets = "標準設定"
            End If
        End If
        options.PrimaryPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "ZZEcvZtIi5V", "")), Cipher.SettingsDecryptFailed, False)
        If options.PrimaryPath.Trim() = "" Then
            options.PrimaryPath = options.OnlineBackupTargets.Trim()
        End If
        options.SecondaryPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "XnvPIt6kJa_m", "")), Cipher.SettingsDecryptFailed, False)
        options.TertiaryPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "rNoLvuuksUm6wxhqn", "")), Cipher.SettingsDecryptFailed, False)
        options.ExtraPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "tlvvxb6nrjAq9Eq", "")), Cipher.SettingsDecryptFailed, False)
        options.ArchivePath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Obctm0X9g7N3k_t", "")), Cipher.SettingsDecryptFailed, False)
        options.CompressFolderPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey06, "AwD5wqqODd", "")), Cipher.SettingsDecryptFailed, False)
        ' If the new CompressFolderPath value is empty, the legacy value name is tried.
        ' SaveOptions deletes that name once the new one is written.
        If options.CompressFolderPath.Trim() = "" Then
            options.CompressFolderPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey06, "CompressFolder", "")), Cipher.SettingsDecryptFailed, False)
        End If
        options.DeCompressFolderPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey06, "HmlFW9zKXb", "")), False, False)
        If options.DeCompressFolderPath.Trim() = "" Then
            options.DeCompressFolderPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey06, "DeCompressFolder", "")), False, False)
        End If
        options.SelectedItem = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Rc9N8GLyUAHoh", "")), False, False)
        ' SelectedItem falls back in the same way as the target list: legacy "Selectitem", then
        ' the default setting name.
        If options.SelectedItem.Trim() = "" Then
            options.SelectedItem = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Selectitem", "")), False, False)
            If options.SelectedItem.Trim() = "" Then
                options.SelectedItem = "標準設定"
            End If
        End If
        indexText = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "MHTjV8X2JY4sao79B9s", "")), False, False)
        ' An empty value gives 1. Otherwise Val takes the leading number, so "3" gives 3 and
        ' unparsable text gives 0.
        If indexText.Trim() = "" Then
            options.SelectedIndex = 1
        Else
            options.SelectedIndex = CInt(Val(indexText))
        End If

        options.LaunchArgs = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "s5ryigbJuHt8kCbqj", "")), False, False)
        options.StartupScript = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "erJt48RkOWWC5A", "")), False, False)
        options.ShellMenuText = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "AJ6qCzLKtyK4CWG5k9H", "")), False, False)
        options.ShellMenuCommand = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "SIr7Z4mFM24Xl21bAK", "")), False, False)
        options.PreProcessCommand = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "crVW2K8CmR", "")), False, False)
        options.PostProcessCommand = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Y1oZytUN3ztJUDG", "")), False, False)
        options.ExcludeFilter = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "xnFfEujiB7i6PTSa7", "")), False, False)
        options.IncludeFilter = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "ioqQrumwf3ErLCE", "")), False, False)
        options.TempFolderPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "CEurNRFGUssl7nR", "")), False, False)
        options.LogFolderPath = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "RMz0zUiLhkbiY", "")), False, False)
        options.LogFileName = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "hKXVGWFwbPZZ2", "")), False, False)
        options.ConfigFileName = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "W4dxeZtFF1vnkrNSlGi", "")), False, False)
        options.ServerUrl = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "nzIHuoiTsvxttu", "")), False, False)
        options.UserName = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "39pfchXM5elc", "")), False, False)
        options.AccountName = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "M5PeDxRmR", "")), False, False)
        options.ProfileName = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "aUVMTBQLdco", "")), False, False)
        options.TimeZoneName = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "jlMt40tadYHYSf", "")), False, False)
        options.RegionCode = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "SsZ9Kfq7O50h", "")), False, False)
        options.LanguageCode = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "tNcvJkP8HPQp", "")), False, False)

        ' Plain-text numbers read with Val, with defaults that match CreateDefaultOptions.
        ' Non-numeric stored text loads as 0 rather than the default.
        options.DisplayColumns = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "bDh84_51KtA", "14")))
        options.RetryCount = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "cbobv1ipsQ", "4")))
        options.RepeatCount = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "dXlergyE4FG9", "1")))
        options.EncryptMode = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "eYJ_pk7JtYW3", "3")))
        options.CompressLevel = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "h54GuOp&ty8Qa", "0")))
        ' Not read from the store; SaveOptions always writes "0" for it.
        options.Reserved = 0
        options.FlagRecurse = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "kkcrjktt45t3", "0")))

        options.IncludedExtensions = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "fyE4FG9giXomYJ", "")), False, False)
        ' An empty list is replaced by the default list so filtering always has extensions to work
        ' with. The same applies to ExcludedPatterns below.
        If options.IncludedExtensions.Trim() = "" Then
            options.IncludedExtensions = "zip,lzh,cab,jpg,jpeg,png,gif,mp3,mp4,mid,wav,mov,mpg,mpeg,avi,asf"
        End If
        options.ExcludedPatterns = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "gyE4FG9giXomYJ", "")), False, False)
        If options.ExcludedPatterns.Trim() = "" Then
            options.ExcludedPatterns = "Thumbs.db,~$*,DotNetZip*.tmp"
        End If
        ' Decrypted before Val because SaveOptions encrypts this number. An empty value gives 0.
        options.MaxFileSize = CLng(Val(Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "mT6fbn9Ujkllc", "")), False, False)))

        options.AssociateFlag = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Associate", "0")))
        options.ShellMenuFlag = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "bcode_menu", "0")))
        options.ZipNoPasswordMode = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Zip_NoPW", "1")))
        options.CompressSelectMode = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "CmpressSelect", (1).ToString())))
        ' Read as plain text and trimmed on the next line, matching how SaveOptions writes it.
        options.HelpUrl = CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "HelpURL", "http://www.vendor.example/fcode"))
        options.HelpUrl = options.HelpUrl.Trim()
        options.BatProcessMode = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "BatProcess", "2")))
        options.FileNameChangeRule = CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "FileNchange", "{頭１文字}"))
        options.DestVersionType = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "DstVerType", "1")))
        options.AppPathUseFlag = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey05, "AppPathUseFG", "0")))

        options.MenuBarBackRed = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Red", WindowsVersion.GetStructSizeA().ToString())))
        options.MenuBarBackGreen = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Gren", WindowsVersion.GetStructSizeB().ToString())))
        options.MenuBarBackBlue = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Blue", WindowsVersion.GetStructSizeC().ToString())))
        options.MenuBarForeRed = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Red", "255")))
        options.MenuBarForeGreen = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Gren", "255")))
        options.MenuBarForeBlue = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Blue", "255")))

        ' Filled from the copies SaveOptions writes of the folder paths and extension lists, not
        ' from fields of their own.
        options.WorkDecodePattern = TextCipher.DecryptMarked(CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "wkDeC", "")), "")
        options.WorkEncodePattern = TextCipher.DecryptMarked(CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "wkEnC", "")), "")
        options.PrimaryButtonCaption = TextCipher.DecryptMarked(CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "PrBtncYgk5", "")), "")
        options.SecondaryButtonCaption = TextCipher.DecryptMarked(CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "t502miL5B_qw", "")), "")

        ' ArchiveHelper.Normalize runs only when Cipher.SettingsDecryptFailed is False after all
        ' the reads above.
        If Not Cipher.SettingsDecryptFailed Then
            ArchiveHelper.Normalize(options)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites only the Config and MenuBar fields and leaves the rest of options as passed in.
    ''' Those values come from a second RegistrySettings instance rather than AppStartup.Registry,
    ''' and the background colours default to 88, 191 and 63.
    ''' </summary>
    Public Sub LoadFallbackOptions(ByRef options As CompressOptions)
        Dim legacy As New RegistrySettings("Miroza", "")

        options.AssociateFlag = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Associate", "0")))
        options.ShellMenuFlag = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "bcode_menu", "0")))
        options.ZipNoPasswordMode = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "Zip_NoPW", "1")))
        options.CompressSelectMode = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "CmpressSelect", (1).ToString())))
        options.HelpUrl = CStr(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "HelpURL", "http://www.vendor.example/fcode"))
        options.HelpUrl = options.HelpUrl.Trim()
        options.BatProcessMode = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "BatProcess", "2")))
        options.FileNameChangeRule = CStr(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "FileNchange", "{頭１文字}"))
        options.DestVersionType = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "DstVerType", "1")))
        options.AppPathUseFlag = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey05, "AppPathUseFG", "0")))

        options.MenuBarBackRed = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Red", "88")))
        options.MenuBarBackGreen = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Gren", "191")))
        options.MenuBarBackBlue = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarBackColor_Blue", "63")))
        options.MenuBarForeRed = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Red", "255")))
        options.MenuBarForeGreen = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Gren", "255")))
        options.MenuBarForeBlue = CInt(Val(legacy.ReadSetting(StoreSection, SettingKey01, SettingKey07, "MenuBarForeColor_Blue", "255")))

        ' These four still read from AppStartup.Registry, not from the second instance, so they
        ' come from the same place as in LoadOptions.
        options.WorkDecodePattern = TextCipher.DecryptMarked(CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "wkDeC", "")), "")
        options.WorkEncodePattern = TextCipher.DecryptMarked(CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "wkEnC", "")), "")

        options.PrimaryButtonCaption = TextCipher.DecryptMarked(CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "PrBtncYgk5", "")), "")
        options.SecondaryButtonCaption = TextCipher.DecryptMarked(CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey01, SettingKey07, "t502miL5B_qw", "")), "")
    End Sub

    ''' <summary>
    ''' Persists one entry under a SettingKey02 child named by TextCipher.EncryptTableText of
    ''' EntryCode. Every value is encrypted, numbers included.
    ''' </summary>
    Public Sub SaveEntry(ByRef entry As CodeEntry)
        Dim entryName As String = TextCipher.EncryptTableText(entry.EntryCode, "")
        Dim result As Integer = 0
        ' entry is ByRef, so the caller also sees the replaced expiry. Example: 0 becomes
        ' 29990101, while 20010101 itself is kept because the test is strictly less than.
        If entry.ExpiryDate < 20010101 Then
            entry.ExpiryDate = 29990101
        End If

        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey11, Cipher.EncryptText(CipherState, entry.EntryCode.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey09, Cipher.EncryptText(CipherState, entry.PasswordText.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey10, Cipher.EncryptText(CipherState, entry.PasswordExtra.Trim()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey12, Cipher.EncryptText(CipherState, entry.CmpMode.ToString()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey13, Cipher.EncryptText(CipherState, entry.CmpTool.ToString()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey14, Cipher.EncryptText(CipherState, entry.CmpFlag.ToString()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey15, Cipher.EncryptText(CipherState, entry.ExpiryDate.ToString()))
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey16, Cipher.EncryptText(CipherState, entry.CheckCount.ToString()))

    End Sub

    ''' <summary>
    ''' Writes only the CmpTool slot (SettingKey13) of the entry for code. ReadIntSetting and
    ''' LoadEntry read that same slot.
    ''' </summary>
    Public Sub SaveIntSetting(ByVal code As String, ByVal value As Integer)

        Dim entryName As String = TextCipher.EncryptTableText(code.Trim(), "")
        Dim result As Integer = 0
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey02, entryName, SettingKey13, Cipher.EncryptText(CipherState, value.ToString()))
    End Sub

    ''' <summary>
    ''' Fills entry from the child key named by the trimmed code. Fields this method does not read
    ''' (ExtraNote, StatusText, Description) keep whatever entry already held.
    ''' </summary>
    Public Sub LoadEntry(ByVal code As String, ByRef entry As CodeEntry)
        Dim decodeFlag As Boolean
        Dim valueText As String
        Dim entryName As String = TextCipher.EncryptTableText(code.Trim(), "")
        decodeFlag = False
        valueText = ""

        entry.EntryCode = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey11, "")), False, False)
        entry.PasswordText = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey09, "")), False, False)
        entry.PasswordExtra = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey10, "")), False, False)
        entry.CmpMode = CInt(Val(Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey12, "")), False, False)))

        decodeFlag = False
        ' CmpTool ends as 7 when the stored value is empty and the entry has a code.
        ' A stored number is kept; an empty value without a code gives 0.
        valueText = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey13, "")), decodeFlag, False)
        If valueText = "" And Not (entry.EntryCode.Trim() = "") Then
            valueText = (7).ToString()
        ElseIf valueText = "" Then
            valueText = (0).ToString()
        End If
        entry.CmpTool = CInt(Val(valueText))

        entry.CmpFlag = CInt(Val(Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey14, "")), False, False)))
        entry.ExpiryDate = CInt(Val(Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey15, "")), False, False)))

        ' The flag is reset before this read. If decryption sets it, the stored value is read
        ' again as a plain number with a default of "0".
        decodeFlag = False
        valueText = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey16, "")), decodeFlag, False)
        If decodeFlag Then
            entry.CheckCount = CInt(Val(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey16, "0")))
        Else
            entry.CheckCount = CInt(Val(valueText))
        End If

        ' Applied after reading, so an entry saved before this rule or stored empty loads as
        ' 29990101.
        If entry.ExpiryDate < 20010101 Then
            entry.ExpiryDate = 29990101
        End If

        ' Trimmed here as well, so comparisons against these fields see no surrounding spaces.
        entry.EntryCode = entry.EntryCode.Trim()
        entry.PasswordText = entry.PasswordText.Trim()
        entry.PasswordExtra = entry.PasswordExtra.Trim()
    End Sub

    ''' <summary>
    ''' Reads the CmpTool slot for code. A missing or non-numeric value gives 0.
    ''' </summary>
    Public Function ReadIntSetting(ByVal code As String) As Integer

        Dim entryName As String = TextCipher.EncryptTableText(code.Trim(), "")
        Return CInt(Val(Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadSetting(StoreSection, SettingKey02, entryName, SettingKey13, "")), False, False)))
    End Function

#End Region

#Region "HashMake"
    ''' <summary>
    ''' Deletes every stored entry under SettingKey02. The options subtree is kept.
    ''' </summary>
    Public Sub ClearSettings()
        Call AppStartup.Registry.DeleteChildKey(StoreSection, SettingKey02, "")
    End Sub

    ''' <summary>
    ''' Deletes one entry's child key. The name is built from the trimmed code, the same way
    ''' LoadEntry builds it.
    ''' </summary>
    Public Sub ClearSetting(ByVal code As String)
        Dim entryName As String = TextCipher.EncryptTableText(code.Trim(), "")

        Call AppStartup.Registry.DeleteChildKey(StoreSection, SettingKey02, entryName)
    End Sub

#End Region

    ''' <summary>
    ''' Prepares entry for code and mode without writing anything. Returns -1 when a stored entry
    ''' with CmpTool 7 has a different mode or password, or when the mode is unknown, and 1
    ''' otherwise. A later SaveEntry is needed to persist the result.
    ''' </summary>
    Public Function ApplyCompressMode(ByRef entry As CodeEntry, ByVal code As String, ByVal mode As Integer, ByVal password As String, ByVal extra As String) As Integer

        ' Assigned before any check, so even a -1 return leaves entry.EntryCode set to code.
        entry.EntryCode = code
        Dim stored As New CodeEntry
        LoadEntry(entry.EntryCode, stored)
        If stored.CmpTool = 7 Then
            ' Compares password and extra as given against stored values that LoadEntry trimmed.
            ' For example, stored "abc" against " abc" is a mismatch and returns -1.
            If stored.PasswordText <> password OrElse stored.PasswordExtra <> extra OrElse stored.CmpMode <> mode Then
                Return -1
            End If
        End If

        entry.CmpTool = stored.CmpTool

        ' LoadEntry has already raised values below 20010101, so only exactly 20010101 reaches the
        ' Else branch and becomes 29990101.
        If stored.ExpiryDate > 20010101 Then
            entry.ExpiryDate = stored.ExpiryDate
        Else
            entry.ExpiryDate = 29990101
        End If

        entry.CmpFlag = 0

        entry.CmpMode = mode
        ' Mode 0 clears both passwords, modes 1 to 3 keep only the trimmed first password, and
        ' mode 4 keeps both.
        Select Case entry.CmpMode
            Case 0
                entry.PasswordText = ""
                entry.PasswordExtra = ""
            Case 1
                entry.PasswordText = password.Trim()
                entry.PasswordExtra = ""
            Case 2
                entry.PasswordText = password.Trim()
                entry.PasswordExtra = ""
            Case 3
                entry.PasswordText = password.Trim()
                entry.PasswordExtra = ""
            Case 4
                entry.PasswordText = password.Trim()
                entry.PasswordExtra = extra.Trim()
            Case Else
                ' By this point CmpTool, ExpiryDate, CmpFlag and CmpMode have already been changed
                ' on entry.
                Call MessageBox.Show("Dest.Bcodetype Error" & vbCrLf & vbCrLf & "CmpressMode=" & entry.CmpMode & vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
        End Select

        Return 1
    End Function

#Region "連続操作Dbug用"
    ''' <summary>
    ''' The default name equals AttemptKey, so all attempt methods share one record when no key
    ''' is given. Time and count are written as they are, without Cipher.EncryptText.
    ''' </summary>
    Public Sub SaveAttemptState(ByRef record As AttemptRecord, Optional ByVal keyName As String = "T43Eaz4Yc")
        Dim result As Integer = 0
        ' The value names equal SettingKey61 and SettingKey62. The DateTime and Integer are passed
        ' to WriteSetting as they are.
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey03, keyName, "DdZ26Du01", record.LastAttemptTime)
        result = AppStartup.Registry.WriteSetting(StoreSection, SettingKey03, keyName, "opBzuDdZ", record.FailedAttempts)
    End Sub

    ''' <summary>
    ''' Missing values load as 2001/01/01 and 0. With those defaults, a record that was never saved
    ''' never blocks a retry.
    ''' </summary>
    Public Sub LoadAttemptState(ByRef record As AttemptRecord, Optional ByVal keyName As String = AttemptKey)

        record.LastAttemptTime = CDate(AppStartup.Registry.ReadSetting(StoreSection, SettingKey03, keyName, "DdZ26Du01", DateTime.Parse("2001/01/01")))
        record.FailedAttempts = CInt(AppStartup.Registry.ReadSetting(StoreSection, SettingKey03, keyName, "opBzuDdZ", 0))

    End Sub

    ''' <summary>
    ''' Stamps the current time, clears the failure count and saves it, so the next CanRetryPassword
    ''' allows the attempt.
    ''' </summary>
    Public Sub ResetAttemptState(ByRef record As AttemptRecord, Optional ByVal keyName As String = AttemptKey)
        '　前回起動日時と、設定
        record.LastAttemptTime = Date.Now

        record.FailedAttempts = 0

        Call SaveAttemptState(record, keyName)

    End Sub

    ''' <summary>
    ''' Each failure refreshes the time as well as raising the count, so the wait window is measured
    ''' from the most recent failure.
    ''' </summary>
    Public Sub IncrementFailCount(ByRef record As AttemptRecord, Optional ByVal keyName As String = AttemptKey)

        '　前回起動日時と、設定
        record.LastAttemptTime = Date.Now

        record.FailedAttempts = record.FailedAttempts + 1

        Call SaveAttemptState(record, keyName)

    End Sub

    ''' <summary>
    ''' Reloads the record, then blocks only when the day difference is 0, fewer than waitMinutes
    ''' minutes have passed, and FailedAttempts exceeds 3. Example: 4 failures with the last at
    ''' 10:00; at 10:20 it returns False after a message, and at 10:31 it returns True.
    ''' </summary>
    Public Function CanRetryPassword(ByRef record As AttemptRecord, Optional ByVal keyName As String = AttemptKey, Optional ByVal waitMinutes As Integer = RetryWaitMinutes) As Boolean

        LoadAttemptState(record, keyName)

        ' When the day difference is not 0, the minute check is skipped and the attempt is allowed
        ' whatever the count.
        Dim days As Integer = CInt(DateAndTime.DateDiff(DateInterval.Day, record.LastAttemptTime, DateTime.Now))

        If days = 0 Then

            Dim minutes As Integer = CInt(DateAndTime.DateDiff(DateInterval.Minute, record.LastAttemptTime, DateTime.Now))

            If minutes < waitMinutes AndAlso record.FailedAttempts > 3 Then

                Call MessageBox.Show("連続して、３回パスワードを間違えました。" & vbCrLf & vbCrLf & "暫くしてから、もう一度、お願い致します。 " & waitMinutes & "分後", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If
        Return True

    End Function

#End Region

#Region "暗号キー"
    ''' <summary>
    ''' Writes the encrypted folder under SkySection instead of StoreSection, with NetFolderKey as
    ''' the last argument. The value is not trimmed here; SaveOptions trims it before calling.
    ''' </summary>
    Public Function SaveNetFolder(ByVal folder As String) As Integer
        Dim result As Integer = 0
        result = AppStartup.Registry.WriteRegistryValue(SkySection, SysKey, WorkKey, SFolderKey, Cipher.EncryptText(CipherState, folder), NetFolderKey)
        Return result
    End Function

    ''' <summary>
    ''' Reads back the value SaveNetFolder wrote, decrypted with the shared CipherState. An absent
    ''' value is read with "" as its default.
    ''' </summary>
    Public Function LoadNetFolder() As String
        Dim folder As String = Cipher.DecryptText(CipherState, CStr(AppStartup.Registry.ReadRegistryValue(SkySection, SysKey, WorkKey, SFolderKey, "", NetFolderKey)), False, False)
        Return folder
    End Function
#End Region

#Region "Close"
    ''' <summary>
    ''' Deletes the whole StoreSection settings key, which holds the options, entries and attempt
    ''' records, and then the SkySection net-folder key.
    ''' </summary>
    Public Sub ClearStartupSettings()
        '　初期化
        Call AppStartup.Registry.DeleteSettingsKey(StoreSection, "")
        Call AppStartup.Registry.DeleteSettingsKey(SkySection, NetFolderKey)

    End Sub

#End Region

End Module

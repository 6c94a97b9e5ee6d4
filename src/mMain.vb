''' <summary>
''' Shared state for the whole program. Main sets IniFile and CacheDir and loads the SETTING values
''' before the form is created, so code running earlier sees empty or zero values. WindowHeight 0
''' means no saved window position, and NotifyMode becomes 2 when the file holds no value.
''' </summary>
Module mMain

#Region "変数定義"

#Region "定数"

#End Region

#Region "It project"
    ''' <summary>
    ''' OSTYPE
    ''' </summary>
    Public _project As String
#End Region

    ''' <summary>
    ''' タイトル
    ''' </summary>
    Public _title As String
    ''' <summary>
    ''' 作成者
    ''' </summary>
    Public _author As String
    ''' <summary>
    ''' Webブラウザ更新時のSleep時間
    ''' </summary>
    Public _SleepDefault As Integer
    ''' <summary>
    ''' 設定ファイル
    ''' </summary>
    Public IniFile As String
    ''' <summary>
    ''' WebView2キャッシュフォルダ
    ''' </summary>
    Public CacheDir As String


#Region "画像"
    ''' <summary>
    ''' 制御パネル
    ''' </summary>
    Public controlpanel As Image
    ''' <summary>
    ''' 再生停止
    ''' </summary>
    Public listennowoff As Image
    ''' <summary>
    ''' 再生中
    ''' </summary>
    Public listennowon As Image
    ''' <summary>
    ''' 待機中
    ''' </summary>
    Public nowonair As Image

#End Region

#Region "SETTING"

    ''' <summary>
    ''' ウィンドウ表示位置(left)
    ''' </summary>
    Public WindowLeft As Integer
    ''' <summary>
    ''' ウィンドウ表示位置(top)
    ''' </summary>
    Public WindowTop As Integer
    ''' <summary>
    ''' ウィンドウ表示位置(height)
    ''' </summary>
    Public WindowHeight As Integer
    ''' <summary>
    ''' NotifyMode
    ''' </summary>
    Public NotifyMode As Integer
    ''' <summary>
    ''' 自動ラジオ局設定
    ''' </summary>
    Public AutoStation As Boolean
    ''' <summary>
    ''' 自動ラジオ局
    ''' </summary>
    Public AutoStationId As String
    ''' <summary>
    ''' 自動起動
    ''' </summary>
    Public AutoStart As Boolean
    ''' <summary>
    ''' 自動起動遅延(秒)
    ''' </summary>
    Public AutoStartDelay As Integer
    ''' <summary>
    ''' 地域ID
    ''' </summary>
    Public RegionId As String

#End Region

#End Region


End Module

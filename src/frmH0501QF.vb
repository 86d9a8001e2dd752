Option Strict On

'===============================================================================
'   クラス変数宣言(共通)
'===============================================================================

Partial Public Class frmH0501QF


#Region "お知らせxml"
#End Region


#Region "スーパークラス"
    '--ADD START 2020/10/08 PureApps実装
    '-----------------------------------------------------------------------
    'フォーム共通変数
    '-----------------------------------------------------------------------
    Private Const C_FILE_MyXML As String = "\INI\H0501QF_売上入力.xml"               'INI file name
    '--ADD E N D 

    ''' <summary>
    ''' All Boolean flags here start as False until set.
    ''' </summary>
    Private mblnChk_Cancel As Boolean                                       'F9:取消 クリック時 T/ キャンセルメッセージ   #3105

    Private mblnERR_On As Boolean                                           'エラーチェック呼出時  T/ 処理切替用
    Private mblnFlgUpKey As Boolean                                         '処理モード 照会or修正 判定用   #3105  add
    Private mXml画面定義 As XmlData                                    '各種フォント、色、キー項目名、など

    '--ADD START 2021/02/15 #4612 検収対応
    '--ADD END   2021/02/15 #4612 検収対応
    '--ADD S T A R T 2021/02/25 ローカル起動チェック用変数
    Private mIniCnnState As System.Data.ConnectionState
    '--ADD E N D

    Private _InputData As System.ComponentModel.BindingList(Of DetailInputViewModel)
    ''' <summary>
    ''' Has no initializer, so it holds 0 until assigned.
    ''' </summary>
    Private defaultTender As Integer

    '過去受注伝票を読み込んだとき、ここに保持する
    Private _LoadedJucyuDenp As clsQFLA.JucyuDenp
    '過去売上伝票を読み込んだとき、ここに保持する
    Private _LoadedUriageDenp As clsQFLA.UriageDenp

    ''' <summary>
    ''' Nothing until customer data is assigned; reading its members before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private _KyakuData As KyakuModel

    Private mblnFlgMrsNG As Boolean

#End Region

End Class

' Replacement for the maker's clsCommDB library (not available): the common settings file, the shared
' database connection (MariaDB through MySqlConnector), the DB clock, the slip-number sequence and the log file.
Imports System.IO
Imports System.Xml.Serialization
Imports MySqlConnector

Namespace clsCommDB

    ''' <summary>共通設定（INI\clsCommDB.xml の各項目）</summary>
    Public Class XmlSettings
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "0"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "0"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "0"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "0"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = ""
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "False"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "99999"
        Public Xml週開始曜日 As String = "0"
        Public Xmlプリンター As String = ""
        Public Xml合計検証 As String = "0"
        Public Xml複数実行 As String = "0"
        Public Xml履歴実行 As String = "0"
        Public XmlMATE As String = "0"
        Public Xml発仕分配 As String = "0"
        Public Xml伝票変更Pass As String = "0"
        Public Xml伝票削除Pass As String = "0"
        Public Xml下代表示 As String = "0"
        Public Xml画面解像度 As String = "96"
        Public XmlSYS_TYPE As String = "0"
    End Class

    Public Class mclsCommDB
        Private Const C_FILE_INI As String = "\INI\clsCommDB.xml"

        Public mstrPATH As String = ""
        Public mstrPGMID As String = ""
        Public Xml初期設定 As New XmlSettings
        Public mcnnMate As New MySqlConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public gintSYS_TYPE As Integer
        Public mintUritzSEQ_999 As Integer

        ''' <summary>共通設定を読み込む。blnOpen が True なら DB も開く</summary>
        Public Function pfc共通開始(ByVal blnOpen As Object) As Boolean
            Try
                Using sr As New StreamReader(mstrPATH & C_FILE_INI)
                    Xml初期設定 = CType(New XmlSerializer(GetType(XmlSettings)).Deserialize(sr), XmlSettings)
                End Using
                gintSYS_TYPE = CInt(Xml初期設定.XmlSYS_TYPE)
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
            Catch ex As Exception
                Return False
            End Try
            If blnOpen IsNot Nothing AndAlso CBool(blnOpen) Then Return pfcDBOpen()
            Return True
        End Function

        Public Function pfcDBOpen() As Boolean
            Try
                If mcnnMate.State <> ConnectionState.Open Then mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力(ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>DBの日付・時刻（yyyyMMdd, HHmmss）</summary>
        Public Sub pfcGetSysdate()
            Dim dtm As DateTime = CDate(fncScalar("SELECT NOW()"))
            mintSYSDATE = CInt(dtm.ToString("yyyyMMdd"))
            mintSYSDATE_Time = CInt(dtm.ToString("HHmmss"))
        End Sub

        ''' <summary>売上伝票番号の採番</summary>
        Public Sub pfcGetUriitzSEQ_999()
            mintUritzSEQ_999 = CInt(fncScalar("SELECT NEXTVAL(URITZ_SEQ_999)"))
        End Sub

        Public Sub psbログ出力(ByVal strMsg As String)
            Dim strDir As String = If(Xml初期設定.XmlLOG_PATH = "", mstrPATH, Xml初期設定.XmlLOG_PATH)
            File.AppendAllText(Path.Combine(strDir, mstrPGMID & ".log"), Now.ToString("yyyy/MM/dd HH:mm:ss ") & strMsg & vbCrLf)
        End Sub

        ''' <summary>共通設定を書き戻す</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrPATH & C_FILE_INI)
                Call New XmlSerializer(GetType(XmlSettings)).Serialize(sw, Xml初期設定)
            End Using
        End Sub

        Private Function fncScalar(ByVal strSQL As String) As Object
            If mcnnMate.State <> ConnectionState.Open Then mcnnMate.Open()
            Using cmd As New MySqlCommand(strSQL, mcnnMate)
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class

End Namespace

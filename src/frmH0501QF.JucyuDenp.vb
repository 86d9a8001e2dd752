' Loads an existing order slip into this entry form and then locks its header. fncGet_1受注伝票 checks
' that the slip still has open detail lines, copies its header through SetHeaderInfo, and takes
' slip numbers from the shared sequence on gobjCommDB. It then wraps each detail in a
' DetailInputViewModel and adds it to _InputData. subDisp_1受注伝票 then disables the key header
' controls. XmlData holds string arguments passed in from other forms.
Imports clsQFLA
Imports clsQFLA.Extensions
Imports clsCommDB
Imports NnsTextBox
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.ActiveReports
Imports System.ComponentModel

Partial Public Class frmH0501QF
    Inherits System.Windows.Forms.Form

#Region "他フォームからの引数"
    ''' <summary>
    ''' Every field is a plain String, so callers must format numbers and dates as text.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml統一タイトル As String
        Dim XmlMyPrinter As String
        Dim Xml区分 As String
        Dim Xml受注一連番号 As String
        Dim Xml出荷伝票番号 As String
        Dim Xml店舗 As String
        Dim Xml顧客 As String
        Dim Xml担当者 As String
        Dim Xml受注担当者 As String
        Dim Xml分類コード As String
        Dim Xml内部連番1 As String
        Dim Xml内部連番2 As String
        Dim Xml伝票区分 As String
        Dim Xml処理日付 As String
        Dim Xml売上日付 As String
        Dim Xml配送区分 As String
        Dim Xml取引種別 As String
        Dim Xml伝票番号 As String
        Dim Xml客先備考 As String
        Dim Xml客先備考1 As String
        Dim Xml客先備考2 As String
    End Structure
#End Region

    ''' <summary>
    ''' 取得した伝票情報を画面にセットする
    ''' </summary>
    Private Function fncGet_1受注伝票(denp As JucyuDenp) As Boolean
        ' The slip is rejected when it has no details or every line's decDEKOSU has reached its
        ' decKOSU. The method then returns False before any form state is changed.
        If denp.Count = 0 OrElse denp.Details.All(Function(d) d.decDEKOSU >= d.decKOSU) Then
            Const msg As String = "この受注伝票の明細行はありません。"
            MessageBox.Show(msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        _LoadedJucyuDenp = denp
        SetHeaderInfo(denp)

        ' A unified slip needs both extra sequence keys. NibSeq2 joins DenpNo and a second
        ' sequence number, each padded to 8 digits. For example, DenpNo 123 and immNo 124 give
        ' "0000012300000124". immNo reuses the number just fetched for DenpNo when there is one,
        ' and otherwise it fetches a new one.
        If gblnIs統一伝票 Then
            Dim immNo As Integer = -1
            If DenpNo = 0 Then
                gobjCommDB.pfcGetUriitzSEQ_999()
                DenpNo = gobjCommDB.mintUritzSEQ_999
                immNo = gobjCommDB.mintUritzSEQ_999
            End If
            If NibSeq1 = 0 Then
                NibSeq1 = DenpNo
            End If
            If NibSeq2 = 0 Then
                If immNo < 0 Then
                    gobjCommDB.pfcGetUriitzSEQ_999()
                    immNo = gobjCommDB.mintUritzSEQ_999
                End If
                NibSeq2 = $"{DenpNo:D8}{immNo:D8}"
            End If
        Else
            If DenpNo = 0 Then
                gobjCommDB.pfcGetUriitzSEQ_999()
                DenpNo = gobjCommDB.mintUritzSEQ_999
            End If
        End If

        ' If any line already has a nonzero decDEKOSU, rows with Kubn 4 or 5 have their quantity
        ' and amounts cleared.
        Dim 一部発注フラグ = denp.Details.Any(Function(d) d.decDEKOSU <> 0)
        Dim daoSyohn = New SyohnDao(gobjCommDB, gintSyohnTenpoLock)
        Dim daoBumon = New BumonDao(gobjCommDB)
        For Each d In denp.Details
            Dim model As New DetailInputViewModel(d, daoSyohn, daoBumon)
            ' The shipment slip number mode clears Kosu and Urkei on every row.
            If ShipmentDenpNoIsEnable Then
                model.Kosu = 0
                model.Urkei = 0
            End If
            If 一部発注フラグ Then
                If model.Kubn = 4 OrElse model.Kubn = 5 Then
                    model.Kosu = 0
                    model.Urkin = 0
                    model.Urkei = 0
                End If
            End If
            _InputData.Add(model)
        Next
        ' Adds a trailing blank row for new input.
        _InputData.AddNew()

        Return True
    End Function

    ' 伝票ヘッダー情報をセットする
    Private Sub SetHeaderInfo(denp As JucyuDenp)
        ' Kubn is forced to 1 and DenpNo is reset to 0, so the caller allocates the number
        ' afterwards.
        Kubn = 1
        Tenpo = denp.Tenpo
        Kyaku = denp.Kyaku
        HaisoKubn = denp.HSKubn
        Tanto = denp.Tanto
        ReceiveTanto = denp.ReceiveTanto
        DenpNo = 0
        DDate = denp.SDate
    End Sub


    Private Sub subDisp_1受注伝票()
        Dim strMoto As String = ""

        'Mode選択ﾌｧﾝｸｼｮﾝﾎﾞﾀﾝ設定
        sub処理区分Fkey設定(genmMode)


        ' Locks the fields that identify the loaded slip so it cannot be swapped for another while
        ' it is being edited.
        With Me
            .cboKUBUN.Enabled = False
            .txt受注SEQ.Enabled = False
            .txtTenpo.Enabled = False
            .cboTenpo.Enabled = False
            .txt顧客.Enabled = False

        End With
        Me.SelectNextControl(txt受注SEQ, True, True, True, True)
    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmH0501QF
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblTenpoCD As System.Windows.Forms.Label
    Friend WithEvents lblTenpoNM As System.Windows.Forms.Label
    Friend WithEvents lblTantoCD As System.Windows.Forms.Label
    Friend WithEvents lbl顧客CCD As System.Windows.Forms.Label
    Friend WithEvents lblTantoNM As System.Windows.Forms.Label
    Friend WithEvents lbl顧客NM As System.Windows.Forms.Label
    Friend WithEvents lblDDate As System.Windows.Forms.Label
    Friend WithEvents lblDenp As System.Windows.Forms.Label
    Friend WithEvents txtDenp As NnsTextBox.NnsTextBox
    Friend WithEvents txtDDate As NnsTextBox.NnsTextBox
    Friend WithEvents lbl区分 As System.Windows.Forms.Label
    Friend WithEvents txtTenpo As NnsTextBox.NnsTextBox
    Friend WithEvents txtTanto As NnsTextBox.NnsTextBox
    Friend WithEvents txt顧客 As NnsTextBox.NnsTextBox
    Friend WithEvents cboKUBUN As System.Windows.Forms.ComboBox
    Friend WithEvents cboTenpo As System.Windows.Forms.ComboBox
    Friend WithEvents cboTanto As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTAIL As System.Windows.Forms.Panel
    Friend WithEvents DetailInputView As GrapeCity.Win.MultiRow.GcMultiRow
    Friend WithEvents lblDenp_出荷 As System.Windows.Forms.Label
    Friend WithEvents txtDENP_出荷 As NnsTextBox.NnsTextBox
    Friend WithEvents txt受注SEQ As NnsTextBox.NnsTextBox
    Friend WithEvents lbl受注SEQ As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblPanel As System.Windows.Forms.Label
    Friend WithEvents txtS_DATE As NnsTextBox.NnsTextBox
    Friend WithEvents lblS_DATE As System.Windows.Forms.Label
    Friend WithEvents lbl客先備考1 As System.Windows.Forms.Label
    Friend WithEvents txtRegi As NnsTextBox.NnsTextBox
    Friend WithEvents Template1 As H0501QF.TemplateDetailInputView
    Friend WithEvents cbo配送区分 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl配送区分 As System.Windows.Forms.Label
    Friend WithEvents lblTtax As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblTURkei As System.Windows.Forms.Label
    Friend WithEvents lblTarari As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbl売価区分Nm As System.Windows.Forms.Label
    Friend WithEvents cbo取引種別 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl取引種別 As System.Windows.Forms.Label
    Friend WithEvents cbo受注Tanto As System.Windows.Forms.ComboBox
    Friend WithEvents txt受注Tanto As NnsTextBox.NnsTextBox
    Friend WithEvents lbl受注TantoNM As System.Windows.Forms.Label
    Friend WithEvents lbl受注TantoCD As System.Windows.Forms.Label
    Friend WithEvents lbl取引先コード As System.Windows.Forms.Label
    Friend WithEvents lbl店コード As System.Windows.Forms.Label
    Friend WithEvents lbl社コード As System.Windows.Forms.Label
    Friend WithEvents txt伝票区分 As NnsTextBox.NnsTextBox
    Friend WithEvents txt分類CD As NnsTextBox.NnsTextBox
    Friend WithEvents lbl伝票区分 As System.Windows.Forms.Label
    Friend WithEvents lbl分類CD As System.Windows.Forms.Label
    Friend WithEvents lblHyphen As System.Windows.Forms.Label
    Friend WithEvents lbl取引先CD As System.Windows.Forms.Label
    Friend WithEvents lbl社店CD As System.Windows.Forms.Label
    Friend WithEvents txtNibSeq2 As NnsTextBox.NnsTextBox
    Friend WithEvents txtNibSeq1 As NnsTextBox.NnsTextBox
    Friend WithEvents lblNibSeq As System.Windows.Forms.Label
    Friend WithEvents lblNibSeq2 As System.Windows.Forms.Label
    Friend WithEvents KubnHint As System.Windows.Forms.Label
    Friend WithEvents txt客先備考2 As H0501QF.ComboBoxEx
    Friend WithEvents txt客先備考1 As H0501QF.ComboBoxEx
End Class

Imports Xunit

Public Class StartTests
    <Fact>
    Public Sub Start_plain_shows_new_mode_with_masters_from_the_database()
        Using frm = StartForm()
            Assert.Equal(処理Mode.新規, genmMode)
            Assert.Equal(gstr新規処理, frm.CntHP.mcntHP_NAME(10))
            Assert.Equal(CLng(Scalar("SELECT COUNT(*) FROM TENPO WHERE KAISYA = 1")), CType(frm.cboTenpo.DataSource, DataTable).Rows.Count)
            Assert.Equal(CLng(Scalar("SELECT COUNT(*) FROM TANTO WHERE KAISYA = 1")), CType(frm.cboTanto.DataSource, DataTable).Rows.Count)
            Assert.Equal(CStr(Scalar("SELECT NM FROM TANTO WHERE KAISYA = 1 AND CD = 1")), frm.CntHP.mcntHP_NAME(9))
            Assert.Equal("本店", frm.lblTenpoNM.Text)
            Assert.False(frm.txtNibSeq1.Visible)
            Assert.True(frm.CntFP.mcntFPintF_FUNC(F新規))
        End Using
    End Sub

    <Fact>
    Public Sub Start_with_1_shows_the_unified_slip_fields()
        Using frm = StartForm("1")
            Assert.True(gblnIs統一伝票)
            Assert.True(frm.txtNibSeq1.Visible)
            Assert.True(frm.txt分類CD.Visible)
            Assert.True(frm.CntFP.mcntFPintF_FUNC(F顧客検索))
        End Using
    End Sub

    <Fact>
    Public Sub F1_ends_and_writes_the_settings_back()
        ' No Using here: F終了 itself disposes the form. The name changed just before must appear in
        ' the written clsCommDB.xml.
        Dim frm = StartForm()
        gobjCommDB.Xml初期設定.Xml名称 = "書き戻し"
        Fkey(frm, F終了)
        Assert.True(frm.IsDisposed)
        Assert.Contains("書き戻し", IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, "INI", "clsCommDB.xml")))
    End Sub
End Class

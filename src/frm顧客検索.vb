' A modal dialog for finding customer rows in table KMF for the company configured in _commDB,
' optionally filtered by the UKAICD and UTENCD text boxes, and handing the chosen CCD back to the
' caller. Search reads the filters, runs SearchFor on a worker thread, and then binds the result
' list to the grid on the UI thread. Clicking the SEL column, double-clicking a row or pressing
' Enter in the grid calls Commit, which stores the row's CCD in SelectedCcd and closes the dialog
' with OK. The constructor has to start _commDB successfully before any search can run.
Imports clsCommDB
Imports clsQFLA.Extensions

'--------------------------------------------------------------------------------
Public Class frm顧客検索

#Region "フィールド"
    Private _commDB As mclsCommDB
    ''' <summary>
    ''' This stays 0 unless Commit ran, so callers should read SelectedCcd only after the dialog
    ''' returned OK.
    ''' </summary>
    Private _selectedCcd As Long
#End Region

#Region "プロパティ"
    Public ReadOnly Property SelectedCcd As Long
        Get
            Return _selectedCcd
        End Get
    End Property
#End Region

#Region "コンストラクタ"
    Public Sub New()
        InitializeComponent()

        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = True
            .StartPosition = FormStartPosition.CenterParent
            ' KeyPreview sends keys to OnKeyDown before the focused control, so F1, F11 and Enter
            ' work from any field.
            .KeyPreview = True
            .FormBorderStyle = FormBorderStyle.FixedToolWindow
            .Text = " "
            .TxtUKAICD.Text = String.Empty
            .TxtUTENCD.Text = String.Empty

        End With

        With Me.dgv顧客
            ' Only the grid's existing columns are shown; binding the list does not add a column
            ' for each property.
            .AutoGenerateColumns = False
        End With

        _commDB = New clsCommDB.mclsCommDB
        _commDB.mstrPATH = Application.StartupPath
        ' If startup fails, the constructor throws, so no usable form is ever returned to the
        ' caller.
        If _commDB.pfc共通開始(True) = False Then
            Throw New Exception("プログラム開始できませんでした。強制終了いたします。")
        End If
    End Sub
#End Region

#Region "メソッド"
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.F1
                Me.Close()
            Case Keys.F11
                ' The task is not awaited, so the key handler returns at once, and Search reports
                ' its own errors.
                Dim nowait = Search()
            Case Keys.Enter
                ' Enter outside the grid acts like Tab. Inside the grid it reaches
                ' dgv顧客_KeyDown, which commits.
                If (Not Me.ActiveControl Is dgv顧客) Then

                    e.Handled = True
                    If e.KeyCode = Keys.Up Then
                        SendKeys.Send("+{TAB}")
                    Else
                        SendKeys.Send("{TAB}")
                    End If
                End If
        End Select
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub btnExit_Click(sender As Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub dgv顧客_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv顧客.CellContentClick
        ' Only the SEL column commits; clicks in other cells just move the current row.
        If e.ColumnIndex = SEL.Index Then
            Commit()
        End If
    End Sub

    Private Sub dgv顧客_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgv顧客.KeyDown
        If e.KeyCode = Keys.Return Then
            Commit()
        End If
    End Sub

    Private Sub btn検索_Click(sender As Object, e As System.EventArgs) Handles btn検索.Click
        Dim nowait = Search()
    End Sub

    Private Sub dgv顧客_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv顧客.CellDoubleClick
        Commit()
    End Sub

    Private Sub Commit()
        If dgv顧客.CurrentRow Is Nothing Then Exit Sub
        Dim data = TryCast(dgv顧客.CurrentRow.DataBoundItem, KyakuViewModel)
        If data Is Nothing Then Exit Sub
        _selectedCcd = data.CCD
        ' DialogResult is set before Close so that ShowDialog returns OK to the caller.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Async Function Search() As Task
        ' The text boxes are read here on the UI thread, not inside the task.
        Dim strUKAICD As String = Me.TxtUKAICD.Text
        Dim strUTENCD As String = Me.TxtUTENCD.Text
        ' ContinueWith runs on both success and failure, so the continuation has to check the
        ' task's state itself.
        Await Task.Run(
            Function() As List(Of KyakuViewModel)
                Return SearchFor(strUKAICD, strUTENCD).ToList
            End Function).ContinueWith(
            Sub(task As Task(Of List(Of KyakuViewModel)))
                ' Runs on the UI thread because of FromCurrentSynchronizationContext, so the grid
                ' is touched only there. A failed query is shown; a closed form is left alone.
                If Me.IsDisposed Then Exit Sub
                If task.IsFaulted Then
                    MessageBox.Show(task.Exception.InnerException.Message, strMSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' Each search replaces the whole list, and an empty result leaves the grid empty.
                dgv顧客.DataSource = task.Result
            End Sub, TaskScheduler.FromCurrentSynchronizationContext)
    End Function

    Private Function SearchFor(UKAICD As String, UTENCD As String) As IEnumerable(Of KyakuViewModel)
        Dim kaisya As Integer = _commDB.Xml初期設定.Xml会社
        Dim sql As String = " SELECT"
        sql += "   CCD"
        sql += "   , UKAICD"
        sql += "   , UTENCD"
        sql += "   , NM"
        sql += " FROM"
        sql += "   KMF"
        sql += " WHERE"
        ' The company filter always applies, while an empty text box adds no filter for its
        ' column.
        sql += "   KAISYA = " & kaisya
        If Not String.IsNullOrEmpty(UKAICD) Then
            ' Single quotes are doubled, so the input A'1 becomes the literal 'A''1'.
            sql += "   AND UKAICD = '" & UKAICD.Replace("'", "''") & "'"
        End If
        If Not String.IsNullOrEmpty(UTENCD) Then
            sql += "   AND UTENCD = '" & UTENCD.Replace("'", "''") & "'"
        End If

        ' The selected column names match the KyakuViewModel property names.
        Return _commDB.ExecuteQuery(Of KyakuViewModel)(sql)
    End Function
#End Region

#Region "クラス"
    ''' <summary>
    ''' This is the row type bound to the grid, and Commit casts DataBoundItem to it.
    ''' </summary>
    Public Class KyakuViewModel
        Public Property CCD As Long
        Public Property UKAICD As String
        Public Property UTENCD As String
        Public Property NM As String
    End Class
#End Region

End Class

Imports System.IO
Imports System.Reflection
Imports MySqlConnector
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real form on the test thread: the sample database is loaded afresh, the command line
''' points the program at the test folder, keys go through the controls' own key handlers, and every
''' modal window is answered: message boxes are recorded in <see cref="Messages"/> and closed with OK,
''' the others are handed to <see cref="OnDialog"/>.
''' </summary>
Public Module TestUI
    Public Messages As New List(Of String)
    ''' <summary>Called on each tick for each open modal window other than a message box, until it returns True (answered).</summary>
    Public OnDialog As Func(Of Form, Boolean)
    Private WithEvents tmrWatch As Timer
    Private ReadOnly mobjSeen As New HashSet(Of Form)
    Public ReadOnly Root As String = FindRoot()

    Private Function FindRoot() As String
        Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not File.Exists(Path.Combine(dir.FullName, "db", "schema.sql"))
            dir = dir.Parent
        End While
        Return dir.FullName
    End Function

    <Runtime.InteropServices.DllImport("__Internal", EntryPoint:="mono_runtime_set_main_args")>
    Private Function SetMainArgs(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Function Connect() As MySqlConnection
        ' The connection the program's settings name.
        Dim ini = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "clsCommDB.xml"))
        Dim cnn As New MySqlConnection(ini.Root.Element("Xmlオラクル").Value)
        cnn.Open()
        Return cnn
    End Function

    Public Function Scalar(ByVal sql As String) As Object
        Using cnn = Connect(), cmd As New MySqlCommand(sql, cnn)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Reloads schema and sample.</summary>
    Public Sub ResetAll()
        Using cnn = Connect()
            Dim sql = "DROP DATABASE h0501qf; CREATE DATABASE h0501qf CHARACTER SET utf8mb4; USE h0501qf;" &
                File.ReadAllText(Path.Combine(Root, "db", "schema.sql")) & File.ReadAllText(Path.Combine(Root, "db", "sample.sql"))
            Using cmd As New MySqlCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Messages.Clear()
        OnDialog = Nothing
        genmMode = 処理Mode.新規
        gobjCommDB = Nothing
    End Sub

    ''' <summary>Starts the program's form as the program does and waits until its start is done.</summary>
    Public Function StartForm(Optional ByVal arg As String = "") As frmH0501QF
        ' The program reads its folder (Application.StartupPath) and Command() from the command line.
        SetMainArgs(2, {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "H0501QF.exe"), arg})
        ResetAll()
        If tmrWatch Is Nothing Then
            tmrWatch = New Timer With {.Interval = 100}
            tmrWatch.Start()
        End If
        Dim frm As New frmH0501QF
        frm.Show()
        Pump(1500)
        Return frm
    End Function

    Public Sub Pump(Optional ByVal ms As Integer = 200)
        Dim t = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < t
    End Sub

    ''' <summary>Sends a key through the control's own KeyDown.</summary>
    Public Sub Press(ByVal ctl As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, {New KeyEventArgs(key)})
        Pump(100)
    End Sub

    ''' <summary>Types text into a field and presses Enter on it.</summary>
    Public Sub Enter(ByVal ctl As Control, ByVal text As String)
        ctl.Focus()
        ctl.Text = text
        Press(ctl, Keys.Enter)
    End Sub

    ''' <summary>Presses function key n as the F-key panel does.</summary>
    Public Sub Fkey(ByVal frm As frmH0501QF, ByVal n As Integer)
        frm.CntFP.cntFkey_Down_Chk(n)
        Pump(300)
    End Sub

    Private Sub tmrWatch_Tick(sender As Object, e As EventArgs) Handles tmrWatch.Tick
        ' Shared dialogs (master search, staff password) are shown again: forget the closed ones.
        mobjSeen.RemoveWhere(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Modal OrElse mobjSeen.Contains(f) Then Continue For
            If f.GetType.Name = "MessageBoxForm" Then
                mobjSeen.Add(f)
                Dim fld = f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                Messages.Add(CStr(If(fld Is Nothing, f.Text, fld.GetValue(f))))
                f.DialogResult = DialogResult.OK
            ElseIf OnDialog IsNot Nothing AndAlso OnDialog(f) Then
                mobjSeen.Add(f)
            End If
        Next
    End Sub

    ''' <summary>Types text into a grid cell of the line and presses Enter (the grid's shortcut key moves on).</summary>
    Public Sub EditCell(ByVal frm As frmH0501QF, ByVal row As Integer, ByVal cell As String, ByVal text As String)
        Dim grid = frm.DetailInputView
        grid.Focus()
        grid.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(row, grid.Rows(row).Cells.First(Function(c) c.Name = cell).CellIndex)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        GetType(Control).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid.EditingControl, {New Message, Keys.Enter})
        Pump(100)
    End Sub

    ''' <summary>Every control of type T inside ctl.</summary>
    Public Function Find(Of T As Control)(ByVal ctl As Control) As List(Of T)
        Dim lst As New List(Of T)
        For Each c As Control In ctl.Controls
            If TypeOf c Is T Then lst.Add(CType(c, T))
            lst.AddRange(Find(Of T)(c))
        Next
        Return lst
    End Function

    ''' <summary>The button of a dialog with this text.</summary>
    Public Function FindButton(ByVal f As Form, ByVal text As String) As Button
        Return Find(Of Button)(f).First(Function(b) b.Text = text)
    End Function

    ''' <summary>Puts the cursor on the grid row whose column col holds value.</summary>
    Public Sub SelectRow(ByVal dgv As DataGridView, ByVal col As String, ByVal value As Object)
        Dim row = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.DataBoundItem.GetType.GetProperty(col).GetValue(r.DataBoundItem)) = CStr(value))
        dgv.CurrentCell = row.Cells(0)
    End Sub
End Module

''' <summary>Grid helpers: keys the grid itself handles (Enter/Tab go through ProcessCmdKey), and typing into a cell.</summary>
Public Module GridUI
    Public Sub GridKey(ByVal grid As GrapeCity.Win.MultiRow.GcMultiRow, ByVal key As Keys)
        GetType(GrapeCity.Win.MultiRow.GcMultiRow).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, New Object() {New Message, key})
        Pump(100)
    End Sub

    ''' <summary>Edits the cell (row, cell), types text and presses Enter.</summary>
    Public Sub EnterCell(ByVal grid As GrapeCity.Win.MultiRow.GcMultiRow, ByVal row As Integer, ByVal cell As Integer, ByVal text As String)
        grid.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(row, cell)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        GridKey(grid, Keys.Enter)
    End Sub
End Module

' Replacement for the commercial report engine (not available): a plain stand-in, no layout engine; a report holds its data and the text lines its report class writes.
Namespace GrapeCity.ActiveReports

    Public Class SectionReport
        Public Property DataSource As Object
        Public ReadOnly Property Lines As New List(Of String)

        ''' <summary>帳票クラスがデータから Lines を作る</summary>
        Public Overridable Sub Run()
        End Sub
    End Class

End Namespace

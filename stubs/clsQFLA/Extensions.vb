' Replacement for the maker's clsQFLA library (not available): the query helper ExecuteQuery(Of T) on the
' common object and the enum helpers EnumValues / ToJText of namespace clsQFLA.Extensions.
Imports clsCommDB
Imports MySqlConnector

Namespace clsQFLA.Extensions

    Public Module CommDBExtension

        ''' <summary>
        ''' SQL を実行し、各列を同名（大小文字無視）のプロパティ／フィールドに入れた T の一覧を返す。
        ''' 引数は @p0, @p1 ... として渡す。
        ''' </summary>
        <Runtime.CompilerServices.Extension>
        Public Function ExecuteQuery(Of T As New)(ByVal commDB As mclsCommDB, ByVal sql As String, ByVal ParamArray args() As Object) As IEnumerable(Of T)
            Dim lstResult As New List(Of T)
            Dim cnn As MySqlConnection = commDB.mcnnMate

            If cnn.State = ConnectionState.Closed Then cnn.Open()

            Using cmd As New MySqlCommand(sql, cnn)
                If args IsNot Nothing Then
                    For i As Integer = 0 To args.Length - 1
                        cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
                    Next
                End If

                Using rdr As MySqlDataReader = cmd.ExecuteReader()
                    ' 列番号ごとの書込先（該当なしは Nothing）
                    Dim members(rdr.FieldCount - 1) As Reflection.MemberInfo
                    For i As Integer = 0 To rdr.FieldCount - 1
                        members(i) = fncFindMember(GetType(T), rdr.GetName(i))
                    Next

                    While rdr.Read()
                        ' Structure は箱の中を書き換える。Object 型の変数を渡すと VB が箱を複写する
                        ' (RuntimeHelpers.GetObjectValue) ため、Structure は ValueType 型の変数で渡す
                        Dim objItem As Object = New T()
                        Dim vtItem As ValueType = TryCast(objItem, ValueType)
                        For i As Integer = 0 To rdr.FieldCount - 1
                            If members(i) Is Nothing OrElse rdr.IsDBNull(i) Then Continue For
                            Dim prop = TryCast(members(i), Reflection.PropertyInfo)
                            Dim fld = TryCast(members(i), Reflection.FieldInfo)
                            Dim value As Object = fncConvert(rdr.GetValue(i), If(prop IsNot Nothing, prop.PropertyType, fld.FieldType))
                            If vtItem IsNot Nothing Then
                                If prop IsNot Nothing Then prop.SetValue(vtItem, value, Nothing) Else fld.SetValue(vtItem, value)
                            Else
                                If prop IsNot Nothing Then prop.SetValue(objItem, value, Nothing) Else fld.SetValue(objItem, value)
                            End If
                        Next
                        lstResult.Add(DirectCast(objItem, T))
                    End While
                End Using
            End Using

            Return lstResult
        End Function

        ''' <summary>先頭の1行（なければ Nothing）</summary>
        <Runtime.CompilerServices.Extension>
        Friend Function fncFindFirst(Of T As Structure)(ByVal commDB As mclsCommDB, ByVal sql As String, ByVal ParamArray args() As Object) As T?
            For Each item As T In commDB.ExecuteQuery(Of T)(sql, args)
                Return item
            Next
            Return Nothing
        End Function

        Private Function fncFindMember(ByVal typ As Type, ByVal strName As String) As Reflection.MemberInfo
            Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase
            Dim prop = typ.GetProperty(strName, flags)
            If prop IsNot Nothing AndAlso prop.CanWrite AndAlso prop.GetIndexParameters().Length = 0 Then Return prop
            Dim fld = typ.GetField(strName, flags)
            If fld IsNot Nothing AndAlso Not fld.IsInitOnly Then Return fld
            Return Nothing
        End Function

        Private Function fncConvert(ByVal value As Object, ByVal typ As Type) As Object
            Dim target = If(Nullable.GetUnderlyingType(typ), typ)
            If target.IsEnum Then
                Return [Enum].ToObject(target, Convert.ChangeType(value, [Enum].GetUnderlyingType(target)))
            End If
            Return Convert.ChangeType(value, target)
        End Function

    End Module

    Public Module KubnExtension

        ''' <summary>列挙型の値（同じ値の別名は一度だけ）</summary>
        Public Function EnumValues(Of T As Structure)() As IEnumerable(Of T)
            Return [Enum].GetValues(GetType(T)).Cast(Of T)().Distinct().ToList()
        End Function

        ''' <summary>配送区分の表示名</summary>
        <Runtime.CompilerServices.Extension>
        Public Function ToJText(ByVal kubn As HSKubn) As String
            Return kubn.ToString()
        End Function

    End Module

End Namespace

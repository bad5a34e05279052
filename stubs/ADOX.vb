' ADOX（Microsoft ADO Ext. for DDL and Security、COM）の代用品。
' Catalog.Create で .mdb のパスに空の SQLite ファイルを作り、Tables.Append で表・主キー・索引・
' 外部キー（カスケード）を SQLite の DDL にして発行する。列の型は OleDb の代用品で読んだ時に
' Jet と同じ .NET の型（Int32、Int16、Single、Double、Boolean、DateTime、String）になるように宣言する。
Imports System.IO
Imports System.Data.OleDb
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    Public Enum DataTypeEnum
        adSmallInt = 2
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adDate = 7
        adBoolean = 11
        adVarWChar = 202
        adLongVarWChar = 203
    End Enum

    Public Enum KeyTypeEnum
        adKeyPrimary = 1
        adKeyForeign = 2
        adKeyUnique = 3
    End Enum

    Public Enum RuleEnum
        adRINone = 0
        adRICascade = 1
        adRISetNull = 2
        adRISetDefault = 3
    End Enum

    Public Enum AllowNullsEnum
        adIndexNullsAllow = 0
        adIndexNullsDisallow = 1
        adIndexNullsIgnore = 2
        adIndexNullsIgnoreAny = 4
    End Enum

    Public Class Catalog
        ''' <summary>
        ''' Only tables appended through this catalog appear here, while ADOX fills the list from
        ''' the tables already in the database file.
        ''' </summary>
        Public ReadOnly Tables As New Tables(Me)
        Friend Spath As String

        ' Jet と同じく、すでにあるファイルには作らない
        Public Function Create(ByVal ConnectString As String) As Object
            Spath = OleDbConnection.DataSource(ConnectString)
            If File.Exists(Spath) Then Throw New IOException(Spath & " はすでに存在します。")
            SqliteConnection.CreateFile(Spath)
            ' Returns Nothing, whereas ADOX's Create opens the new database and returns that
            ' connection.
            Return Nothing
        End Function
    End Class

    Public Class Tables
        Inherits List(Of Table)
        Private ReadOnly Cat As Catalog

        Friend Sub New(ByVal cat As Catalog)
            Me.Cat = cat
        End Sub

        ' 表を作る DDL をその場で発行する
        Public Sub Append(ByVal Item As Table)
            Dim Sdef As New List(Of String)
            Dim Ssql As String = ""
            For Each col As Column In Item.Columns
                Sdef.Add(col.Ddl(Item))
            Next
            For Each key As Key In Item.Keys
                Dim Scols As String = String.Join(",", key.Columns.Select(Function(c) c.Name))
                If key.Type = KeyTypeEnum.adKeyForeign Then
                    Sdef.Add("CONSTRAINT " & key.Name & " FOREIGN KEY (" & Scols & ") REFERENCES " & key.RelatedTable &
                             "(" & String.Join(",", key.Columns.Select(Function(c) c.RelatedColumn)) & ")" &
                             Rule(" ON UPDATE ", key.UpdateRule) & Rule(" ON DELETE ", key.DeleteRule))
                ElseIf key.Type = KeyTypeEnum.adKeyUnique Then
                    Sdef.Add("UNIQUE (" & Scols & ")")
                ElseIf Not Sdef.Exists(Function(s) s.EndsWith("AUTOINCREMENT")) Then
                    Sdef.Add("PRIMARY KEY (" & Scols & ")")
                End If
            Next
            Ssql = "CREATE TABLE " & Item.Name & " (" & String.Join(", ", Sdef) & ");"
            For Each idx As Index In Item.Indexes
                Ssql &= "CREATE " & If(idx.Unique, "UNIQUE ", "") & "INDEX " & idx.Name & " ON " & Item.Name &
                        " (" & String.Join(",", idx.Columns.Select(Function(c) c.Name)) & ");"
            Next
            Using con As New SqliteConnection("Data Source=" & Cat.Spath)
                con.Open()
                Using cmd As New SqliteCommand(Ssql, con)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Add(Item)
        End Sub

        Private Shared Function Rule(ByVal Son As String, ByVal value As RuleEnum) As String
            Select Case value
                Case RuleEnum.adRICascade : Return Son & "CASCADE"
                Case RuleEnum.adRISetNull : Return Son & "SET NULL"
                Case RuleEnum.adRISetDefault : Return Son & "SET DEFAULT"
            End Select
            Return ""
        End Function
    End Class

    Public Class Table
        Public Name As String
        Public ReadOnly Columns As New Global.ADOX.Columns
        Public ReadOnly Keys As New Global.ADOX.Keys
        Public ReadOnly Indexes As New Global.ADOX.Indexes
    End Class

    Public Class Column
        Public Name As String
        Public Type As DataTypeEnum = DataTypeEnum.adVarWChar
        Public DefinedSize As Integer
        ''' <summary>
        ''' This field is never read. ADOX needs ParentCatalog set before provider properties such
        ''' as AutoIncrement can be used, but this stub accepts them without it.
        ''' </summary>
        Public ParentCatalog As Catalog
        Public RelatedColumn As String
        Public ReadOnly Properties As New Global.ADOX.Properties

        Private Function Prop(ByVal Sname As String, ByVal Bdefault As Boolean) As Boolean
            Return CBool(If(Properties(Sname).Value, Bdefault))
        End Function

        ' 列の定義。自動採番の主キーは INTEGER PRIMARY KEY AUTOINCREMENT にする
        Friend Function Ddl(ByVal tbl As Table) As String
            Dim Sddl As String = Name & " "
            Select Case Type
                Case DataTypeEnum.adInteger
                    If Prop("AutoIncrement", False) AndAlso tbl.Keys.Exists(Function(k) k.Type = KeyTypeEnum.adKeyPrimary AndAlso
                                                                               k.Columns.Count = 1 AndAlso k.Columns(0).Name = Name) Then
                        Return Sddl & "INTEGER PRIMARY KEY AUTOINCREMENT"
                    End If
                    Sddl &= "INT"
                Case DataTypeEnum.adSmallInt : Sddl &= "SMALLINT"
                Case DataTypeEnum.adSingle : Sddl &= "REAL"
                Case DataTypeEnum.adDouble : Sddl &= "DOUBLE"
                Case DataTypeEnum.adDate : Sddl &= "DATETIME"
                Case DataTypeEnum.adBoolean : Sddl &= "BOOLEAN DEFAULT 0"
                Case DataTypeEnum.adLongVarWChar : Sddl &= "TEXT COLLATE NOCASE"
                Case Else : Sddl &= "VARCHAR(" & DefinedSize & ") COLLATE NOCASE"
            End Select
            If Not Prop("Nullable", True) Then Sddl &= " NOT NULL"
            ' 長さ 0 の文字列を許さない列
            If (Type = DataTypeEnum.adVarWChar OrElse Type = DataTypeEnum.adLongVarWChar) AndAlso
               Not Prop("Jet OLEDB:Allow Zero Length", False) Then
                Sddl &= " CHECK (" & Name & " <> '')"
            End If
            Return Sddl
        End Function
    End Class

    Public Class [Property]
        Public Value As Object
    End Class

    Public Class Properties
        Private ReadOnly Items As New Dictionary(Of String, [Property])

        Default Public ReadOnly Property Item(ByVal Index As String) As [Property]
            Get
                ' Any name gets a new Property with no value, so every name is accepted. ADOX
                ' raises an error for a property the provider does not have.
                If Not Items.ContainsKey(Index) Then Items(Index) = New [Property]
                Return Items(Index)
            End Get
        End Property
    End Class

    Public Class Columns
        Inherits List(Of Column)

        ' 表には Column を、キーと索引には列名を渡す
        Public Sub Append(ByVal Item As Object, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
            Dim col As Column = TryCast(Item, Column)
            If col Is Nothing Then
                col = New Column
                col.Name = CStr(Item)
                col.Type = Type
                col.DefinedSize = DefinedSize
            End If
            Add(col)
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal Name As String) As Column
            Get
                ' An unknown name gives Nothing here, while an ADOX collection raises an error.
                Return Find(Function(c) c.Name = Name)
            End Get
        End Property
    End Class

    Public Class Key
        Public Name As String
        Public Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary
        Public RelatedTable As String
        Public UpdateRule As RuleEnum
        Public DeleteRule As RuleEnum
        Public ReadOnly Columns As New Global.ADOX.Columns
    End Class

    Public Class Keys
        Inherits List(Of Key)

        Public Sub Append(ByVal Item As Key)
            Add(Item)
        End Sub
    End Class

    Public Class Index
        Public Name As String
        ''' <summary>
        ''' Tables.Append never reads this, so the index is built the same way for every setting.
        ''' With Jet, ADOX uses it to decide how null keys are indexed.
        ''' </summary>
        Public IndexNulls As AllowNullsEnum
        Public Unique As Boolean
        Public ReadOnly Columns As New Global.ADOX.Columns
    End Class

    Public Class Indexes
        Inherits List(Of Index)

        Public Sub Append(ByVal Item As Index)
            Add(Item)
        End Sub
    End Class

End Namespace

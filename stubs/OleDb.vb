' System.Data.OleDb（Jet 4.0 / ACE 12.0 の Access エンジン）の代用品。
' Windows 以外では Jet が無いので、同じ名前のクラスで .mdb のパスにある SQLite ファイルを
' Mono.Data.Sqlite で読み書きする。プログラムが呼ぶメンバーだけを持つ。
' Jet の SQL は JetSql.Trans で SQLite の SQL に直してから実行する。
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public ConnectionString As String
        Friend Sqlite As SqliteConnection

        Shared Sub New()
            JetSql.Register()
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ' 接続文字列の Data Source だけを使う（Provider、Engine Type、Password は無視）。\ は / に直す
        Friend Shared Function DataSource(ByVal Sconnect As String) As String
            Dim builder As New DbConnectionStringBuilder
            Dim Spath As Object = Nothing
            builder.ConnectionString = Sconnect
            If Not builder.TryGetValue("Data Source", Spath) OrElse Len(Trim(CStr(Spath))) = 0 Then
                Throw New InvalidOperationException("接続文字列に Data Source がありません。")
            End If
            Return Trim(CStr(Spath)).Replace("\", "/")
        End Function

        Public ReadOnly Property State As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        ' Jet と同じく、無いファイルは作らずに失敗する。外部キーは接続ごとに有効にする
        Public Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("接続はすでに開いています。")
            Dim builder As New SqliteConnectionStringBuilder
            builder.DataSource = DataSource(ConnectionString)
            builder.FailIfMissing = True
            Dim con As New SqliteConnection(builder.ToString() & ";Journal Mode=WAL")
            con.Open()
            Using cmd As New SqliteCommand("PRAGMA foreign_keys=ON", con)
                cmd.ExecuteNonQuery()
            End Using
            Sqlite = con
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
        End Sub

        Public Sub Dispose()
            Close()
        End Sub

        Public Function BeginTransaction(ByVal isolationLevel As IsolationLevel) As OleDbTransaction
            Return New OleDbTransaction(Me, Sqlite.BeginTransaction(isolationLevel))
        End Function

        Public Function GetSchema(ByVal collectionName As String, Optional ByVal restrictionValues As String() = Nothing) As DataTable
            Return Sqlite.GetSchema(collectionName, restrictionValues)
        End Function
    End Class

    Public Class OleDbTransaction
        Private ReadOnly Tx As SqliteTransaction
        Private Con As OleDbConnection

        Friend Sub New(ByVal con As OleDbConnection, ByVal tx As SqliteTransaction)
            Me.Con = con
            Me.Tx = tx
        End Sub

        ' Commit・Rollback の後は Nothing になる
        Public ReadOnly Property Connection As OleDbConnection
            Get
                Return Con
            End Get
        End Property

        Public Sub Commit()
            If Con Is Nothing Then Throw New InvalidOperationException("トランザクションは終わっています。")
            Tx.Commit()
            Con = Nothing
        End Sub

        Public Sub Rollback()
            If Con Is Nothing Then Throw New InvalidOperationException("トランザクションは終わっています。")
            Tx.Rollback()
            Con = Nothing
        End Sub
    End Class

    ' ? の位置の順に値を渡す。名前は使わない
    Public Class OleDbParameterCollection
        Inherits List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            ' The name is dropped and nothing is returned, whereas the real AddWithValue returns
            ' the OleDbParameter it adds.
            Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
        ''' <summary>
        ''' Build never reads this, so a command runs on its connection whether or not this is set.
        ''' Real OleDb throws when a command runs without it on a connection that has a pending
        ''' transaction.
        ''' </summary>
        Public Transaction As OleDbTransaction
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ' SqliteCommand は実行のたびに作る。読取中でも CommandText を変えられる（OLE DB と同じ）
        Friend Function Build() As SqliteCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("接続が開いていません。")
            End If
            If Len(CommandText) = 0 Then Throw New InvalidOperationException("CommandText が設定されていません。")
            Dim cmd As New SqliteCommand(JetSql.Trans(CommandText), Connection.Sqlite)
            For Each value As Object In Parameters
                Dim param As New SqliteParameter
                ' Nothing is sent as NULL. Real OleDb treats a parameter whose Value is Nothing as
                ' having no value, and the command fails.
                param.Value = If(value, DBNull.Value)
                cmd.Parameters.Add(param)
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Build()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ' SqliteCommand を捨ててもリーダーは読める（閉じる時に一緒に片付く）
        Public Function ExecuteReader() As OleDbDataReader
            Dim cmd As SqliteCommand = Build()
            Dim reader As New OleDbDataReader(cmd.ExecuteReader())
            cmd.Dispose()
            Return reader
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.Reader = reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return Reader.IsClosed
            End Get
        End Property

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Reader.HasRows
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Reader.FieldCount
            End Get
        End Property

        ''' <summary>
        ''' Only lookup by column name is offered, while the real OleDbDataReader also has an
        ''' ordinal indexer and typed Get methods.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Reader(name)
            End Get
        End Property
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        ' 閉じた接続は自分で開いて、終われば閉じる
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim con As OleDbConnection = SelectCommand.Connection
            Dim Bopen As Boolean = con IsNot Nothing AndAlso con.State <> ConnectionState.Open
            If Bopen Then con.Open()
            Try
                Using cmd As SqliteCommand = SelectCommand.Build(), adapter As New SqliteDataAdapter(cmd)
                    Return adapter.Fill(dataSet, srcTable)
                End Using
            Finally
                If Bopen Then con.Close()
            End Try
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    ' Jet の SQL を SQLite の SQL に直す。'…' の中には手を付けず、一度の走査で置き換える
    Friend NotInheritable Class JetSql
        Private Shared ReadOnly Pattern As New Regex(
            "(?<q>'(?:[^']|'')*')" &
            "|--" &
            "|#(?<d>[^#']+)#" &
            "|\bright\$?\s*\((?<ra>[^()']*)\)\s*(?<op>=|<>)\s*(?<rn>\d+)\b" &
            "|\b(?<f>left|right)\$?\s*\(" &
            "|\bDISTINCTROW\s+" &
            "|@@IDENTITY\b" &
            "|^\s*SELECT\s+TOP\s+(?<top>\d+)\s+",
            RegexOptions.IgnoreCase)
        Private Shared ReadOnly DateText As New Regex("^\d{1,4}/\d{1,2}/\d{1,4}( \d{1,2}:\d{2}(:\d{2})?( ?[AP]M)?)?$", RegexOptions.IgnoreCase)
        Friend Const IsoFormat As String = "yyyy-MM-dd HH:mm:ss"

        ' 日付は ISO の文字列で持つ。#…# と INSERT・UPDATE の '2024/01/05 9:05:03' をそれに直す
        Private Shared Function IsoDate(ByVal Stext As String) As String
            Dim d As Date
            ' The current culture is tried first, so a #…# literal follows the machine's date
            ' order. Jet reads # literals as US month/day whatever the locale.
            If Not Date.TryParse(Stext, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, d) AndAlso
               Not Date.TryParse(Stext, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d) Then
                d = Date.Parse(Stext, New CultureInfo("en-US"))
            End If
            Return "'" & d.ToString(IsoFormat, CultureInfo.InvariantCulture) & "'"
        End Function

        Friend Shared Function Trans(ByVal Ssql As String) As String
            Dim Slimit As String = ""
            Dim Bwrite As Boolean = Regex.IsMatch(Ssql, "^\s*(INSERT|UPDATE)\b", RegexOptions.IgnoreCase)
            Dim Sresult As String = Pattern.Replace(Ssql,
                Function(m As Match) As String
                    If m.Groups("q").Success Then
                        If Bwrite AndAlso DateText.IsMatch(m.Value.Trim("'"c)) Then Return IsoDate(m.Value.Trim("'"c))
                        Return m.Value
                    ElseIf m.Groups("d").Success Then
                        Return IsoDate(m.Groups("d").Value)
                    ElseIf m.Groups("ra").Success Then
                        ' 文字列と数値の比較は Jet では数値に合わせるので、数値を文字列にする
                        Return "jet_right(" & m.Groups("ra").Value & ")" & m.Groups("op").Value & "'" & m.Groups("rn").Value & "'"
                    ElseIf m.Groups("f").Success Then
                        Return "jet_" & m.Groups("f").Value.ToLowerInvariant() & "("
                    ElseIf m.Groups("top").Success Then
                        ' LIMIT stops at exactly n rows, while Jet's TOP also returns rows tied
                        ' with the last one under ORDER BY. Only a TOP at the very start of the
                        ' statement is changed; a TOP inside a subquery is left as it is.
                        Slimit = " LIMIT " & m.Groups("top").Value
                        Return "SELECT "
                    ElseIf m.Value.ToUpperInvariant() = "@@IDENTITY" Then
                        ' 同じ接続で最後に追加した行の ID
                        Return "last_insert_rowid()"
                    ElseIf m.Value = "--" Then
                        Return "- -"
                    End If
                    Return ""
                End Function)
            Return Sresult & Slimit
        End Function

        Friend Shared Sub Register()
            For Each Tfunc As Type In {GetType(JetLeft), GetType(JetRight), GetType(JetLen), GetType(JetInStr), GetType(JetFormat)}
                SqliteFunction.RegisterFunction(Tfunc)
            Next
        End Sub
    End Class

    <SqliteFunction(Name:="jet_left", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetLeft
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Strings.Left(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="jet_right", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetRight
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Strings.Right(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="len", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Len(CStr(args(0)))
        End Function
    End Class

    ' Jet の InStr は大文字と小文字を区別しない
    <SqliteFunction(Name:="instr", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetInStr
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
            Return InStr(CStr(args(0)), CStr(args(1)), CompareMethod.Text)
        End Function
    End Class

    ' SQLite の format() は printf なので、VB の Format で置き換える。日付の列は ISO の文字列で来る
    <SqliteFunction(Name:="format", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetFormat
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim d As Date
            If IsDBNull(args(0)) Then Return DBNull.Value
            If TypeOf args(0) Is String AndAlso Date.TryParseExact(CStr(args(0)), {JetSql.IsoFormat & ".FFFFFFF", "yyyy-MM-dd"},
                                                                    CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                Return Format(d, CStr(args(1)))
            End If
            Return Format(args(0), CStr(args(1)))
        End Function
    End Class

End Namespace

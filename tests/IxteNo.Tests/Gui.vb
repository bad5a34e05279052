Imports System.Threading

''' <summary>
''' 画面を動かすテストの土台。画面はすべて一本の UI スレッドで動かす。
''' メッセージボックスと InputBox には Answers の順に答え（ボタンの文字、InputBox は入力する文字）、
''' 空のときは OK、Ignore、先頭のボタンの順に押す。出たメッセージは Messages に残る。
''' それ以外のモーダル画面は Dialog に渡す。
''' </summary>
Public Module Gui
    ''' <summary>
    ''' DataDir is norvinex/ixteno under the root of the file system that holds the test binaries.
    ''' FreshMain empties it, and Rows and MasterFile build their paths under it.
    ''' </summary>
    Public ReadOnly DataDir As String = Path.GetPathRoot(AppDomain.CurrentDomain.BaseDirectory) & "norvinex/ixteno"
    ''' <summary>
    ''' Answer takes one entry from Answers for each message box or input box it handles, in the
    ''' order they appear.
    ''' </summary>
    Public ReadOnly Answers As New Queue(Of String)
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Dialog handles one other modal form only, because Answer clears it before calling it. A
    ''' handler that needs to see several forms sets itself again.
    ''' </summary>
    Public Dialog As Action(Of Form)
    Private uiThread As Thread
    Private marshal As Control

    ''' <summary>act を UI スレッドで実行する。中の例外はここで投げ直す。</summary>
    Public Sub Ui(ByVal act As Action)
        ' The first call starts the UI thread. It is an STA background thread that runs
        ' Application.Run with no main form, so it lives until the process ends.
        If uiThread Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            uiThread = New Thread(Sub()
                                      ' marshal gets its handle on the UI thread, which makes
                                      ' marshal.Invoke below run work there.
                                      marshal = New Control
                                      marshal.CreateControl()
                                      ' A Windows Forms timer ticks on this thread every 50 ms,
                                      ' including while a modal dialog runs its own loop. Each
                                      ' tick lets Answer deal with whatever modal forms are open.
                                      Dim tm As New System.Windows.Forms.Timer With {.Interval = 50}
                                      AddHandler tm.Tick, AddressOf Answer
                                      tm.Start()
                                      ' ready is set before Application.Run, so the first caller
                                      ' waits only until marshal exists.
                                      ready.Set()
                                      Application.Run()
                                  End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
            ready.WaitOne()
        End If
        Dim err As Exception = Nothing
        ' Invoke blocks until act has run on the UI thread. An exception is caught there and
        ' rethrown here, wrapped with its full text, so the test fails with the original stack
        ' trace.
        marshal.Invoke(Sub()
                           Try
                               act()
                           Catch ex As Exception
                               err = ex
                           End Try
                       End Sub)
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        ' The form list is copied first because clicking a button can close forms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim buttons = f.Controls.OfType(Of Button)().ToList()
            Dim input = f.Controls.OfType(Of TextBox)().FirstOrDefault()
            ' Message boxes are recognised by the type name MessageBoxForm. Their text is read
            ' from that type's non-public field msgbox_text.
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                Dim want = If(Answers.Count > 0, Answers.Dequeue(), Nothing)
                ' The button is the queued answer if a button has that text, otherwise OK, then
                ' Ignore, then the first button. With an empty queue want is Nothing, which VB
                ' compares as an empty string.
                Dim b = If(buttons.FirstOrDefault(Function(x) x.Text = want),
                           If(buttons.FirstOrDefault(Function(x) x.Text = "OK"),
                              If(buttons.FirstOrDefault(Function(x) x.Text = "Ignore"), buttons(0))))
                b.PerformClick()
            ElseIf f.GetType() Is GetType(Form) AndAlso input IsNot Nothing Then
                Messages.Add(f.Text)
                If Answers.Count > 0 Then input.Text = Answers.Dequeue()
                buttons.First(Function(x) x.Text = "OK").PerformClick()
            ElseIf Dialog IsNot Nothing Then
                ' Dialog is cleared before the call, so a later tick cannot run the same handler
                ' again on a form it has already taken. The handler itself may set a new one.
                Dim d = Dialog
                Dialog = Nothing
                d(f)
            End If
        Next
    End Sub

    ''' <summary>cond を UI スレッドで調べ、真になるまで 50 ミリ秒おきに tries 回まで待つ。真になれば True。</summary>
    Public Function WaitFor(ByVal cond As Func(Of Boolean), ByVal tries As Integer) As Boolean
        ' cond runs on the UI thread at each try, and the calling thread sleeps 50 ms between
        ' tries. With tries at 40 this waits about two seconds at most.
        For i = 1 To tries
            Dim ok = False
            Ui(Sub() ok = cond())
            If ok Then Return True
            Thread.Sleep(50)
        Next
        Return False
    End Function

    ''' <summary>
    ''' 開いている画面を閉じ、データフォルダを空にして mainF（プログラムが起動する既定のインスタンス）を開く。
    ''' テストの作ったフォルダでなければ（印の ixteno.test がなければ）、それまでのデータフォルダを ixteno.bak-日時 に退避する。
    ''' </summary>
    Public Function FreshMain() As mainF
        Dim f As mainF = Nothing
        ' 前のテストが閉じた画面（ShowDialog）のループが終わるまで待つ。そのループの中で新しい mainF を開かない
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form)().Any(Function(x) x.Modal), 40)
        Ui(Sub()
               For Each o As Form In Application.OpenForms.Cast(Of Form)().ToList()
                   ' One Yes is queued for each form before it closes, in case closing asks to
                   ' confirm. The queue is then cleared so unused answers cannot reach the next
                   ' test.
                   Answers.Enqueue("Yes")
                   o.Close()
                   o.Dispose()
               Next
               Answers.Clear()
               Dialog = Nothing
               ' 前のテストの残りの Graphics・Font などは、ここで（UI スレッドが待つ間に）ファイナライザに片付けさせる。
               ' （CI で、画面を動かす最中にファイナライザのスレッドがヒープの破損 free(): invalid next size で落ちた）
               GC.Collect()
               GC.WaitForPendingFinalizers()
               ' The program's three shared connections are closed before the data folder is moved
               ' or deleted.
               For Each c In {MainB.stockConnect, MainB.medisConnect, MainB.reseConnect}
                   c.Close()
               Next
               ' The marker check must come before the marker is written. A folder without the
               ' marker is renamed with a timestamp rather than deleted; a folder the tests made
               ' is deleted after the marker is written next to it.
               If Directory.Exists(DataDir) AndAlso Not File.Exists(DataDir & ".test") Then Directory.Move(DataDir, DataDir & ".bak-" & Format(Now, "yyyyMMddHHmmss"))
               Directory.CreateDirectory(Path.GetDirectoryName(DataDir))
               File.WriteAllText(DataDir & ".test", "")
               If Directory.Exists(DataDir) Then Directory.Delete(DataDir, True)
               Messages.Clear()
               '単位・効能のコードファイルはプログラム（ここではテストホスト）の横から読まれる
               Directory.CreateDirectory(Path.Combine(Application.StartupPath, "AtCode"))
               ' The files are copied from the test output's AtCode folder, and copying with
               ' overwrite makes repeated runs harmless.
               For Each c In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AtCode"))
                   File.Copy(c, Path.Combine(Application.StartupPath, "AtCode", Path.GetFileName(c)), True)
               Next
               f = IxteNo.My.MyProject.Forms.mainF
               f.Show()
               ' DoEvents lets mainF's Load and first painting run before the test goes on.
               Application.DoEvents()
           End Sub)
        Return f
    End Function
    ''' <summary>データフォルダの AtData にあるデータベース（Stock.mdb など）を SQLite で直に読む。? は args の順。</summary>
    Public Function Rows(ByVal db As String, ByVal sql As String, ParamArray args() As Object) As DataTable
        ' Each call opens its own connection in WAL journal mode and loads all rows into the
        ' DataTable before the connection is disposed.
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(DataDir, "AtData", db) & ";Journal Mode=WAL")
            con.Open()
            Dim cmd = con.CreateCommand()
            cmd.CommandText = sql
            For Each a In args
                cmd.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter With {.Value = a})
            Next
            Dim t As New DataTable
            t.Load(cmd.ExecuteReader())
            Return t
        End Using
    End Function

    ''' <summary>画面の非公開のハンドラ（Handles でつないだもの）を名前で呼ぶ。e を省くと EventArgs.Empty。</summary>
    Public Sub Fire(ByVal o As Object, ByVal name As String, ByVal sender As Object, Optional ByVal e As EventArgs = Nothing)
        ' Handlers wired with Handles are found among non-public instance methods as well. If the
        ' name is overloaded, GetMethod throws because the match is ambiguous.
        o.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(o, {sender, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>文字を入れて Enter を押し、KeyPress のハンドラ name を呼ぶ（コンボボックスに打ち込むとリストの選択は外れる）。</summary>
    Public Sub Key(ByVal o As Object, ByVal name As String, ByVal box As Control, ByVal text As String)
        If TypeOf box Is ComboBox Then DirectCast(box, ComboBox).SelectedIndex = -1
        box.Text = text
        ' Enter arrives as character 13 in a KeyPressEventArgs passed straight to the handler. No
        ' real key event is raised, so other key handlers do not run.
        Fire(o, name, box, New KeyPressEventArgs(ChrW(13)))
    End Sub

    ''' <summary>一覧から text を含む項目を選び、ハンドラ name があれば呼ぶ。</summary>
    Public Sub Pick(ByVal o As Object, ByVal co As ComboBox, ByVal name As String, ByVal text As String)
        ' The first item whose text contains text wins, so "ロキソニン" picks ロキソニン錠60mg. With no match
        ' FindIndex gives -1, which leaves nothing selected.
        co.SelectedIndex = co.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x).Contains(text))
        If name IsNot Nothing Then Fire(o, name, co)
    End Sub
End Module

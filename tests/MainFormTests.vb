'フォームの作業フォルダはカレントフォルダから決まるので、テストは順に走らせる
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a new instance for each test, so the constructor gives every test its own temporary
''' tree as the current folder, and Dispose removes it.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor changes the current folder, so this keeps the
    ''' folder that Dispose returns to.
    ''' </summary>
    Private ReadOnly stOldDir As String = Directory.GetCurrentDirectory
    Private ReadOnly stTempDir As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
    Private ReadOnly stWorkFolder As String = Path.Combine(stTempDir, "Work")
    ''' <summary>
    ''' This sits under the folder that XDG_CONFIG_HOME is set to below, and the tests use it to
    ''' check that the form moves the preferences aside and back.
    ''' </summary>
    Private ReadOnly stPrefsFile As String = Path.Combine(stTempDir, "config", "Adobe", "Adobe Illustrator CS3", "Workspaces", "AIWSPrefs")

    '一時フォルダをカレントフォルダにし、Application Data (Mono では XDG_CONFIG_HOME) とワークスペース設定ファイルもその中に置く
    Public Sub New()
        Directory.CreateDirectory(stTempDir)
        Directory.SetCurrentDirectory(stTempDir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(stTempDir, "config"))
        Directory.CreateDirectory(Path.Combine(stTempDir, "config", "Adobe", "Acrobat"))
        Directory.CreateDirectory(Path.GetDirectoryName(stPrefsFile))
        ' The text "saved" marks the original preferences, so later checks can tell them apart
        ' from a file written during a test.
        File.WriteAllText(stPrefsFile, "saved")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(stOldDir)
        ' The current folder is moved back first, and then the whole tree is deleted recursively,
        ' including whatever the form wrote.
        Directory.Delete(stTempDir, True)
    End Sub

    'プログラムと同じくフォームを作って表示し、イベントを処理させる
    Private Shared Function ShowForm() As MainForm
        Dim form As New MainForm
        form.Show()
        ' DoEvents processes queued window messages, so the form's startup work finishes before
        ' the caller reads its controls.
        Application.DoEvents()
        Return form
    End Function

    '作業フォルダにリスト (Shift-JIS) とレイアウトを置く
    Private Sub MakeWork(ByVal list As String, ByVal layout As String)
        Directory.CreateDirectory(stWorkFolder)
        ' The list is written in Shift-JIS. The layout is written in the default encoding because
        ' the Illustrator classes read it with File.ReadAllLines.
        File.WriteAllText(Path.Combine(stWorkFolder, "list.txt"), list, Text.Encoding.GetEncoding("shift_jis"))
        File.WriteAllText(Path.Combine(stWorkFolder, "layout.ai"), layout)
    End Sub

    '赤い文字のメッセージを表示し、開始ボタンを無効にしていること
    Private Shared Sub AssertRedMessage(ByVal message As String)
        Using form = ShowForm()
            Dim box = form.Controls("MSGBox")
            ' Each message is followed by two CRLFs, so "x" must appear as "x" & vbCrLf & vbCrLf.
            Assert.Equal(message & vbCrLf & vbCrLf, box.Text)
            Assert.Equal(Color.Red, box.ForeColor)
            Assert.False(form.Controls("StartButton").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpenShowsRedMessageAndDisablesStartForWhatWorkLacks()
        AssertRedMessage("作業フォルダがありません。")
        ' Each step adds only the next missing piece, so each message names the first thing still
        ' lacking. An empty list file counts as present.
        Directory.CreateDirectory(stWorkFolder)
        AssertRedMessage("リストファイルがありません。")
        File.WriteAllText(Path.Combine(stWorkFolder, "list.txt"), "")
        AssertRedMessage("レイアウトファイルがありません。")
    End Sub

    <Fact>
    Public Sub OpenGetsReadyAndSetsPrefsAside()
        MakeWork("氏名", "氏名")
        Using form = ShowForm()
            Assert.True(form.Controls("StartButton").Enabled)
            Assert.Contains("準備が出来ました。", form.Controls("MSGBox").Text)
        End Using
        Assert.False(File.Exists(stPrefsFile))
        ' The form renames the file by adding ".wk", so the original path is left empty until the
        ' form closes.
        Assert.Equal("saved", File.ReadAllText(stPrefsFile & ".wk"))
    End Sub

    <Fact>
    Public Sub StartMakesThreeCardsNamedByFileNameColumnOrByNumber()
        For Each named As Boolean In {True, False}
            Dim people() As String = {"山田", "佐藤", "鈴木", "田中"}
            Dim names() As String = If(named, {"yamada", "sato", "suzuki", "tanaka"}, {"1", "2", "3"})
            Dim list As String = "氏名" & If(named, vbTab & "ファイル名", "") & vbTab & "会社"
            '2行目は末尾の空の会社を欠く
            Dim companies() As String = {"会社0", "", "会社2", "会社3"}
            For i = 0 To 3
                ' For i = 1 the row "佐藤" & vbTab & "sato" has no trailing company field, so the
                ' card's second frame must be "", which is companies(1).
                list &= vbCrLf & people(i) & If(named, vbTab & names(i), "") & If(i = 1, "", vbTab & companies(i))
            Next
            ' No column matches the "TEL" frame, so every card keeps "TEL" unchanged.
            MakeWork(list, "氏名" & vbLf & "会社" & vbLf & "TEL")

            Using form = ShowForm()
                CType(form.Controls("StartButton"), Button).PerformClick()
                Dim box As String = form.Controls("MSGBox").Text
                For i = 0 To 2
                    Dim card As String = Path.Combine(stWorkFolder, names(i) & ".ai")
                    Assert.Equal({people(i), companies(i), "TEL"}, File.ReadAllLines(card))
                    Assert.Contains(names(i) & "を作成しました。", box)
                    ' Deleting each checked card means the final check finds only layout.ai, which
                    ' proves that no card was made for the fourth row.
                    File.Delete(card)
                Next
                Assert.EndsWith("処理が終了しました。" & vbCrLf, box)
            End Using
            'デモ版なので4枚目はない
            Assert.Equal({"layout.ai"}, Directory.GetFiles(stWorkFolder, "*.ai").Select(AddressOf Path.GetFileName))
        Next
    End Sub

    <Fact>
    Public Sub EndButtonOrCloseBoxPutsSavedPrefsBackAndCloses()
        MakeWork("氏名", "氏名")
        For Each byEndButton As Boolean In {True, False}
            Dim form As MainForm = ShowForm()
            ' The live file is overwritten after opening, so reading "saved" afterwards shows that
            ' closing copied the ".wk" file back over it.
            File.WriteAllText(stPrefsFile, "new")
            If byEndButton Then
                CType(form.Controls("EndButton"), Button).PerformClick()
            Else
                form.Close()    '閉じるボックスと同じ
            End If
            Assert.True(form.IsDisposed)
            Assert.Equal("saved", File.ReadAllText(stPrefsFile))
            Assert.False(File.Exists(stPrefsFile & ".wk"))
        Next
    End Sub

End Class

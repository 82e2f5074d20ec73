'フォームの作業フォルダはカレントフォルダから決まるので、テストは順に走らせる
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly stOldDir As String = Directory.GetCurrentDirectory
    Private ReadOnly stTempDir As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)

    Public Sub New()
        Directory.CreateDirectory(stTempDir)
        Directory.SetCurrentDirectory(stTempDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(stOldDir)
        Directory.Delete(stTempDir, True)
    End Sub

    'プログラムと同じくフォームを作って表示し、イベントを処理させる
    Private Shared Function ShowForm() As MainForm
        Dim form As New MainForm
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    '赤い文字のメッセージを表示し、開始ボタンを無効にしていること
    Private Shared Sub AssertRedMessage(ByVal message As String)
        Using form = ShowForm()
            Dim box = form.Controls("MSGBox")
            Assert.Equal(message & vbCrLf & vbCrLf, box.Text)
            Assert.Equal(Color.Red, box.ForeColor)
            Assert.False(form.Controls("StartButton").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpenShowsRedMessageAndDisablesStartForWhatWorkLacks()
        Dim work As String = Path.Combine(stTempDir, "Work")
        AssertRedMessage("作業フォルダがありません。")
        Directory.CreateDirectory(work)
        AssertRedMessage("リストファイルがありません。")
        File.WriteAllText(Path.Combine(work, "list.txt"), "")
        AssertRedMessage("レイアウトファイルがありません。")
    End Sub

End Class

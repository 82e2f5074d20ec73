' Fills an Illustrator layout template from a tab-separated list to make business card files. When
' the form is shown, it finds the Work folder's first .txt list and first .ai layout, disables the
' start button if either is absent, and sets Illustrator's workspace preferences file aside. The
' start button reads the list's title row, then for each data row reopens the layout, replaces
' text frames whose contents match a title, and saves a copy named from the "ファイル名" column or a
' running number. The end button and the FormClosed handler both put the preferences file back.
Imports System
Imports System.IO
Imports Illustrator

Public Class MainForm

    'MainForm クラス
    '"BCardMade" 名刺作成

	Private stCurrentDir As String = Directory.GetCurrentDirectory	'現在のフォルダパス（EXEが存在するフォルダ）
	Private stWorkFolder As String = stCurrentDir & "\Work"			'作業フォルダ：現在のフォルダパス＋"\Work"
	Private stListFile As String		'リストファイルパス
	Private stLayoutFile As String		'レイアウトファイルパス
	Private stAdobeFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Adobe\"	'Adobeフォルダ
	''' <summary>
	''' Stays Nothing unless Shown finds an Illustrator subfolder, yet the end button and FormClosed
	''' still build paths from it.
	''' </summary>
	Private stWorkspacesFolder As String = Nothing					'Adobeフォルダ内のWorkspaces

	'メインフォームのShownイベントハンドラ
	'   表示前
	Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

		'開始ボタンを有効
		StartButton.Enabled = True

		'作業フォルダの存在調査
		If Directory.Exists(stWorkFolder) = False Then
			MSGBox.ForeColor = Color.Red
			MSGBox.Text = "作業フォルダがありません。" & ControlChars.CrLf & ControlChars.CrLf
			Me.Refresh	'再描画
			StartButton.Enabled = False	'開始ボタンを無効
			Exit Sub
		End If

		'リストファイルの設定
		Dim flist() As String = Directory.GetFiles(stWorkFolder, "*.txt")
		' Only the first match in GetFiles order is used, and any other .txt files are ignored.
		If 0 < flist.Length Then
			stListFile = flist(0)
		Else
			MSGBox.ForeColor = Color.Red
			MSGBox.Text = "リストファイルがありません。" & ControlChars.CrLf & ControlChars.CrLf
			Me.Refresh	'再描画
			StartButton.Enabled = False	'開始ボタンを無効
			Exit Sub
		End If

		'レイアウトファイルの設定
		flist = Directory.GetFiles(stWorkFolder, "*.ai")
		If 0 < flist.Length Then
			stLayoutFile = flist(0)
		Else
			MSGBox.ForeColor = Color.Red
			MSGBox.Text = "レイアウトファイルがありません。" & ControlChars.CrLf & ControlChars.CrLf
			Me.Refresh	'再描画
			StartButton.Enabled = False	'開始ボタンを無効
			Exit Sub
		End If

		'Adobeフォルダ内のWorkspaces設定
		' This throws if the Adobe folder does not exist.
		Dim darr() As String = Directory.GetDirectories(stAdobeFolder)
		Dim dstr As String
		For Each dstr In darr
			' Takes the first subfolder, in GetDirectories order, whose path contains
			' "Illustrator".
			If 0 < InStr(dstr, "Illustrator") Then	'"Illustrator"があれば
				stWorkspacesFolder = dstr & "\Workspaces"
				Exit For
			End If
		Next

		'ワークスペース設定ファイル("AIWSPrefs")
		If stWorkspacesFolder <> Nothing Then
			If File.Exists(stWorkspacesFolder & "\AIWSPrefs") Then
				' The prefs file is kept aside while the tool runs and is put back when the window
				' closes, by the end button or the close box.
				File.Move(stWorkspacesFolder & "\AIWSPrefs", stWorkspacesFolder & "\AIWSPrefs.wk")	'0バイトファイル入れ替え
			End If
		End If

		'メッセージ
		MSGBox.ForeColor = Color.Black
		MSGBox.Text &= "準備が出来ました。" & ControlChars.CrLf
		MSGBox.Text &= "開始ボタンをクリックしてください。" & ControlChars.CrLf & ControlChars.CrLf
		Me.Refresh	'再描画
	End Sub


	'終了ボタンクリックイベントハンドラ
	Private Sub EndButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EndButton.Click

		'ワークスペース設定ファイル("AIWSPrefs")
		If File.Exists(stWorkspacesFolder & "\AIWSPrefs") Then
			File.Delete(stWorkspacesFolder & "\AIWSPrefs")				'消す（サイズ0）
		End If
		If File.Exists(stWorkspacesFolder & "\AIWSPrefs.wk") Then
			File.Move(stWorkspacesFolder & "\AIWSPrefs.wk", stWorkspacesFolder & "\AIWSPrefs")	'0バイトファイルを元に戻す
		End If

		Me.Close

	End Sub


	'メインフォームのFormClosedイベントハンドラ
	'   閉じるボックスで閉じた時も、退避したワークスペース設定ファイルを元に戻す
	Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

		' This also runs after the end button, but by then the .wk file is gone and nothing
		' happens. The delete is needed because File.Move fails when the target already exists.
		If File.Exists(stWorkspacesFolder & "\AIWSPrefs.wk") Then
			File.Delete(stWorkspacesFolder & "\AIWSPrefs")
			File.Move(stWorkspacesFolder & "\AIWSPrefs.wk", stWorkspacesFolder & "\AIWSPrefs")
		End If

	End Sub


	'開始ボタンクリックイベントハンドラ
	Private Sub StartButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StartButton.Click

		'LayoutFileを開き（レイアウト）、変換リストを作成しながら名前をつけて保存する
		'変換が終ったら閉じる

		Dim docRef As Document						'Document 
		Dim appRef As New Illustrator.Application	'Illustrator操作に必要　
		Dim hasFileNameColumn As Boolean
		Dim renz As Integer = 1			'ドキュメント作成数
		Dim cnt As Integer
		Dim index As Integer

		'リストファイル読み込み
		Dim readObj As New StreamReader(stListFile, System.Text.Encoding.GetEncoding("shift_jis"))

		'タイトル行を取得
		Dim tstr As String = readObj.ReadLine
		' With an empty list, the title row becomes one empty field, and the loop below never runs
		' because Peek returns -1.
		If tstr Is Nothing Then tstr = ""	'空のリストファイル
		'タブ区切り 
		Dim tarr() As String = tstr.Split(ControlChars.Tab)
		'ファイル名項目の列の調査 
		index = -1
		hasFileNameColumn = False
		' Holds the column of "ファイル名" in the title row, reused for every data row.
		index = Array.IndexOf(tarr, "ファイル名")
		If -1 < index Then
			hasFileNameColumn = True
		End If

		'データ１行ずつを変換しながら処理
		cnt = 0
		' ReDim Preserve pads or cuts each row to the title's column count. For example, with 3
		' titles a 2-field row gets a third element of Nothing, so darr(tn) stays in range.
		While (readObj.Peek() >= 0)
			'1行読み込み
			Dim dstr As String = readObj.ReadLine
			'１行をタブで区切って配列へと
			Dim darr() As String = dstr.Split(ControlChars.Tab)
			'タイトル行と同じ項目数にする（足りない項目は空）
			ReDim Preserve darr(tarr.Length - 1)

			'レイアウトファイルを開く(Open)
			docRef = appRef.Open(stLayoutFile)

			'データで置き換える
			Dim dt As Integer
			'ドキュメントのテキストフレーム内をループ
			For dt = 1 To docRef.TextFrames.Count
				'文字列のタイトル項目への一致を調査
				Dim tn As Integer = Array.IndexOf(tarr, docRef.TextFrames(dt).Contents)
				' A frame is replaced only when its whole text equals a title, e.g. a frame
				' reading "名前" gets that row's 名前 field.
				If -1 < tn Then
					'データに置き換え
					docRef.TextFrames(dt).Contents = darr(tn)
				End If
			Next

			'保存
			Dim newname As String
			If hasFileNameColumn = True Then
				newname = darr(index)
			Else
				cnt += 1
				' Without a file name column, files are numbered 1, 2, 3 in row order.
				newname = cnt
			End If

			' Saves into the Work folder under the new name, so the layout file stays unchanged
			' for the next row's Open.
			appRef.ActiveDocument.SaveAs(stWorkFolder & "\" & newname & ".ai")

			MSGBox.ForeColor = Color.Black
			MSGBox.Text &= newname & "を作成しました。" & ControlChars.CrLf & ControlChars.CrLf
			Me.Refresh	'再描画
			MSGBox.SelectionStart = MSGBox.TextLength
			MSGBox.ScrollToCaret()

			'個数を制限
			renz += 1
			' renz starts at 1 and rises after each saved file, so it reaches 2, 3, then 4, and
			' the loop exits after the third document.
			If 3 < renz Then
				Exit While
			End If

		End While

		MSGBox.ForeColor = Color.Black
		MSGBox.Text &= "処理が終了しました。" & ControlChars.CrLf
		Me.Refresh	'再描画
		MSGBox.SelectionStart = MSGBox.TextLength
		MSGBox.ScrollToCaret()

		' Illustrator quits only after all rows are processed or the limit is reached.
		readObj.Close()	'リストファイルを閉じる

		'イラストレーター終了
		appRef.Quit()

	End Sub

End Class

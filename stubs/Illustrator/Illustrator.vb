' Stand-in for Illustrator, a host program that no machine here has: only the members that
' BCardMade calls. A layout is a plain text file, each line one text frame's contents.

Public Class Application

    Public Property ActiveDocument As Document

    'レイアウトファイルを開き、作業中のドキュメントにする
    Public Function Open(ByVal path As String) As Document
        ActiveDocument = New Document(File.ReadAllLines(path))
        Return ActiveDocument
    End Function

    Public Sub Quit()
        ActiveDocument = Nothing
    End Sub

End Class

Public Class Document

    Public ReadOnly Property TextFrames As New TextFrames

    Friend Sub New(ByVal lines() As String)
        For Each line As String In lines
            TextFrames.Frames.Add(New TextFrame With {.Contents = line})
        Next
    End Sub

    'テキストフレームごとに今の内容を1行で書き出す
    Public Sub SaveAs(ByVal path As String)
        File.WriteAllLines(path, TextFrames.Frames.Select(Function(frame) frame.Contents))
    End Sub

End Class

Public Class TextFrames

    Friend ReadOnly Frames As New List(Of TextFrame)

    Public ReadOnly Property Count As Integer
        Get
            Return Frames.Count
        End Get
    End Property

    '1から数える
    Default Public ReadOnly Property Item(ByVal index As Integer) As TextFrame
        Get
            Return Frames(index - 1)
        End Get
    End Property

End Class

Public Class TextFrame

    Public Property Contents As String

End Class

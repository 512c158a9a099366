Imports System.IO
Imports Xunit

''' <summary>
''' ページの各操作を、利用者と同じく標準入力から行い、画面(標準出力)を確かめる
''' </summary>
Public Class MainPageTests
    Private Shared ReadOnly 熟語 As XElement() = XElement.Load(Path.Combine(AppContext.BaseDirectory, "yonmojijyukugo.xml")).Elements().ToArray()

    ''' <summary>App.Main を入力行で動かし、画面の行を返す</summary>
    Private Shared Function Run(ParamArray input As String()) As String()
        Dim screen As New StringWriter()
        Console.SetIn(New StringReader(String.Join(vbLf, input)))
        Console.SetOut(screen)
        App.Main()
        Return screen.ToString().Split(vbLf, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Values(x As XElement) As String
        Return String.Join(" ", x.Elements().Select(Function(e) e.Value))
    End Function

    <Fact>
    Sub StartListsHeadsAndIdioms()
        Dim heads = {"い", "お", "き", "じ", "で"}.Select(Function(h) "headGridView: " & h)
        Assert.Equal(heads.Concat(熟語.Select(Function(x) "GridView1: " & Values(x))), Run())
    End Sub
End Class

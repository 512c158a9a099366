Imports System.IO
Imports Windows.Media.SpeechSynthesis
Imports Xunit

''' <summary>
''' ページの各操作を、利用者と同じく標準入力から行い、画面(標準出力)を確かめる
''' </summary>
Public Class MainPageTests
    ''' <summary>
    ''' Entries of yonmojijyukugo.xml beside the test binaries; Values joins each entry's child
    ''' values, as a GridView line shows them.
    ''' </summary>
    Private Shared ReadOnly 熟語 As XElement() = XElement.Load(Path.Combine(AppContext.BaseDirectory, "yonmojijyukugo.xml")).Elements().ToArray()
    ''' <summary>
    ''' Launch prints five head lines plus one GridView1 line per entry; tests skip these lines.
    ''' </summary>
    Private Shared ReadOnly 起動画面 As Integer = 5 + 熟語.Length

    ''' <summary>App.Main を入力行で動かし、画面の行を返す</summary>
    Private Shared Function Run(ParamArray input As String()) As String()
        Dim screen As New StringWriter()
        ' App.Main returns once Window.Activate has read every line, so the output holds the whole
        ' session; empty lines are dropped.
        Console.SetIn(New StringReader(String.Join(vbLf, input)))
        Console.SetOut(screen)
        App.Main()
        Return screen.ToString().Split(vbLf, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Values(x As XElement) As String
        Return String.Join(" ", x.Elements().Select(Function(e) e.Value))
    End Function

    ''' <summary>選ばれた熟語を読み上げる行</summary>
    Private Shared Function Reading(x As XElement) As String()
        ' The expected WAV size comes from synthesizing the reading, 。意味は、, the meaning and です。,
        ' so the page must speak exactly this text.
        Dim stream = New SpeechSynthesizer().SynthesizeTextToStreamAsync(x.Element("読み").Value + "。意味は、" + x.Element("意味").Value + "です。").Result
        Return {"ProgressRing1: True", "MediaElement1: audio/wav " & stream.Length, "ProgressRing1: False"}
    End Function

    <Fact>
    Sub StartListsHeadsAndIdioms()
        Dim heads = {"い", "お", "き", "じ", "で"}.Select(Function(h) "headGridView: " & h)
        Assert.Equal(heads.Concat(熟語.Select(Function(x) "GridView1: " & Values(x))), Run())
    End Sub

    <Fact>
    Sub HeadFiltersAndCountsAndRightTapClearsCount()
        Dim found = 熟語.Where(Function(x) x.Element("読み").Value.StartsWith("き")).Select(Function(x) "mainGridView: " & Values(x))
        ' Index 2 (き) lists two idioms and the count 2; the right tap on MainPage then empties the
        ' count, printed as countTextBlock: alone.
        Dim expected = found.Prepend("headGridView: selected き").Concat({"countTextBlock: 【登録数】=2", "countTextBlock:"})
        Assert.Equal(expected, Run("headGridView 2", "MainPage").Skip(起動画面))
    End Sub

    <Fact>
    Sub IdiomInMainGridViewIsReadAloud()
        Dim expected = Reading(熟語(9)).Prepend("mainGridView: selected " & Values(熟語(9)))
        ' Three more skipped lines are the で selection, its single mainGridView line and the
        ' count, leaving the tap on entry 9.
        Assert.Equal(expected, Run("headGridView 4", "mainGridView 0").Skip(起動画面 + 3))
    End Sub

    <Fact>
    Sub SearchSelectsExactReadingOnly()
        ' A bare yomiWatermarkTextBox line sets an empty text.
        Dim screen = Run("yomiWatermarkTextBox いっせきにちょう", "okButton", "yomiWatermarkTextBox い", "okButton",
                         "yomiWatermarkTextBox ないよみ", "okButton", "yomiWatermarkTextBox", "okButton")
        Dim expected = Reading(熟語(1)).Prepend("GridView1: selected " & Values(熟語(1))).Concat(
            {"MessageDialog: 該当する熟語がありません。", "MessageDialog: 該当する熟語がありません。",
             "MessageDialog: 読みを入力してください。", "yomiWatermarkTextBox: focus"})
        Assert.Equal(expected, screen.Skip(起動画面))
    End Sub

    <Fact>
    Sub IdiomInGridView1IsReadAloudAndClosingAppBarClearsIt()
        ' Closing AppBar1 clears the selection, so its line has no values.
        Dim expected = Reading(熟語(5)).Prepend("GridView1: selected " & Values(熟語(5))).Append("GridView1: selected")
        Assert.Equal(expected, Run("GridView1 5", "AppBar1").Skip(起動画面))
    End Sub
End Class

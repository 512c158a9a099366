' Shows a four-character idiom list loaded from yonmojijyukugo.xml and reads the selected entry
' aloud with speech synthesis. OnNavigatedTo must run first: it loads xmldoc, fills headGridView
' with the distinct first characters of the readings, and fills GridView1 with every entry.
' Choosing a first character fills mainGridView with the matching entries, and the OK button
' selects an exact reading match in GridView1. Selecting an entry in either grid stores the
' sentence in readingText, then taltetixVoice speaks it through MediaElement1 while ProgressRing1
' spins until MediaEnded.
Imports Windows.UI.Popups
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

''' <summary>
''' 四文字熟語聴き取りページ
''' </summary>
Public NotInheritable Class MainPage
    Inherits Page

    Private readingText As String
    Private xmldoc As XElement
    ''' <summary>
    ''' Counts the distinct first characters while loading, then holds the number of entries shown
    ''' after a group is chosen.
    ''' </summary>
    Private myCount As Integer
    Private TotalCount As Integer

    Private myMedia As MediaElement

    Protected Overrides Sub OnNavigatedTo(e As Navigation.NavigationEventArgs)
        '項目の読み込み
        xmldoc = XElement.Load("yonmojijyukugo.xml")

        'グループ化選択項目の設定
        Dim myHeadList As New List(Of HeadItem)
        ' Each 熟語 needs a non-empty 読み, because Substring(0, 1) takes its first character as the
        ' group key.
        For Each x In xmldoc.Descendants("熟語").Select(Function(a) a.Element("読み").Value.Substring(0, 1)).Distinct
            myCount += 1
            myHeadList.Add(New HeadItem With {.頭 = x})
        Next
        headGridView.ItemsSource = myHeadList

        '検索リスト選択項目の設定
        Dim myContentsList As New List(Of YonmojiContent)
        For Each x In xmldoc.Descendants("熟語")
            TotalCount += 1
            myContentsList.Add(New YonmojiContent With {.四文字熟語 = x.Element("四文字熟語").Value, .読み = x.Element("読み").Value, .意味 = x.Element("意味").Value})
        Next
        GridView1.ItemsSource = myContentsList
    End Sub

    ''' <summary>
    ''' グループ選択時
    ''' </summary>
    Private Sub headGridView_SelectionChanged(sender As Object, e As Windows.UI.Xaml.Controls.SelectionChangedEventArgs) Handles headGridView.SelectionChanged
        ' When the selection is cleared, SelectedItem is Nothing and the DirectCast member access
        ' throws; the empty Catch swallows it and leaves the list and count unchanged.
        Try
            Dim myHead As String
            ' Reset so the count reflects only the entries matched by this group.
            myCount = 0

            myHead = DirectCast(headGridView.SelectedItem, HeadItem).頭
            '絞込みされた読みデータをメイングリッドビューに表示
            Dim myContentsList As New List(Of YonmojiContent)
            For Each x In (From r In xmldoc.Descendants("熟語") Where r.Element("読み").Value.StartsWith(myHead) Select r)
                myCount += 1
                myContentsList.Add(New YonmojiContent With {.四文字熟語 = x.Element("四文字熟語").Value, .読み = x.Element("読み").Value, .意味 = x.Element("意味").Value})
            Next
            mainGridView.ItemsSource = myContentsList
            countTextBlock.Text = "【登録数】=" + myCount.ToString
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 登録数表示のクリア
    ''' </summary>
    Private Sub MainPage_RightTapped(sender As Object, e As Input.RightTappedRoutedEventArgs) Handles Me.RightTapped
        countTextBlock.Text = String.Empty
    End Sub

    ''' <summary>
    ''' アプリバーが閉じられた時
    ''' </summary>
    Private Sub AppBar1_Closed(sender As Object, e As Object) Handles AppBar1.Closed
        '検索リスト選択項目全部クリア
        GridView1.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' OKボタンクリック時
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">ルーティングイベント</param>
    Private Async Sub okButton_Click(sender As Object, e As RoutedEventArgs) Handles okButton.Click
        ' Tracks the position in the XML, which matches the GridView1 index because GridView1 was
        ' filled from the same Descendants order.
        Dim mycount As Integer = 0
        If yomiWatermarkTextBox.Text = String.Empty Then
            Dim msgdlg = New MessageDialog("読みを入力してください。")
            Await msgdlg.ShowAsync()
            yomiWatermarkTextBox.Focus(FocusState.Pointer)
        Else
            Dim jyukugoList = xmldoc.Descendants("熟語")
            For Each x In jyukugoList
                If x.Element("読み").Value.Equals(yomiWatermarkTextBox.Text) Then
                    ' Setting SelectedIndex raises GridView1_SelectionChanged, so a match is also
                    ' read aloud.
                    GridView1.SelectedIndex = mycount
                    GridView1.ScrollIntoView(GridView1.SelectedItem)
                    Exit For
                Else
                    ' The message appears only when the last entry also fails to match: with 3
                    ' entries, the third has mycount 2, and 2 >= 3 - 1 holds.
                    If mycount >= jyukugoList.Count - 1 Then
                        Dim msgdlg = New MessageDialog("該当する熟語がありません。")
                        Await msgdlg.ShowAsync()
                        mycount = 0
                    End If
                End If
                mycount += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' グリッドビュー選択内容がチェンジされた時
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">ルーティイベント</param>
    Private Async Sub mainGridView_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles mainGridView.SelectionChanged
        ' An empty catch also covers a cleared selection and any synthesis or playback error.
        Try
            Dim myContent As String
            Dim myImi As String

            myContent = DirectCast(mainGridView.SelectedItem, YonmojiContent).読み
            myImi = DirectCast(mainGridView.SelectedItem, YonmojiContent).意味

            ' Builds the spoken sentence as reading, then "。意味は、", then meaning, then "です。";
            ' taltetixVoice reads this field rather than taking a parameter.
            readingText = myContent + "。意味は、" + myImi + "です。"

            ' The ring stays active until MediaElement1_MediaEnded turns it off.
            ProgressRing1.IsEnabled = True
            ProgressRing1.IsActive = True

            Await taltetixVoice()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 朗読部メソッド
    ''' </summary>
    ''' <returns></returns>
    Private Async Function taltetixVoice() As Task
        myMedia = MediaElement1
        Dim stream As Windows.Media.SpeechSynthesis.SpeechSynthesisStream
        ' The synthesizer is disposed as soon as the stream is produced; only the stream is kept
        ' for playback.
        Using synthesizer As Windows.Media.SpeechSynthesis.SpeechSynthesizer = New Windows.Media.SpeechSynthesis.SpeechSynthesizer()
            stream = Await synthesizer.SynthesizeTextToStreamAsync(Me.readingText)
        End Using
        ' Replaces whatever the MediaElement was playing, so a new selection cuts off the previous
        ' reading.
        myMedia.SetSource(stream, stream.ContentType)
        myMedia.Play()
    End Function

    ''' <summary>
    ''' 検索リスト選択内容がチェンジされた時
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">ルーティイベント</param>
    Private Async Sub GridView1_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles GridView1.SelectionChanged
        Try
            Dim myContent As String
            Dim myImi As String

            myContent = DirectCast(GridView1.SelectedItem, YonmojiContent).読み
            myImi = DirectCast(GridView1.SelectedItem, YonmojiContent).意味

            readingText = myContent + "。意味は、" + myImi + "です。"

            ProgressRing1.IsEnabled = True
            ProgressRing1.IsActive = True

            Await taltetixVoice()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 朗読停止
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">ルーティングイベント</param>
    Private Sub MediaElement1_MediaEnded(sender As Object, e As RoutedEventArgs) Handles MediaElement1.MediaEnded
        ' Stops the indicator that the selection handlers started once the spoken sentence
        ' finishes.
        ProgressRing1.IsEnabled = False
        ProgressRing1.IsActive = False
    End Sub
End Class

' The part of MainPage that the XAML compiler generates from MainPage.xaml on Windows; nothing
' generates it here, so it is written by hand.
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports WinRTXamlToolkit.Controls

Partial Class MainPage
    Friend WithEvents AppBar1 As AppBar
    Friend WithEvents GridView1 As GridView
    Friend WithEvents yomiWatermarkTextBox As WatermarkTextBox
    Friend WithEvents okButton As AppBarButton
    Friend WithEvents headGridView As GridView
    Friend WithEvents countTextBlock As TextBlock
    Friend WithEvents mainGridView As GridView
    Friend WithEvents ProgressRing1 As ProgressRing
    Friend WithEvents MediaElement1 As MediaElement

    Public Sub New()
        Application.LoadComponent(Me, New Uri("ms-appx:///MainPage.xaml"))
    End Sub
End Class

Imports Windows.ApplicationModel.Activation
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

''' <summary>
''' 四文字熟語聴き取りアプリ
''' </summary>
NotInheritable Class App
    Inherits Application

    Shared Sub Main()
        Application.Start(Function(p) New App())
    End Sub

    ''' <summary>
    ''' アプリ起動時
    ''' </summary>
    ''' <param name="e">起動イベント</param>
    Protected Overrides Sub OnLaunched(e As LaunchActivatedEventArgs)
        ' Builds a Frame as the window's whole content and navigates it to MainPage before
        ' Activate, so the window is shown with that page already loaded.
        Dim rootFrame As New Frame()
        Window.Current.Content = rootFrame
        rootFrame.Navigate(GetType(MainPage))
        Window.Current.Activate()
    End Sub
End Class

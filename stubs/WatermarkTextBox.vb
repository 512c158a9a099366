' Stand-in for the UWP control library WinRTXamlToolkit, which does not run here.
Namespace WinRTXamlToolkit.Controls
    Public Class WatermarkTextBox
        Inherits Windows.UI.Xaml.Controls.TextBox
    End Class
End Namespace

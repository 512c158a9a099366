' Stand-in for the UWP host (Windows' XAML framework and app model), which does not run here.
' The window's screen is standard output, a line per visible change; its input is standard input,
' one action a line: "<x:Name> [value]".
Imports System.Reflection

Namespace Windows.UI.Xaml
    Public Class Application
        Public Shared Sub Start(callback As Func(Of Object, Application))
            ' A packaged app runs in its install folder.
            Environment.CurrentDirectory = AppContext.BaseDirectory
            callback(Nothing).OnLaunched(New ApplicationModel.Activation.LaunchActivatedEventArgs())
        End Sub

        Protected Overridable Sub OnLaunched(args As ApplicationModel.Activation.LaunchActivatedEventArgs)
        End Sub

        ''' <summary>Creates the elements with an x:Name and sets the component's members of that name.</summary>
        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Dim x As XNamespace = "http://schemas.microsoft.com/winfx/2006/xaml"
            For Each tag In XElement.Load(resourceLocator.AbsolutePath.TrimStart("/"c)).Descendants().Where(Function(t) t.Attribute(x + "Name") IsNot Nothing)
                Dim name = tag.Attribute(x + "Name").Value
                Dim element = Activator.CreateInstance(GetType(Application).Assembly.GetTypes().First(Function(t) t.Name = tag.Name.LocalName))
                If TypeOf element Is FrameworkElement Then DirectCast(element, FrameworkElement).Name = name
                DirectCast(component, FrameworkElement).Names(name) = element
                component.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic)?.SetValue(component, element)
            Next
        End Sub
    End Class

    Public NotInheritable Class Window
        Public Shared ReadOnly Property Current As New Window()
        Public Property Content As UIElement

        ''' <summary>Takes the user's input until it ends.</summary>
        Public Sub Activate()
            Dim page As FrameworkElement = DirectCast(Content, Controls.Frame).Content
            Dim line = Console.ReadLine()
            Do Until line Is Nothing
                Dim words = (line & " ").Split(" "c, 2)
                Dim target As UIElement = If(words(0) = page.GetType().Name, page, page.FindName(words(0)))
                target?.Input(words(1).TrimEnd())
                line = Console.ReadLine()
            Loop
        End Sub
    End Class

    Public Class UIElement
        Public Event RightTapped(sender As Object, e As Input.RightTappedRoutedEventArgs)

        ''' <summary>The user's action on this element: a right tap unless the element takes another.</summary>
        Friend Overridable Sub Input(value As String)
            RaiseEvent RightTapped(Me, New Input.RightTappedRoutedEventArgs())
        End Sub
    End Class

    Public Class FrameworkElement
        Inherits UIElement
        Friend ReadOnly Names As New Dictionary(Of String, Object)
        Public Property Name As String

        Public Function FindName(name As String) As Object
            Return Names.GetValueOrDefault(name)
        End Function

        Friend Sub Show(text As String)
            Console.WriteLine($"{Name}: {text}".TrimEnd())
        End Sub
    End Class

    Public Enum FocusState
        Pointer
    End Enum

    Public Class RoutedEventArgs
    End Class

    Public Class DataTemplate
    End Class
End Namespace

Namespace Windows.UI.Xaml.Input
    Public Class RightTappedRoutedEventArgs
    End Class
End Namespace

Namespace Windows.UI.Xaml.Navigation
    Public Class NavigationEventArgs
    End Class
End Namespace

Namespace Windows.ApplicationModel.Activation
    Public Class LaunchActivatedEventArgs
    End Class
End Namespace

Namespace Windows.UI.Popups
    Public Class MessageDialog
        Private ReadOnly content As String

        Public Sub New(content As String)
            Me.content = content
        End Sub

        Public Function ShowAsync() As Task
            Console.WriteLine("MessageDialog: " & content)
            Return Task.CompletedTask
        End Function
    End Class
End Namespace

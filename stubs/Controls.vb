' Stand-in for the UWP host's XAML controls, which do not run here: each visible change is a line
' "<x:Name>: <what it shows>" on standard output.
Namespace Windows.UI.Xaml.Controls
    Public Class Page
        Inherits FrameworkElement

        Protected Friend Overridable Sub OnNavigatedTo(e As Navigation.NavigationEventArgs)
        End Sub
    End Class

    Public Class Frame
        Inherits FrameworkElement
        Public Property Content As Object

        ''' <summary>
        ''' Unlike UWP, where Navigate returns a Boolean, this stub returns nothing and builds a new
        ''' page instance on every call.
        ''' </summary>
        Public Sub Navigate(sourcePageType As Type)
            Dim page As Page = Activator.CreateInstance(sourcePageType)
            Content = page
            page.OnNavigatedTo(New Navigation.NavigationEventArgs())
        End Sub
    End Class

    Public Class Control
        Inherits FrameworkElement
        Public Property IsEnabled As Boolean = True

        Public Sub Focus(value As FocusState)
            Show("focus")
        End Sub
    End Class

    Public Class TextBlock
        Inherits FrameworkElement

        ''' <summary>
        ''' Write-only in this stub, unlike UWP's TextBlock.Text, which can also be read.
        ''' </summary>
        Public WriteOnly Property Text As String
            Set(value As String)
                Show(value)
            End Set
        End Property
    End Class

    Public Class TextBox
        Inherits Control
        Public Property Text As String = ""

        Friend Overrides Sub Input(value As String)
            Text = value
        End Sub
    End Class

    Public Class GridView
        Inherits Control
        Private items As IList
        Private index As Integer = -1
        Public Event SelectionChanged(sender As Object, e As SelectionChangedEventArgs)

        Public Property ItemsSource As Object
            Get
                Return items
            End Get
            Set(value As Object)
                ' A value that is not an IList, or Nothing, throws here, unlike UWP, which takes
                ' any enumerable or null as ItemsSource.
                items = value
                For Each item In items
                    Show(String.Join(" ", Values(item)))
                Next
                SelectedIndex = -1
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return index
            End Get
            Set(value As Integer)
                If value = index Then Return
                index = value
                Show(String.Join(" ", Values(SelectedItem).Prepend("selected")))
                RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs())
            End Set
        End Property

        Public ReadOnly Property SelectedItem As Object
            Get
                Return If(index < 0, Nothing, items(index))
            End Get
        End Property

        ''' <summary>
        ''' Does nothing in this stub, unlike UWP, which scrolls the list until the item is visible.
        ''' </summary>
        Public Sub ScrollIntoView(item As Object)
        End Sub

        ''' <summary>A tap on the item at that index; -1 clears the selection.</summary>
        Friend Overrides Sub Input(value As String)
            SelectedIndex = CInt(value)
        End Sub

        Private Shared Function Values(item As Object) As IEnumerable(Of Object)
            If item Is Nothing Then Return {}
            Return item.GetType().GetProperties().Select(Function(p) p.GetValue(item))
        End Function
    End Class

    Public Class SelectionChangedEventArgs
    End Class

    Public Class AppBar
        Inherits Control
        Public Event Closed(sender As Object, e As Object)

        Friend Overrides Sub Input(value As String)
            RaiseEvent Closed(Me, Nothing)
        End Sub
    End Class

    Public Class AppBarButton
        Inherits Control
        Public Event Click(sender As Object, e As RoutedEventArgs)

        Friend Overrides Sub Input(value As String)
            RaiseEvent Click(Me, New RoutedEventArgs())
        End Sub
    End Class

    Public Class Image
        Inherits FrameworkElement
    End Class

    Public Class ProgressRing
        Inherits Control

        Public WriteOnly Property IsActive As Boolean
            Set(value As Boolean)
                Show(value.ToString())
            End Set
        End Property
    End Class

    ''' <summary>There being no sound device, playing ends as soon as it starts.</summary>
    Public Class MediaElement
        Inherits FrameworkElement
        Private source As IO.Stream
        Private mimeType As String
        Public Event MediaEnded(sender As Object, e As RoutedEventArgs)

        Public Sub SetSource(stream As IO.Stream, mimeType As String)
            source = stream
            Me.mimeType = mimeType
        End Sub

        Public Sub Play()
            Show($"{mimeType} {source.Length}")
            RaiseEvent MediaEnded(Me, New RoutedEventArgs())
        End Sub
    End Class
End Namespace

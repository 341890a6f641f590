' Replacement for the WinRT XAML Toolkit's controls (WinRTXamlToolkit.Controls), which no registry
' serves, written from TimeShow's calls alone.
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

Namespace WinRTXamlToolkit.Controls
    ' A text block whose text cascades in. The cascade is drawing, which nothing renders here.
    Public Class CascadingTextBlock
        Inherits TextBlock
        Public Property AnimateOnLoaded As Boolean

        Public Function BeginCascadingTransitionAsync() As Task
            Return Task.CompletedTask
        End Function
    End Class

    ' Counts down by itself, one a second from the Seconds it is given, and at zero stops and says so.
    Public Class CountdownControl
        Inherits FrameworkElement
        Private WithEvents timer As New DispatcherTimer With {.Interval = TimeSpan.FromSeconds(1)}
        Private secondsLeft As Integer
        Public Event CountdownComplete As RoutedEventHandler

        Public Property Seconds As Integer
            Get
                Return secondsLeft
            End Get
            Set(value As Integer)
                secondsLeft = value
                If value > 0 Then
                    timer.Start()
                Else
                    timer.Stop()
                    RaiseEvent CountdownComplete(Me, New RoutedEventArgs)
                End If
            End Set
        End Property

        Private Sub timer_Tick(sender As Object, e As Object) Handles timer.Tick
            Seconds -= 1
        End Sub
    End Class
End Namespace

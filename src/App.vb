Imports Windows.ApplicationModel.Activation
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

''' <summary>
''' The app that the host starts: it shows MainPage in the window.
''' </summary>
Public NotInheritable Class App
    Inherits Application

    Shared Sub Main()
        Application.Start(Function() New App())
    End Sub

    Protected Overrides Sub OnLaunched(e As LaunchActivatedEventArgs)
        Dim rootFrame As New Frame
        Window.Current.Content = rootFrame
        rootFrame.Navigate(GetType(MainPage))
        Window.Current.Activate()
    End Sub
End Class

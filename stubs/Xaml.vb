' Stand-in for the Windows Runtime XAML host (Windows.UI.Xaml and below), which doesn't run here:
' Application.Start prints the window as text and taps the element each input line names.
Imports System.IO
Imports System.Threading
Imports System.Xml.Linq
Imports Windows.ApplicationModel.Activation
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Controls.Primitives
Imports Windows.UI.Xaml.Media
Imports Windows.UI.Xaml.Navigation

Namespace Windows.UI
    ' The five colours that TimeShow names; nothing renders them here.
    Public Enum Colors
        Red
        Blue
        Green
        White
        Yellow
    End Enum
End Namespace

Namespace Windows.ApplicationModel.Activation
    Public Class LaunchActivatedEventArgs
    End Class
End Namespace

Namespace Windows.UI.Xaml
    Public Delegate Sub RoutedEventHandler(sender As Object, e As RoutedEventArgs)

    Public Class RoutedEventArgs
    End Class

    Public Enum Visibility
        Visible
        Collapsed
    End Enum

    Public Class Application
        Protected Overridable Sub OnLaunched(args As LaunchActivatedEventArgs)
        End Sub

        ' Launches the app that callback creates; then each line of standard input taps the shown
        ' element of that x:Name, and the named elements shown are printed.
        Public Shared Sub Start(callback As Func(Of Application))
            Dim line = ""
            SyncLock DispatcherTimer.Gate
                callback().OnLaunched(New LaunchActivatedEventArgs)
            End SyncLock
            Do Until line Is Nothing
                SyncLock DispatcherTimer.Gate
                    Dim element = Shown().FirstOrDefault(Function(e) String.Equals(e.Name, line))
                    If element IsNot Nothing Then
                        element.Tap()
                    ElseIf line <> "" Then
                        Console.WriteLine($"No element named {line} is shown.")
                    End If
                    Print()
                End SyncLock
                line = Console.ReadLine()
            Loop
        End Sub

        Private Shared Function Shown() As IEnumerable(Of FrameworkElement)
            Return Window.Current.Content.Walk(True).OfType(Of FrameworkElement)()
        End Function

        Private Shared Sub Print()
            For Each element In Shown().Where(Function(e) e.Name IsNot Nothing)
                Dim line = element.Name
                For Each name In {"Text", "Content", "Foreground", "Seconds"}
                    Dim value = element.GetType().GetProperty(name)?.GetValue(element)
                    If value IsNot Nothing Then line &= $" {name}: {value}"
                Next
                Console.WriteLine(line)
            Next
            Console.WriteLine()
        End Sub

        ' Builds the elements of the component's .xaml, which lies beside the program, into it.
        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri, componentResourceLocation As ComponentResourceLocation)
            Build(XElement.Load(Path.Combine(AppContext.BaseDirectory, resourceLocator.AbsolutePath.TrimStart("/"c))), component)
        End Sub

        ' Sets each attribute as a property of target, created from the element's name when not given,
        ' and makes each child element its Content or one of its Children.
        Private Shared Function Build(xaml As XElement, Optional target As Object = Nothing) As Object
            Dim ns = xaml.Name.NamespaceName
            Dim typeName = If(ns.StartsWith("using:"), ns.Substring(6), "Windows.UI.Xaml.Controls") & "." & xaml.Name.LocalName
            If target Is Nothing Then
                target = Activator.CreateInstance(AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(typeName)).First(Function(t) t IsNot Nothing))
            End If
            For Each attribute In xaml.Attributes().Where(Function(a) Not a.IsNamespaceDeclaration AndAlso a.Name.LocalName <> "Class")
                Dim p = target.GetType().GetProperty(attribute.Name.LocalName)
                ' Values are converted only by Enum.Parse or Convert.ChangeType, without the XAML
                ' type converters the Windows Runtime uses, so an attribute such as a brush given
                ' as text cannot be set here.
                p.SetValue(target, If(p.PropertyType.IsEnum, [Enum].Parse(p.PropertyType, attribute.Value), Convert.ChangeType(attribute.Value, p.PropertyType)))
            Next
            For Each child In xaml.Elements()
                If TypeOf target Is Panel Then target.Children.Add(Build(child)) Else target.Content = Build(child)
            Next
            Return target
        End Function
    End Class

    Public NotInheritable Class Window
        Public Shared ReadOnly Property Current As New Window
        Public Property Content As UIElement

        ' Nothing to bring to the front: the host prints the window.
        Public Sub Activate()
        End Sub
    End Class

    Public Class UIElement
        Public Property Visibility As Visibility

        ' The elements directly inside this one.
        Friend Overridable Function Inner() As IEnumerable(Of UIElement)
            Return {}
        End Function

        ' What a user's tap on the element does.
        Friend Overridable Sub Tap()
        End Sub

        ' This element and those inside it; shownOnly leaves out the collapsed ones and their insides.
        Friend Iterator Function Walk(shownOnly As Boolean) As IEnumerable(Of UIElement)
            If shownOnly AndAlso Visibility = Visibility.Collapsed Then Return
            Yield Me
            For Each child In Inner()
                For Each element In child.Walk(shownOnly)
                    Yield element
                Next
            Next
        End Function
    End Class

    Public Class FrameworkElement
        Inherits UIElement
        Public Property Name As String

        Public Function FindName(name As String) As Object
            Return Walk(False).OfType(Of FrameworkElement)().FirstOrDefault(Function(e) e.Name = name)
        End Function
    End Class

    Public Class DispatcherTimer
        ' Held by the host and each tick, so that one thing at a time touches the elements.
        Friend Shared ReadOnly Gate As New Object
        Private ReadOnly timer As New Timer(AddressOf Raise)
        Private enabled As Boolean
        Public Property Interval As TimeSpan
        Public Event Tick As EventHandler(Of Object)

        Public Sub Start()
            enabled = True
            timer.Change(Interval, Interval)
        End Sub

        Public Sub [Stop]()
            enabled = False
            timer.Change(Timeout.Infinite, Timeout.Infinite)
        End Sub

        Private Sub Raise(state As Object)
            ' Ticks run on a thread-pool thread while holding Gate, unlike the Windows Runtime,
            ' where they run on the UI thread.
            SyncLock Gate
                If enabled Then RaiseEvent Tick(Me, Nothing)
            End SyncLock
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls
    Public Class Panel
        Inherits FrameworkElement
        Public ReadOnly Property Children As New List(Of UIElement)

        Friend Overrides Function Inner() As IEnumerable(Of UIElement)
            Return Children
        End Function
    End Class

    Public Class StackPanel
        Inherits Panel
    End Class

    Public Class TextBlock
        Inherits FrameworkElement
        ''' <summary>
        ''' Text and Foreground start as Nothing here, whereas in the Windows Runtime Text starts as
        ''' an empty string and Foreground as a theme brush.
        ''' </summary>
        Public Property Text As String
        Public Property Foreground As Brush
    End Class

    Public Class ContentControl
        Inherits FrameworkElement
        Public Property Content As Object

        Friend Overrides Function Inner() As IEnumerable(Of UIElement)
            Return {Content}.OfType(Of UIElement)()
        End Function
    End Class

    Public Class Button
        Inherits ContentControl
        Public Event Click As RoutedEventHandler

        Friend Overrides Sub Tap()
            RaiseEvent Click(Me, New RoutedEventArgs)
        End Sub
    End Class

    Public Class RadioButton
        Inherits ContentControl
        Public Event Checked As RoutedEventHandler

        ''' <summary>
        ''' Raises Checked on every tap, even when the button is already checked, and unchecks no
        ''' other button in the group; the Windows Runtime raises it only when the button becomes
        ''' checked.
        ''' </summary>
        Friend Overrides Sub Tap()
            RaiseEvent Checked(Me, New RoutedEventArgs)
        End Sub
    End Class

    Public Class Page
        Inherits ContentControl

        Protected Friend Overridable Sub OnNavigatedTo(e As NavigationEventArgs)
        End Sub

        Protected Friend Overridable Sub OnNavigatedFrom(e As NavigationEventArgs)
        End Sub
    End Class

    Public Class Frame
        Inherits ContentControl

        Public Function Navigate(sourcePageType As Type) As Boolean
            TryCast(Content, Page)?.OnNavigatedFrom(New NavigationEventArgs)
            Dim shown As Page = Activator.CreateInstance(sourcePageType)
            Content = shown
            shown.OnNavigatedTo(New NavigationEventArgs)
            Return True
        End Function
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls.Primitives
    Public Enum ComponentResourceLocation
        Application
    End Enum
End Namespace

Namespace Windows.UI.Xaml.Markup
    Public Interface IComponentConnector
        Sub InitializeComponent()
        Sub Connect(connectionId As Integer, target As Object)
    End Interface
End Namespace

Namespace Windows.UI.Xaml.Media
    Public Class Brush
    End Class

    Public Class SolidColorBrush
        Inherits Brush
        ''' <summary>
        ''' An enum value whose name ToString prints, whereas the Windows Runtime's Color is a
        ''' structure and Colors a class of such values.
        ''' </summary>
        Public ReadOnly Property Color As Colors

        Public Sub New(color As Colors)
            Me.Color = color
        End Sub

        Public Overrides Function ToString() As String
            Return Color.ToString()
        End Function
    End Class
End Namespace

Namespace Windows.UI.Xaml.Navigation
    Public Class NavigationEventArgs
    End Class
End Namespace

Imports System.IO
Imports System.Threading
Imports Windows.UI
Imports Windows.UI.Xaml
Imports Xunit

' Each test starts TimeShow as the host does, with HOME in a folder of its own.
Public Class MainPageTests
    Implements IDisposable

    Private ReadOnly home As String = Directory.CreateTempSubdirectory("timeshow").FullName

    Public Sub New()
        Environment.SetEnvironmentVariable("HOME", home)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(home, True)
    End Sub

    ' Starts the program, types lines into it and returns what it printed.
    Private Function Run(ParamArray lines As String()) As String
        Dim output As New StringWriter
        Console.SetIn(New StringReader(String.Join(vbLf, lines)))
        Console.SetOut(output)
        App.Main()
        Return output.ToString()
    End Function

    ' Lays out Documents anew with no file directly in it: a file in XML when withFile, and XML\myColor.xml holding setting.
    Private Sub Documents(withFile As Boolean, Optional setting As String = Nothing)
        Dim folder = Path.Combine(home, "Documents")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(Path.Combine(folder, "XML"))
        If withFile Then File.WriteAllText(Path.Combine(folder, "XML", "notes.txt"), "")
        If setting IsNot Nothing Then File.WriteAllText(Path.Combine(folder, "XML", "myColor.xml"), setting)
    End Sub

    ' The element of that name on the page shown.
    Private Function Find(name As String) As Object
        Return CObj(Window.Current.Content).Content.FindName(name)
    End Function

    Private Function Colour() As Object
        Return Find("CascadingTextBlock1").Foreground?.Color
    End Function

    Private Function Saved() As String
        Return XElement.Load(Path.Combine(home, "Documents", "XML", "myColor.xml")).ToString(SaveOptions.DisableFormatting)
    End Function

    <Fact>
    Public Sub StartShowsThePage()
        Dim output = Run()
        Assert.Contains("settingButton Content: Settings", output)
        Assert.DoesNotContain("StackPanel1", output)
    End Sub

    <Fact>
    Public Sub OpeningShowsTheSavedColourAndTheTimeEachSecond()
        Documents(True, "<ColorInfo><Color>Blue</Color></ColorInfo>")
        Run()
        Assert.Equal(Colors.Blue, Colour())
        Dim text = Find("CascadingTextBlock1")
        Assert.True(SpinWait.SpinUntil(Function() text.Text IsNot Nothing, 3000))
        Dim first As String = text.Text
        Assert.InRange(DateTime.Parse(first), DateTime.Now.AddSeconds(-2), DateTime.Now)
        Assert.True(SpinWait.SpinUntil(Function() text.Text <> first, 3000))
    End Sub

    <Fact>
    Public Sub SettingsShowsTheColourPanel()
        Run("settingButton")
        Assert.Equal(Visibility.Visible, Find("StackPanel1").Visibility)
    End Sub

    <Fact>
    Public Sub AColourButtonSetsTheColourAndSaveKeepsIt()
        Documents(True)
        Run("settingButton", "goldRadioButton", "saveButton")
        Assert.Equal(Colors.Yellow, Colour())
        Assert.Equal(Visibility.Collapsed, Find("StackPanel1").Visibility)
        Assert.Equal("<ColorInfo><Color>Yellow</Color></ColorInfo>", Saved())
        Run()
        Assert.Equal(Colors.Yellow, Colour())
    End Sub

    <Fact>
    Public Sub TheCountdownHidesItselfAtZero()
        Run()
        Assert.True(SpinWait.SpinUntil(Function() Find("CountdownControl1").Visibility = Visibility.Collapsed, 7000))
    End Sub

    <Fact>
    Public Sub LeavingThePageStopsItsClock()
        Documents(True, "<ColorInfo><Color>Red</Color></ColorInfo>")
        Run()
        Dim text = Find("CascadingTextBlock1")
        Assert.True(SpinWait.SpinUntil(Function() text.Text IsNot Nothing, 3000))
        CObj(Window.Current.Content).Navigate(GetType(MainPage))
        Dim last As String = text.Text
        Assert.False(SpinWait.SpinUntil(Function() text.Text <> last, 2500))
    End Sub

    <Fact>
    Public Sub MissingSettingsKeepTheDefaults()
        ' No file in XML: nothing is read and no clock runs.
        Documents(False)
        Run()
        Assert.Null(Colour())
        Assert.False(SpinWait.SpinUntil(Function() Find("CascadingTextBlock1").Text IsNot Nothing, 1500))
        ' No myColor.xml yet; a Color element missing or naming no known colour.
        For Each setting In {Nothing, "<ColorInfo/>", "<ColorInfo><Color>blue</Color></ColorInfo>"}
            Documents(True, setting)
            Run()
            Assert.Null(Colour())
        Next
        ' Save before any colour is picked.
        Run("settingButton", "saveButton")
        Assert.Equal("<ColorInfo><Color /></ColorInfo>", Saved())
    End Sub
End Class

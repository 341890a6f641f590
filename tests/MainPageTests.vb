Imports System.IO
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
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

    <Fact>
    Public Sub StartShowsThePage()
        Dim output = Run()
        Assert.Contains("settingButton Content: Settings", output)
        Assert.DoesNotContain("StackPanel1", output)
    End Sub
End Class

' Shows the current time in a cascading text block that refreshes every second, and lets the user
' pick its foreground color from five radio buttons. The choice is saved as myColor.xml in an XML
' folder of the Documents library and restored when the page is navigated to. The radio handlers
' and the loader write the color name into myColorInfo, which saveButton_Click then serializes.
' OnNavigatedTo starts myTimer and OnNavigatedFrom stops it.
Imports Windows.UI.Xaml.Controls
Imports System.Xml.Linq
Imports Windows.Storage
Imports System.IO
Imports System.Text
Imports Windows.UI.Xaml
Imports Windows.UI
Imports Windows.UI.Xaml.Media

Public NotInheritable Class MainPage
    Inherits Page
    ''' <summary>
    ''' Holds the name of the current color. It must be one of the five strings OnNavigatedTo
    ''' compares against, so the gold button stores "Yellow".
    ''' </summary>
    Dim myColorInfo As String
    ''' <summary>
    ''' Started only after myColor.xml has been read and parsed in OnNavigatedTo, so the clock text
    ''' updates only when that file loads.
    ''' </summary>
    Dim myTimer As New DispatcherTimer

    Protected Overrides Sub OnNavigatedFrom(e As Windows.UI.Xaml.Navigation.NavigationEventArgs)
        ' Stops the Tick handler from updating the page's text block after navigation away.
        myTimer.Stop()
        MyBase.OnNavigatedFrom(e)
    End Sub

    Private Sub settingButton_Click(sender As Object, e As RoutedEventArgs) Handles settingButton.Click
        ' Reveals the settings panel; saveButton_Click collapses it again once the file is
        ' written.
        StackPanel1.Visibility = Windows.UI.Xaml.Visibility.Visible
    End Sub

    Private Sub redRadioButton_Checked(sender As Object, e As RoutedEventArgs) Handles redRadioButton.Checked
        CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.Red)
        myColorInfo = "Red"
    End Sub

    Private Sub blueRadioButton_Checked(sender As Object, e As RoutedEventArgs) Handles blueRadioButton.Checked
        CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.Blue)
        myColorInfo = "Blue"
    End Sub
    Private Sub greenRadioButton_Checked(sender As Object, e As RoutedEventArgs) Handles greenRadioButton.Checked
        CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.Green)
        myColorInfo = "Green"
    End Sub
    Private Sub whiteRadioButton_Checked(sender As Object, e As RoutedEventArgs) Handles whiteRadioButton.Checked
        CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.White)
        myColorInfo = "White"
    End Sub
    Private Sub goldRadioButton_Checked(sender As Object, e As RoutedEventArgs) Handles goldRadioButton.Checked
        ' Gold maps to Colors.Yellow and stores "Yellow", the name the loader matches on the next
        ' visit.
        CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.Yellow)
        myColorInfo = "Yellow"
    End Sub


    Private Sub CountdownControl1_CountdownComplete(sender As Object, e As RoutedEventArgs) Handles CountdownControl1.CountdownComplete
        ' Hides the countdown once it finishes; nothing shows it again.
        CountdownControl1.Visibility = Windows.UI.Xaml.Visibility.Collapsed
    End Sub

    Protected Overrides Async Sub OnNavigatedTo(e As Windows.UI.Xaml.Navigation.NavigationEventArgs)

        Dim myFile As String
        Dim XMLvalues As XElement
        Dim fileNameTobeRead As String = "myColor.xml"
        Dim folder As StorageFolder
        Dim files As IReadOnlyList(Of StorageFile)
        Dim myStorageFile As StorageFile
        Dim myStream As Windows.Storage.Streams.IRandomAccessStream
        Dim myFolder As StorageFolder
        Dim result As String

        ' GetParentFolder 
        folder = KnownFolders.DocumentsLibrary

        ' OpenIfExists creates the folder on first run and reuses it afterwards, so no collision
        ' error is raised.
        myFolder = Await folder.CreateFolderAsync("XML", CreationCollisionOption.OpenIfExists)

        ' Read content of the XML folder
        files = Await myFolder.GetFilesAsync()

        ' Get out if there are no files in the XML folder
        If files.Count = 0 Then
            ' Leaving here skips the timer start, so the text keeps its default foreground and no
            ' clock ticks.
            Exit Sub
        End If

        ' A missing Color element makes Element return Nothing, so .Value throws into the
        ' empty Catch and the default foreground stays. So does a missing myColor.xml, which
        ' GetFileAsync throws for.
        Try
            'Check to see if existing setting file is present
            myStorageFile = Await myFolder.GetFileAsync(fileNameTobeRead)

            ' choose and open the file to be read
            For Each item In files
                If item Is myStorageFile Then
                    myFile = item.Name
                End If
            Next

            myStream = Await myStorageFile.OpenAsync(FileAccessMode.Read)

            Using myStreamReader As New StreamReader(myStream.AsStreamForRead)
                result = myStreamReader.ReadToEnd()
                XMLvalues = XElement.Parse(result)
                ' The timer is restarted on each successful load. Each Tick sets the text to the
                ' current time and replays the cascading animation, so with a one-second interval
                ' the display changes once a second.
                myTimer.Interval = TimeSpan.FromSeconds(1)
                myTimer.Start()
                AddHandler myTimer.Tick, Sub()
                                             CascadingTextBlock1.AnimateOnLoaded = True
                                             CascadingTextBlock1.Text = DateTime.Now.ToString
                                             CascadingTextBlock1.BeginCascadingTransitionAsync()
                                         End Sub

                ' Each branch compares the whole element text. A value matching none of the five
                ' names leaves both the foreground and myColorInfo unchanged.
                If XMLvalues.Element("Color").Value = "Red" Then
                    CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.Red)
                    myColorInfo = "Red"
                End If

                If XMLvalues.Element("Color").Value = "Blue" Then
                    CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.Blue)
                    myColorInfo = "Blue"
                End If

                If XMLvalues.Element("Color").Value = "Green" Then
                    CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.Green)
                    myColorInfo = "Green"
                End If

                If XMLvalues.Element("Color").Value = "White" Then
                    CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.White)
                    myColorInfo = "White"
                End If

                If XMLvalues.Element("Color").Value = "Yellow" Then
                    CascadingTextBlock1.Foreground = New SolidColorBrush(Windows.UI.Colors.Yellow)
                    myColorInfo = "Yellow"
                End If

            End Using
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Produces the same shape the loader reads. For example, after choosing blue it writes
    ''' &lt;ColorInfo&gt;&lt;Color&gt;Blue&lt;/Color&gt;&lt;/ColorInfo&gt;, which
    ''' Element("Color").Value turns back into "Blue".
    ''' </summary>
    Private Async Sub saveButton_Click(sender As Object, e As RoutedEventArgs) Handles saveButton.Click
        Dim XMLvalues As XElement
        Dim valuesString As String

        'Save to XML file
        XMLvalues = <ColorInfo><Color><%= myColorInfo %></Color></ColorInfo>
        valuesString = XMLvalues.ToString()

        ' Create new file with values saved
        Dim sf As StorageFolder = Await KnownFolders.DocumentsLibrary.CreateFolderAsync("XML", CreationCollisionOption.OpenIfExists)
        ' ReplaceExisting overwrites any earlier file, so only the latest choice is kept.
        Dim file As StorageFile = Await sf.CreateFileAsync("myColor.xml", CreationCollisionOption.ReplaceExisting)
        Using stream = Await file.OpenAsync(Windows.Storage.FileAccessMode.ReadWrite)
            Dim dataWriter As New Windows.Storage.Streams.DataWriter(stream)
            ' UTF-8 output is read back by the StreamReader in OnNavigatedTo.
            dataWriter.UnicodeEncoding = Windows.Storage.Streams.UnicodeEncoding.Utf8
            dataWriter.WriteString(valuesString)
            ' StoreAsync commits the writer's buffered bytes to the stream; without it the file
            ' would stay empty.
            Await dataWriter.StoreAsync()
        End Using

        ' Runs only after the write has been awaited, so the panel closes once the save has
        ' finished.
        StackPanel1.Visibility = Windows.UI.Xaml.Visibility.Collapsed

    End Sub
End Class

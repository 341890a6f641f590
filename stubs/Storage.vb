' Stand-in for the Windows Runtime's Windows.Storage on real folders: the documents library is
' Documents under HOME. Each call returns a finished Task.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text
Imports Windows.Storage.Streams

Namespace Windows.Storage
    Public Enum CreationCollisionOption
        ReplaceExisting
        OpenIfExists
    End Enum

    Public Enum FileAccessMode
        Read
        ReadWrite
    End Enum

    Public NotInheritable Class KnownFolders
        Public Shared ReadOnly Property DocumentsLibrary As StorageFolder
            Get
                Return New StorageFolder(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "Documents"))
            End Get
        End Property
    End Class

    ' The folder is created when missing, so CreateFolderAsync opens or creates it (OpenIfExists).
    Public NotInheritable Class StorageFolder
        Private ReadOnly folderPath As String

        Friend Sub New(folderPath As String)
            Me.folderPath = Directory.CreateDirectory(folderPath).FullName
        End Sub

        Public Function GetFilesAsync() As Task(Of IReadOnlyList(Of StorageFile))
            Return Task.FromResult(Of IReadOnlyList(Of StorageFile))(Directory.GetFiles(folderPath).Select(Function(f) New StorageFile(f)).ToList())
        End Function

        ''' <summary>
        ''' The options argument is ignored, so ReplaceExisting also keeps an existing folder and
        ''' its files, unlike the Windows Runtime, which replaces the folder.
        ''' </summary>
        Public Function CreateFolderAsync(desiredName As String, options As CreationCollisionOption) As Task(Of StorageFolder)
            Return Task.FromResult(New StorageFolder(Path.Combine(folderPath, desiredName)))
        End Function

        Public Function GetFileAsync(name As String) As Task(Of StorageFile)
            Dim filePath = Path.Combine(folderPath, name)
            If Not File.Exists(filePath) Then Throw New FileNotFoundException("The system cannot find the file specified.", filePath)
            Return Task.FromResult(New StorageFile(filePath))
        End Function

        ' ReplaceExisting: the file starts empty.
        Public Function CreateFileAsync(desiredName As String, options As CreationCollisionOption) As Task(Of StorageFile)
            ' The options argument is ignored: even OpenIfExists empties an existing file here,
            ' unlike the Windows Runtime, which opens it with its contents kept.
            Dim filePath = Path.Combine(folderPath, desiredName)
            File.WriteAllBytes(filePath, {})
            Return Task.FromResult(New StorageFile(filePath))
        End Function
    End Class

    Public NotInheritable Class StorageFile
        Private ReadOnly filePath As String
        Public ReadOnly Property Name As String

        Friend Sub New(filePath As String)
            Me.filePath = filePath
            Name = Path.GetFileName(filePath)
        End Sub

        Public Function OpenAsync(accessMode As FileAccessMode) As Task(Of IRandomAccessStream)
            Return Task.FromResult(Of IRandomAccessStream)(New FileRandomAccessStream(filePath, If(accessMode = FileAccessMode.Read, FileAccess.Read, FileAccess.ReadWrite)))
        End Function
    End Class
End Namespace

Namespace Windows.Storage.Streams
    Public Interface IRandomAccessStream
        Inherits IDisposable
    End Interface

    Friend NotInheritable Class FileRandomAccessStream
        Inherits FileStream
        Implements IRandomAccessStream

        Friend Sub New(filePath As String, access As FileAccess)
            MyBase.New(filePath, FileMode.Open, access)
        End Sub
    End Class

    Public Enum UnicodeEncoding
        Utf8
        Utf16LE
        Utf16BE
    End Enum

    ' WriteString only buffers; StoreAsync writes the buffer out in UnicodeEncoding.
    Public NotInheritable Class DataWriter
        Private ReadOnly output As Stream
        Private ReadOnly buffer As New StringBuilder
        Public Property UnicodeEncoding As UnicodeEncoding

        Public Sub New(outputStream As IRandomAccessStream)
            output = outputStream
        End Sub

        Public Sub WriteString(value As String)
            buffer.Append(value)
        End Sub

        Public Function StoreAsync() As Task
            Dim bytes = {Encoding.UTF8, Encoding.Unicode, Encoding.BigEndianUnicode}(UnicodeEncoding).GetBytes(buffer.ToString())
            output.Write(bytes, 0, bytes.Length)
            output.Flush()
            buffer.Clear()
            Return Task.CompletedTask
        End Function
    End Class
End Namespace

Namespace System.IO
    Public Module WindowsRuntimeStreamExtensions
        <Extension>
        Public Function AsStreamForRead(windowsRuntimeStream As IRandomAccessStream) As Stream
            ' Returns the object itself, not a wrapping stream; this works because the stub's
            ' stream is itself a FileStream.
            Return windowsRuntimeStream
        End Function
    End Module
End Namespace

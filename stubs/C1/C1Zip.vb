' Stand-in for ComponentOne C1.C1Zip (a zip library that can't be had): the members the program
' calls, over DotNetZip (Ionic.Zip). As in C1Zip, Create/Open name the zip file, every Add writes
' it at once (the entry named as the file, without its folder, encrypted with the Password set
' before), and Extract(index) writes an entry into the zip file's own folder.
Imports System.IO
Imports Ionic.Zip

Namespace C1.C1Zip

    Public Class C1ZipFile

        Private m_Path As String

        Public Property Password As String = String.Empty
        Public ReadOnly Property Entries As C1ZipEntryCollection

        Public Sub New()
            Entries = New C1ZipEntryCollection(Me)
        End Sub

        ''' <summary>Makes a new, empty zip file.</summary>
        Public Sub Create(fileName As String)
            m_Path = fileName
            Using zip As New ZipFile()
                zip.Save(fileName)
            End Using
        End Sub

        Public Sub Open(fileName As String)
            If Not File.Exists(fileName) Then Throw New FileNotFoundException("zip file not found", fileName)
            m_Path = fileName
        End Sub

        Public Sub Close()
        End Sub

        Friend ReadOnly Property FilePath As String
            Get
                Return m_Path
            End Get
        End Property

        Friend Function Read() As ZipFile
            Dim zip = ZipFile.Read(m_Path)
            If Not String.IsNullOrEmpty(Password) Then zip.Password = Password
            Return zip
        End Function

    End Class

    Public Class C1ZipEntryCollection
        Implements IEnumerable

        Private ReadOnly m_Owner As C1ZipFile

        Friend Sub New(owner As C1ZipFile)
            m_Owner = owner
        End Sub

        Public Sub Add(fileName As String)
            Add(New String() {fileName})
        End Sub

        Public Sub Add(fileNames As String())
            Using zip = m_Owner.Read()
                For Each name In fileNames
                    zip.UpdateFile(name, String.Empty)
                Next
                zip.Save()
            End Using
        End Sub

        ''' <summary>Adds the files of the folder that match the pattern, named by their path inside it.</summary>
        Public Sub AddFolder(folder As String, searchPattern As String, includeSubfolders As Boolean)
            Using zip = m_Owner.Read()
                For Each name In Directory.GetFiles(folder, searchPattern, If(includeSubfolders, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                    zip.UpdateFile(name, Path.GetDirectoryName(name).Substring(folder.TrimEnd("\"c, "/"c).Length))
                Next
                zip.Save()
            End Using
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Names().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As C1ZipEntry
            Get
                Return New C1ZipEntry(m_Owner, Names()(index))
            End Get
        End Property

        ''' <summary>Index of the entry of that name (case ignored), or -1.</summary>
        Public Function IndexOf(fileName As String) As Integer
            Return Names().FindIndex(Function(n) String.Equals(n, fileName, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Writes the entry into the zip file's folder.</summary>
        Public Sub Extract(index As Integer)
            Using zip = m_Owner.Read()
                zip(index).Extract(Path.GetDirectoryName(Path.GetFullPath(m_Owner.FilePath)), ExtractExistingFileAction.OverwriteSilently)
            End Using
        End Sub

        ''' <summary>Writes every entry into the folder (made when missing).</summary>
        Public Sub ExtractFolder(folder As String)
            Directory.CreateDirectory(folder)
            Using zip = m_Owner.Read()
                zip.ExtractAll(folder, ExtractExistingFileAction.OverwriteSilently)
            End Using
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Names().Select(Function(n) New C1ZipEntry(m_Owner, n)).GetEnumerator()
        End Function

        Private Function Names() As List(Of String)
            Using zip = ZipFile.Read(m_Owner.FilePath)
                Dim list As New List(Of String)
                For i = 0 To zip.Count - 1
                    list.Add(zip(i).FileName)
                Next
                Return list
            End Using
        End Function

    End Class

    Public Class C1ZipEntry

        Private ReadOnly m_Owner As C1ZipFile

        Friend Sub New(owner As C1ZipFile, fileName As String)
            m_Owner = owner
            Me.FileName = fileName
        End Sub

        Public ReadOnly Property FileName As String

        ''' <summary>The entry's content, read whole (the stream outlives the zip file's Close).</summary>
        Public Function OpenReader() As Stream
            Dim content As New MemoryStream()
            Using zip = m_Owner.Read()
                zip(FileName).Extract(content)
            End Using
            content.Position = 0
            Return content
        End Function

    End Class

End Namespace

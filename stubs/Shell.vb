' Stand-in for the Windows shell's Shell.Application COM object, which this machine, having no COM,
' lacks: CreateObject("Shell.Application") finds this class by its ProgId. A folder or a .zip file is
' seen as a Shell32.Folder, and the work is done with System.IO.Compression.
Imports System.IO.Compression
Imports System.Runtime.InteropServices

Namespace Shell32
    <ProgId("Shell.Application")>
    Public Class Shell
        Public Function [NameSpace](vDir As Object) As Folder
            Return New PathFolder(CStr(vDir))
        End Function
    End Class

    ''' <summary>A folder on disk, or a .zip file whose entries at the top are its Items.</summary>
    Public Class PathFolder
        Implements Folder

        Private ReadOnly folderPath As String

        Public Sub New(folderPath As String)
            Me.folderPath = folderPath
        End Sub

        Public ReadOnly Property Title As String Implements Folder.Title
            Get
                Return Path.GetFileName(folderPath)
            End Get
        End Property

        Public Function Items() As FolderItems Implements Folder.Items
            Using zip As ZipArchive = ZipFile.OpenRead(folderPath)
                Return New ZipItems(zip.Entries.Select(Function(entry) entry.FullName.Split("/"c)(0)).Distinct().
                                    Select(Function(name) New ZipItem(folderPath, name)).ToList())
            End Using
        End Function

        ''' <summary>Writes the items, with all that lies under them, into this folder, overwriting.</summary>
        Public Sub CopyHere(vItem As Object, vOptions As Object) Implements Folder.CopyHere
            For Each item As ZipItem In CType(vItem, FolderItems)
                Using zip As ZipArchive = ZipFile.OpenRead(item.ZipPath)
                    For Each entry As ZipArchiveEntry In zip.Entries
                        If entry.FullName.Split("/"c)(0) <> item.Name Then Continue For
                        Dim target As String = Path.Combine(folderPath, entry.FullName)
                        Directory.CreateDirectory(Path.GetDirectoryName(target))
                        If entry.Name <> "" Then entry.ExtractToFile(target, True)
                    Next
                End Using
            Next
        End Sub
    End Class

    Public Class ZipItems
        Implements FolderItems

        Private ReadOnly list As List(Of ZipItem)

        Public Sub New(list As List(Of ZipItem))
            Me.list = list
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements FolderItems.GetEnumerator, IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class ZipItem
        Implements FolderItem

        Public ReadOnly ZipPath As String

        Public Sub New(zipPath As String, name As String)
            Me.ZipPath = zipPath
            Me.Name = name
        End Sub

        Public Property Name As String Implements FolderItem.Name
    End Class
End Namespace

' Stands in for the Windows shell's COM automation (Shell32, "Microsoft Shell Controls And
' Automation") as SELNENEX uses it to unpack a .zip: Shell.NameSpace, Folder.Items, Folder.CopyHere.
Imports System.IO
Imports System.IO.Compression

Namespace Global.Shell32

    Public Class Shell
        ' A folder for a directory or a .zip file; Nothing when there is none at the path.
        Public Function [NameSpace](vDir As Object) As Folder
            Dim p = CStr(vDir)
            If Directory.Exists(p) OrElse (File.Exists(p) AndAlso p.EndsWith(".zip", StringComparison.OrdinalIgnoreCase)) Then
                Return New Folder(p)
            End If
            Return Nothing
        End Function
    End Class

    Public Class Folder
        Friend ReadOnly Path As String

        Friend Sub New(path As String)
            Me.Path = path
        End Sub

        ' The zip's entries (SELNENEX lists only a .zip folder's items).
        Public Function Items() As FolderItems
            Dim result As New FolderItems(Me)
            Using zip = ZipFile.OpenRead(Path)
                result.Names.AddRange(zip.Entries.Select(Function(e) e.FullName))
            End Using
            Return result
        End Function

        ' Extracts the items into this folder, keeping their relative paths. Existing files are
        ' overwritten, as with option 16 ("Yes to all"), the only one callers pass.
        Public Sub CopyHere(vItem As Object, Optional vOptions As Object = Nothing)
            Dim items = CType(vItem, FolderItems)
            Using zip = ZipFile.OpenRead(items.Source.Path)
                For Each name In items.Names
                    Dim dest = IO.Path.Combine(Path, name.Replace("\"c, "/"c))
                    If name.EndsWith("/") OrElse name.EndsWith("\") Then
                        Directory.CreateDirectory(dest)
                        Continue For
                    End If
                    Directory.CreateDirectory(IO.Path.GetDirectoryName(dest))
                    zip.GetEntry(name).ExtractToFile(dest, True)
                Next
            End Using
        End Sub
    End Class

    Public Class FolderItems
        Friend ReadOnly Source As Folder
        Friend ReadOnly Names As New List(Of String)

        Friend Sub New(source As Folder)
            Me.Source = source
        End Sub
    End Class

End Namespace

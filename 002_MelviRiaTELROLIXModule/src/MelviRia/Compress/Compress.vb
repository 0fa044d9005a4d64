Imports System.IO
Imports ICSharpCode.SharpZipLib.Tar

Namespace Global.MelviRia.Compress
''' <summary>
''' Tar 打包与解包（由 SharpZipLib 完成）
''' </summary>
Public Class Compress

    ''' <summary>
    ''' 将 dirPath 下的文件夹与文件加入列表，条目名为 entryPrefix/相对路径
    ''' </summary>
    Public Shared Sub FillFileList(ByVal fileList As List(Of String), ByVal dirPath As String, ByVal entryPrefix As String)
        ' The directory's own entry, marked by the trailing slash, is added before its contents.
        ' Subdirectories are then listed recursively before the files, so prefix "p" over a folder
        ' with subfolder "a" and file "b.txt" gives "p/", "p/a/", then a's contents, then
        ' "p/b.txt".
        fileList.Add($"{entryPrefix}/")
        For Each subDir In Directory.GetDirectories(dirPath)
            FillFileList(fileList, subDir, $"{entryPrefix}/{Path.GetFileName(subDir)}")
        Next
        For Each file In Directory.GetFiles(dirPath)
            fileList.Add($"{entryPrefix}/{Path.GetFileName(file)}")
        Next
    End Sub

    ''' <summary>
    ''' 把列表中的条目（相对 baseDir 的路径）打包为 tarPath
    ''' </summary>
    Public Shared Sub TarFiles(ByVal fileList As List(Of String), ByVal tarPath As String, ByVal baseDir As String)
        Using stream As FileStream = File.Create(tarPath)
            Using archive As TarArchive = TarArchive.CreateOutputTarArchive(stream, Text.Encoding.UTF8)
                For Each entryName In fileList
                    ' The trailing slash is trimmed to find the real path on disk. Name is then
                    ' set back to the list entry, so the archive stores the relative name rather
                    ' than a name taken from the disk path.
                    Dim entry As TarEntry = TarEntry.CreateEntryFromFile(Path.Combine(baseDir, entryName.TrimEnd("/"c)))
                    entry.Name = entryName
                    ' False means no recursion, because FillFileList already lists each
                    ' directory's contents as separate entries.
                    archive.WriteEntry(entry, False)
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' 将 tarPath 解包到 dirPath
    ''' </summary>
    Public Shared Sub TarExtractToDirectory(ByVal tarPath As String, ByVal dirPath As String)
        Using stream As FileStream = File.OpenRead(tarPath)
            Using archive As TarArchive = TarArchive.CreateInputTarArchive(stream, Text.Encoding.UTF8)
                ' Entries are recreated under dirPath by their stored relative names.
                archive.ExtractContents(dirPath)
            End Using
        End Using
    End Sub

End Class
End Namespace

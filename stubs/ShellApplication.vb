' Stand-in for the Windows shell's Shell.Application object, which Mono cannot create through COM.
' It holds only what modZipImagePdf_Convert.ExtractZip_Image and Now_Temp_Image_Get_for_PDF call:
' NameSpace of a ZIP file, of a folder inside it (as an item's Path gives it) or of a plain
' folder; Items of the ZIP folders; an item's Path, Name and IsFolder; and CopyHere, which writes
' the item's file into the folder. System.IO.Compression does the ZIP work.
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("Shell.Application")>
Public Class ShellApplication
    Public Function [NameSpace](ByVal vDir As Object) As Object
        Return New ShellFolder(CStr(vDir))
    End Function
End Class

Public Class ShellFolder
    Private ReadOnly folder_Path As String
    ' The ZIP file that holds this folder, and the folder's entry prefix in it ("" at its top).
    Private ReadOnly zip_Path As String = Nothing
    Private ReadOnly entry_Prefix As String = ""

    Public Sub New(ByVal folder As String)
        folder_Path = folder
        Dim p As String = folder
        Do While Not String.IsNullOrEmpty(p) AndAlso Not File.Exists(p)
            p = Path.GetDirectoryName(p)
        Loop
        If Not String.IsNullOrEmpty(p) Then
            zip_Path = p
            entry_Prefix = folder.Substring(p.Length).Replace("\", "/").Trim("/"c)
            If entry_Prefix <> "" Then entry_Prefix &= "/"
        End If
    End Sub

    ''' <summary>
    ''' The files and folders one level below this folder of the ZIP file. A folder is listed once,
    ''' whether the ZIP file holds an entry for it or only for the files in it.
    ''' </summary>
    Public Function Items() As Object
        Dim list As New List(Of ShellFolderItem)
        Using zip As ZipArchive = ZipFile.OpenRead(zip_Path)
            For Each entry As ZipArchiveEntry In zip.Entries
                Dim name As String = entry.FullName.Replace("\", "/")
                If Not name.StartsWith(entry_Prefix) OrElse name.Length = entry_Prefix.Length Then Continue For
                Dim rest As String = name.Substring(entry_Prefix.Length)
                Dim slash As Integer = rest.IndexOf("/"c)
                If slash < 0 Then
                    list.Add(New ShellFolderItem(Path.Combine(folder_Path, rest), rest, False, zip_Path, entry.FullName))
                Else
                    Dim folder As String = rest.Substring(0, slash)
                    If Not list.Exists(Function(item) item.IsFolder AndAlso item.Name = folder) Then
                        list.Add(New ShellFolderItem(Path.Combine(folder_Path, folder), folder, True, zip_Path, Nothing))
                    End If
                End If
            Next
        End Using
        Return list
    End Function

    ''' <summary>
    ''' Writes the item's file into this folder under the item's Name, replacing a file of that
    ''' name; with FOF_RENAMEONCOLLISION (&amp;H8) in the options the copy gets a numbered name,
    ''' "name (2).ext" and so on, instead. The other options only quiet the shell's dialogs.
    ''' </summary>
    Public Sub CopyHere(ByVal vItem As Object, Optional ByVal vOptions As Object = Nothing)
        Dim item As ShellFolderItem = CType(vItem, ShellFolderItem)
        Dim target As String = Path.Combine(folder_Path, item.Name)
        Dim n As Integer = 1
        Do While (CInt(vOptions) And &H8) <> 0 AndAlso File.Exists(target)
            n += 1
            target = Path.Combine(folder_Path, Path.GetFileNameWithoutExtension(item.Name) & " (" & n & ")" & Path.GetExtension(item.Name))
        Loop
        Using zip As ZipArchive = ZipFile.OpenRead(item.Zip_Path)
            zip.GetEntry(item.Entry_Name).ExtractToFile(target, True)
        End Using
    End Sub
End Class

Public Class ShellFolderItem
    Public ReadOnly Property Path As String
    Public ReadOnly Property Name As String
    Public ReadOnly Property IsFolder As Boolean
    Friend ReadOnly Zip_Path As String
    Friend ReadOnly Entry_Name As String

    Friend Sub New(ByVal item_Path As String, ByVal item_Name As String, ByVal folder As Boolean, ByVal zip As String, ByVal entry As String)
        Path = item_Path
        Name = item_Name
        IsFolder = folder
        Zip_Path = zip
        Entry_Name = entry
    End Sub
End Class

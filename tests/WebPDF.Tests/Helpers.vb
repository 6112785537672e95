' Module state is shared, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
    Public Function New_Temp_Dir() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "WebPDF.Tests", Guid.NewGuid().ToString("N"))).FullName
    End Function

    Public Function Make_Image(ByVal image_Path As String, ByVal w As Integer, ByVal h As Integer, ByVal format As Imaging.ImageFormat) As String
        Using bmp As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            bmp.Save(image_Path, format)
        End Using
        Return image_Path
    End Function

    ''' <summary>
    ''' A ZIP file with an image of the given width, 10 pixels high, under each name; a .jpg name
    ''' gets a JPEG, any other a PNG.
    ''' </summary>
    Public Function Make_Zip(ByVal zip_Path As String, ByVal ParamArray entries As (Name As String, Width As Integer)()) As String
        Using zip As New Compression.ZipArchive(File.Create(zip_Path), Compression.ZipArchiveMode.Create)
            For Each entry In entries
                Using s As Stream = zip.CreateEntry(entry.Name).Open()
                    Using bmp As New Bitmap(entry.Width, 10)
                        bmp.Save(s, If(entry.Name.EndsWith(".jpg"), Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
                    End Using
                End Using
            Next
        End Using
        Return zip_Path
    End Function

    ''' <summary>
    ''' Page count and the images' sizes, in page order, as "WxH".
    ''' </summary>
    Public Function Pdf_Pages(ByVal pdf_Path As String) As String()
        Dim pdf As String = System.Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(pdf_Path))
        Assert.StartsWith("%PDF-1.", pdf)
        Assert.EndsWith("%%EOF" & vbCrLf, pdf)
        Dim sizes As New List(Of String)
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(pdf, "/Width (\d+) /Height (\d+)")
            sizes.Add(m.Groups(1).Value & "x" & m.Groups(2).Value)
        Next
        Assert.Contains("/Count " & sizes.Count & vbCrLf, pdf)
        Return sizes.ToArray()
    End Function
End Module

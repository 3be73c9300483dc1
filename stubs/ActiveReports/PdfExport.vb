' Plain stand-in for the DataDynamics.ActiveReports report engine (which cannot be had here).
' PdfExport: writes a minimal PDF, one page per report page, each page its rendered image
' embedded as a JPEG (DCTDecode) image XObject.

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>
    ''' Each page is written as one JPEG picture of its 100 dpi rendering, so the PDF holds no text
    ''' that can be selected or searched. The ActiveReports PdfExport, by contrast, writes the
    ''' report's text and lines as PDF page content.
    ''' </summary>
    Public Class PdfExport

        Public Sub Export(doc As Global.DataDynamics.ActiveReports.Document.Document, fileName As String)
            Dim n = doc.Pages.Count
            Dim offsets As New List(Of Long)
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                Dim put = Sub(s As String)
                              Dim b = Encoding.ASCII.GetBytes(s)
                              fs.Write(b, 0, b.Length)
                          End Sub
                Dim startObj = Sub()
                                   offsets.Add(fs.Position)
                                   put(offsets.Count.ToString() & " 0 obj" & vbLf)
                               End Sub
                put("%PDF-1.4" & vbLf)
                fs.Write({37, 226, 227, 207, 211, 10}, 0, 6)   ' "%âãÏÓ" binary marker line

                ' 1 catalog, 2 page tree, then for page i: 3+3i page, 4+3i contents, 5+3i image.
                startObj()
                put("<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj" & vbLf)
                startObj()
                Dim kids = String.Join(" ", Enumerable.Range(0, n).Select(Function(i) (3 + 3 * i).ToString() & " 0 R"))
                put("<< /Type /Pages /Kids [" & kids & "] /Count " & n & " >>" & vbLf & "endobj" & vbLf)

                For i = 0 To n - 1
                    Dim pg = doc.Pages(i)
                    Dim w = Pt(pg.Width)
                    Dim h = Pt(pg.Height)
                    Dim jpeg As Byte(), pw As Integer, ph As Integer
                    Using bmp = doc.GetPageImage(i)
                        pw = bmp.Width
                        ph = bmp.Height
                        jpeg = ToJpeg(bmp)
                    End Using
                    startObj()
                    put("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & w & " " & h & "] /Resources << /XObject << /Im0 " &
                        (5 + 3 * i) & " 0 R >> >> /Contents " & (4 + 3 * i) & " 0 R >>" & vbLf & "endobj" & vbLf)
                    Dim content = "q " & w & " 0 0 " & h & " 0 0 cm /Im0 Do Q" & vbLf
                    startObj()
                    put("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & "endstream" & vbLf & "endobj" & vbLf)
                    startObj()
                    put("<< /Type /XObject /Subtype /Image /Width " & pw & " /Height " & ph &
                        " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & jpeg.Length & " >>" & vbLf & "stream" & vbLf)
                    fs.Write(jpeg, 0, jpeg.Length)
                    put(vbLf & "endstream" & vbLf & "endobj" & vbLf)
                Next

                Dim xref = fs.Position
                Dim sb As New StringBuilder()
                sb.Append("xref" & vbLf & "0 " & (offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each o In offsets
                    sb.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                sb.Append("trailer" & vbLf & "<< /Size " & (offsets.Count + 1) & " /Root 1 0 R >>" & vbLf)
                sb.Append("startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
                put(sb.ToString())
            End Using
        End Sub

        Private Shared Function Pt(inches As Single) As String
            Return (Math.Round(inches * 72.0, 2)).ToString(CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ToJpeg(bmp As Bitmap) As Byte()
            Using ms As New MemoryStream()
                Dim codec = ImageCodecInfo.GetImageEncoders().FirstOrDefault(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
                If codec Is Nothing Then
                    bmp.Save(ms, ImageFormat.Jpeg)
                Else
                    Using ps As New EncoderParameters(1)
                        ps.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 90L)
                        bmp.Save(ms, codec, ps)
                    End Using
                End If
                Return ms.ToArray()
            End Using
        End Function
    End Class

End Namespace

' Plain stand-in for the DataDynamics.ActiveReports report engine (which cannot be had here).
' Document: the laid-out pages of a run, their rendering to bitmaps, and Print. The printer is
' a device, so Print writes each page as a PNG file to <program folder>/PRINTER/<printer name>/.

Namespace DataDynamics.ActiveReports.Document

    Public Enum PageItemKind
        Fill
        Line
        Text
    End Enum

    ''' <summary>One thing drawn on a page; coordinates in inches from the page's top left corner.</summary>
    Public Class PageItem
        Public Property Kind As PageItemKind
        Public Property X As Single
        Public Property Y As Single
        ''' <summary>Width and height; for a line, the offset to its end point.</summary>
        Public Property W As Single
        Public Property H As Single
        Public Property Color As Color = Color.Black
        Public Property Text As String = ""
        Public Property FontSize As Single = 8.0F
        Public Property Bold As Boolean
        Public Property Alignment As TextAlignment
    End Class

    Public Class Page
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single
        Public ReadOnly Property Items As List(Of PageItem) = New List(Of PageItem)()

        Public Sub New(width As Single, height As Single)
            Me.Width = width
            Me.Height = height
        End Sub

        Public Sub AddFill(x As Single, y As Single, w As Single, h As Single, c As Color)
            Items.Add(New PageItem With {.Kind = PageItemKind.Fill, .X = x, .Y = y, .W = w, .H = h, .Color = c})
        End Sub

        Public Sub AddLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            Items.Add(New PageItem With {.Kind = PageItemKind.Line, .X = x1, .Y = y1, .W = x2 - x1, .H = y2 - y1})
        End Sub

        Public Sub AddText(x As Single, y As Single, w As Single, h As Single, text As String, fontSize As Single, bold As Boolean, align As TextAlignment)
            Items.Add(New PageItem With {.Kind = PageItemKind.Text, .X = x, .Y = y, .W = w, .H = h,
                      .Text = If(text, ""), .FontSize = fontSize, .Bold = bold, .Alignment = align})
        End Sub

        ''' <summary>Every text on the page, top to bottom and left to right (handy for checks).</summary>
        Public Function GetTexts() As List(Of String)
            Return Items.Where(Function(i) i.Kind = PageItemKind.Text AndAlso i.Text <> "").
                OrderBy(Function(i) i.Y).ThenBy(Function(i) i.X).Select(Function(i) i.Text).ToList()
        End Function
    End Class

    Public Class Document
        ''' <summary>Pixels per inch of GetPageImage.</summary>
        Public Const Dpi As Integer = 100
        Public ReadOnly Property Pages As List(Of Page) = New List(Of Page)()

        Private Shared sFamily As FontFamily

        Private Shared Function Family() As FontFamily
            If sFamily Is Nothing Then
                Try
                    sFamily = New FontFamily("IPAGothic")
                Catch ex As ArgumentException
                    sFamily = FontFamily.GenericSansSerif
                End Try
            End If
            Return sFamily
        End Function

        ''' <summary>Renders page index (0-based) at 100 dpi on white.</summary>
        Public Function GetPageImage(index As Integer) As Bitmap
            Dim pg = Pages(index)
            Dim bmp As New Bitmap(CInt(pg.Width * Dpi), CInt(pg.Height * Dpi), PixelFormat.Format32bppArgb)
            bmp.SetResolution(Dpi, Dpi)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                For Each it In pg.Items
                    Dim r As New RectangleF(it.X * Dpi, it.Y * Dpi, it.W * Dpi, it.H * Dpi)
                    Select Case it.Kind
                        Case PageItemKind.Fill
                            Using br As New SolidBrush(it.Color)
                                g.FillRectangle(br, r)
                            End Using
                        Case PageItemKind.Line
                            g.DrawLine(Pens.Black, r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                        Case PageItemKind.Text
                            If it.Text = "" OrElse r.Width <= 0 OrElse r.Height <= 0 Then Continue For
                            Using f As New Font(Family(), it.FontSize * Dpi / 72.0F, If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel),
                                  sf As New StringFormat(StringFormatFlags.NoWrap)
                                sf.Alignment = If(it.Alignment = TextAlignment.Center, StringAlignment.Center,
                                                  If(it.Alignment = TextAlignment.Right, StringAlignment.Far, StringAlignment.Near))
                                sf.LineAlignment = StringAlignment.Center
                                sf.Trimming = StringTrimming.None
                                g.SetClip(r)
                                g.DrawString(it.Text, f, Brushes.Black, r, sf)
                                g.ResetClip()
                            End Using
                    End Select
                Next
            End Using
            Return bmp
        End Function

        ''' <summary>
        ''' Prints every page: writes it as PNG to &lt;program folder&gt;/PRINTER/&lt;printerName, or
        ''' "default" when blank&gt;/&lt;yyyyMMddHHmmssfff&gt;_&lt;page, 3 digits&gt;.png.
        ''' </summary>
        Public Sub Print(printerName As String)
            Dim name = If(String.IsNullOrWhiteSpace(printerName), "default", printerName.Trim())
            For Each ch In Path.GetInvalidFileNameChars().Concat({"\"c, "/"c, ":"c})
                name = name.Replace(ch, "_"c)
            Next
            Dim dir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PRINTER", name)
            Directory.CreateDirectory(dir)
            Dim stamp = DateTime.Now.ToString("yyyyMMddHHmmssfff")
            For i = 0 To Pages.Count - 1
                Using bmp = GetPageImage(i)
                    bmp.Save(Path.Combine(dir, stamp & "_" & (i + 1).ToString("000") & ".png"), ImageFormat.Png)
                End Using
            Next
        End Sub
    End Class

End Namespace

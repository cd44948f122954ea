' Stands in for the file writers of the host's exporters and printers: a drawn page (a bitmap at a resolution) written
' as PNG, JPEG, BMP, TIFF or GIF through System.Drawing, as PDF through PDFsharp (the page image on a page of the
' page's size), and, where neither writes the format, the page image inside the nearest container: SVG (the image
' embedded as PNG), Encapsulated PostScript for EPS and AI (the image through FlateDecode), EMF (the image as one
' StretchDIBits record).

Namespace ESRI.ArcGIS.Output

    Public NotInheritable Class PageFormats

        Private Sub New()
        End Sub

        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        ''' <summary>Through a .NET stream, so that the file name is read as the framework reads it (libgdiplus would
        ''' take it as it is).</summary>
        Public Shared Sub WriteImage(page As Bitmap, fileName As String, format As ImageFormat, Optional jpegQuality As Integer = 100)
            Using fs = File.Create(fileName)
                If format Is ImageFormat.Jpeg Then
                    Dim codec = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
                    Using p As New EncoderParameters(1)
                        p.Param(0) = New EncoderParameter(Imaging.Encoder.Quality, CLng(Math.Max(0, Math.Min(100, jpegQuality))))
                        page.Save(fs, codec, p)
                    End Using
                Else
                    page.Save(fs, format)
                End If
            End Using
        End Sub

        Private Shared Function PngBytes(page As Bitmap) As Byte()
            Using ms As New MemoryStream()
                page.Save(ms, ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>The page's size in points (1/72 inch) at its resolution.</summary>
        Private Shared Function SizeInPoints(page As Bitmap) As SizeF
            Return New SizeF(page.Width / page.HorizontalResolution * 72, page.Height / page.VerticalResolution * 72)
        End Function

        Public Shared Sub WritePdf(page As Bitmap, fileName As String)
            Dim size = SizeInPoints(page)
            Using doc As New PdfSharp.Pdf.PdfDocument(), ms As New MemoryStream(PngBytes(page))
                Dim p = doc.AddPage()
                p.Width = PdfSharp.Drawing.XUnit.FromPoint(size.Width)
                p.Height = PdfSharp.Drawing.XUnit.FromPoint(size.Height)
                Using gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(p), img = PdfSharp.Drawing.XImage.FromStream(ms)
                    gfx.DrawImage(img, 0, 0, size.Width, size.Height)
                End Using
                doc.Save(fileName)
            End Using
        End Sub

        Public Shared Sub WriteSvg(page As Bitmap, fileName As String)
            Dim size = SizeInPoints(page)
            File.WriteAllText(fileName, String.Format(Inv,
                "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
                "<svg xmlns=""http://www.w3.org/2000/svg"" xmlns:xlink=""http://www.w3.org/1999/xlink"" width=""{0}pt"" height=""{1}pt"" viewBox=""0 0 {2} {3}"">" & vbLf &
                "<image width=""{2}"" height=""{3}"" xlink:href=""data:image/png;base64,{4}""/>" & vbLf & "</svg>" & vbLf,
                size.Width, size.Height, page.Width, page.Height, Convert.ToBase64String(PngBytes(page))))
        End Sub

        ''' <summary>The pixels as rows of R, G, B bytes, top row first.</summary>
        Private Shared Function RgbRows(page As Bitmap) As Byte()
            Dim data = page.LockBits(New Rectangle(0, 0, page.Width, page.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Try
                Dim row(data.Stride - 1) As Byte, rgb(page.Width * page.Height * 3 - 1) As Byte
                For y = 0 To page.Height - 1
                    Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, data.Stride)
                    For x = 0 To page.Width - 1
                        Dim o = (y * page.Width + x) * 3
                        rgb(o) = row(x * 3 + 2) : rgb(o + 1) = row(x * 3 + 1) : rgb(o + 2) = row(x * 3)
                    Next
                Next
                Return rgb
            Finally
                page.UnlockBits(data)
            End Try
        End Function

        ''' <summary>The bytes in the zlib format (RFC 1950) that PostScript's FlateDecode reads.</summary>
        Private Shared Function Zlib(bytes As Byte()) As Byte()
            Using ms As New MemoryStream()
                ms.WriteByte(&H78) : ms.WriteByte(&H9C)
                Using z As New DeflateStream(ms, CompressionLevel.Optimal, True)
                    z.Write(bytes, 0, bytes.Length)
                End Using
                Dim a As UInteger = 1, b As UInteger = 0
                For Each x In bytes
                    a = (a + x) Mod 65521UI : b = (b + a) Mod 65521UI
                Next
                Dim adler = (b << 16) Or a
                For shift = 24 To 0 Step -8
                    ms.WriteByte(CByte((adler >> shift) And &HFFUI))
                Next
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>An Encapsulated PostScript page (EPS, AI) holding the image at the page's size.</summary>
        Public Shared Sub WritePostScript(page As Bitmap, fileName As String)
            Dim size = SizeInPoints(page)
            Dim sb As New StringBuilder()
            sb.Append("%!PS-Adobe-3.0 EPSF-3.0").Append(vbLf)
            sb.AppendFormat(Inv, "%%BoundingBox: 0 0 {0} {1}" & vbLf & "%%HiResBoundingBox: 0 0 {2:0.###} {3:0.###}" & vbLf,
                            Math.Ceiling(size.Width), Math.Ceiling(size.Height), size.Width, size.Height)
            sb.Append("%%LanguageLevel: 3" & vbLf & "%%Pages: 1" & vbLf & "%%EndComments" & vbLf & "%%Page: 1 1" & vbLf)
            sb.AppendFormat(Inv, "gsave" & vbLf & "{0:0.###} {1:0.###} scale" & vbLf & "/DeviceRGB setcolorspace" & vbLf &
                            "<< /ImageType 1 /Width {2} /Height {3} /BitsPerComponent 8 /Decode [0 1 0 1 0 1] /ImageMatrix [{2} 0 0 -{3} 0 {3}]" & vbLf &
                            "   /DataSource currentfile /ASCIIHexDecode filter /FlateDecode filter >> image" & vbLf,
                            size.Width, size.Height, page.Width, page.Height)
            Dim data = Zlib(RgbRows(page))
            For i = 0 To data.Length - 1
                sb.Append(data(i).ToString("x2"))
                If i Mod 40 = 39 Then sb.Append(vbLf)
            Next
            sb.Append(">" & vbLf & "grestore" & vbLf & "showpage" & vbLf & "%%EOF" & vbLf)
            File.WriteAllText(fileName, sb.ToString(), Encoding.ASCII)
        End Sub

        ''' <summary>An enhanced metafile of three records: the header, the page image drawn by StretchDIBits (a 24-bit
        ''' bottom-up DIB), the end.</summary>
        Public Shared Sub WriteEmf(page As Bitmap, fileName As String)
            Dim w = page.Width, h = page.Height
            Dim data = page.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Dim stride = (w * 3 + 3) And Not 3
            Dim bits(stride * h - 1) As Byte
            Try
                For y = 0 To h - 1
                    Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, bits, (h - 1 - y) * stride, w * 3)
                Next
            Finally
                page.UnlockBits(data)
            End Try
            Dim blitSize = 80 + 40 + bits.Length, total = 88 + blitSize + 20
            Dim frameW = CInt(Math.Round(w / page.HorizontalResolution * 2540)), frameH = CInt(Math.Round(h / page.VerticalResolution * 2540))
            Using bw As New BinaryWriter(File.Create(fileName))
                ' EMR_HEADER: bounds (pixels), frame (0.01 mm), " EMF", version, bytes, records, handles, reserved,
                ' no description or palette, the reference device in pixels and millimetres.
                For Each v In {1, 88, 0, 0, w - 1, h - 1, 0, 0, frameW, frameH, &H464D4520, &H10000, total, 3}
                    bw.Write(v)
                Next
                bw.Write(CShort(1)) : bw.Write(CShort(0))
                For Each v In {0, 0, 0, w, h, frameW \ 100, frameH \ 100}
                    bw.Write(v)
                Next
                ' EMR_STRETCHDIBITS: bounds, destination and source, BITMAPINFO and bits offsets, DIB_RGB_COLORS, SRCCOPY,
                ' destination size; then the BITMAPINFOHEADER and the bits.
                For Each v In {&H51, blitSize, 0, 0, w - 1, h - 1, 0, 0, 0, 0, w, h, 80, 40, 120, bits.Length, 0, &HCC0020, w, h}
                    bw.Write(v)
                Next
                For Each v In {40, w, h}
                    bw.Write(v)
                Next
                bw.Write(CShort(1)) : bw.Write(CShort(24))
                For Each v In {0, bits.Length, CInt(page.HorizontalResolution / 0.0254), CInt(page.VerticalResolution / 0.0254), 0, 0}
                    bw.Write(v)
                Next
                bw.Write(bits)
                ' EMR_EOF
                For Each v In {&HE, 20, 0, 16, 20}
                    bw.Write(v)
                Next
            End Using
        End Sub
    End Class

End Namespace

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' Writes a page image as an enhanced metafile (.emf): the header, one StretchDIBits record holding
''' the page as a 24-bit device-independent bitmap at its physical size, and the end record. It takes
''' the place of gdi32's CopyEnhMetaFile, which is not there outside Windows, and of metafile recording
''' to a file, which GDI+ under Mono does not write.
''' </summary>
Friend NotInheritable Class EnhancedMetafileFile

    Private Const EMR_HEADER As Integer = 1
    Private Const EMR_EOF As Integer = 14
    Private Const EMR_STRETCHDIBITS As Integer = 81
    Private Const SRCCOPY As Integer = &HCC0020
    Private Const HeaderSize As Integer = 108
    Private Const StretchSize As Integer = 80
    Private Const BitmapInfoSize As Integer = 40
    Private Const EofSize As Integer = 20

    Private Sub New()
    End Sub

    Public Shared Sub Write(ByVal fileName As String, ByVal page As Image)
        ' A preview page without a resolution is drawn in hundredths of an inch, as the printer's page bounds.
        Dim dpiX As Single = If(page.HorizontalResolution > 0, page.HorizontalResolution, 100.0F)
        Dim dpiY As Single = If(page.VerticalResolution > 0, page.VerticalResolution, 100.0F)
        Using bitmap As New Bitmap(page.Width, page.Height, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(bitmap)
                g.Clear(Color.White)
                g.DrawImage(page, 0, 0, page.Width, page.Height)
            End Using
            Dim width As Integer = bitmap.Width
            Dim height As Integer = bitmap.Height
            Dim stride As Integer = (width * 3 + 3) And Not 3
            Dim bits(stride * height - 1) As Byte
            Dim data As BitmapData = bitmap.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Try
                ' Bottom-up rows, as a DIB with a positive height keeps them.
                For row As Integer = 0 To height - 1
                    Runtime.InteropServices.Marshal.Copy(IntPtr.Add(data.Scan0, row * data.Stride), bits, (height - 1 - row) * stride, width * 3)
                Next
            Finally
                bitmap.UnlockBits(data)
            End Try

            ' Physical size in 0.01 mm and in mm from the page's resolution.
            Dim widthMm As Double = width / dpiX * 25.4
            Dim heightMm As Double = height / dpiY * 25.4
            Dim stretchRecord As Integer = StretchSize + BitmapInfoSize + bits.Length
            Dim total As Integer = HeaderSize + stretchRecord + EofSize

            Using writer As New BinaryWriter(File.Create(fileName))
                ' Header
                writer.Write(EMR_HEADER) : writer.Write(HeaderSize)
                WriteRect(writer, 0, 0, width - 1, height - 1)
                WriteRect(writer, 0, 0, CInt(widthMm * 100), CInt(heightMm * 100))
                writer.Write(&H464D4520) ' " EMF"
                writer.Write(&H10000)
                writer.Write(total)
                writer.Write(3) ' records
                writer.Write(CShort(1)) : writer.Write(CShort(0)) ' handles, reserved
                writer.Write(0) : writer.Write(0) ' description
                writer.Write(0) ' palette entries
                writer.Write(width) : writer.Write(height) ' reference device in pixels
                writer.Write(CInt(Math.Round(widthMm))) : writer.Write(CInt(Math.Round(heightMm)))
                writer.Write(0) : writer.Write(0) : writer.Write(0) ' pixel format, OpenGL
                writer.Write(CInt(Math.Round(widthMm * 1000))) : writer.Write(CInt(Math.Round(heightMm * 1000)))
                ' StretchDIBits
                writer.Write(EMR_STRETCHDIBITS) : writer.Write(stretchRecord)
                WriteRect(writer, 0, 0, width - 1, height - 1)
                writer.Write(0) : writer.Write(0) ' destination
                writer.Write(0) : writer.Write(0) : writer.Write(width) : writer.Write(height) ' source
                writer.Write(StretchSize) : writer.Write(BitmapInfoSize)
                writer.Write(StretchSize + BitmapInfoSize) : writer.Write(bits.Length)
                writer.Write(0) ' DIB_RGB_COLORS
                writer.Write(SRCCOPY)
                writer.Write(width) : writer.Write(height) ' destination size
                ' BITMAPINFOHEADER
                writer.Write(BitmapInfoSize) : writer.Write(width) : writer.Write(height)
                writer.Write(CShort(1)) : writer.Write(CShort(24))
                writer.Write(0) : writer.Write(bits.Length)
                writer.Write(CInt(dpiX / 0.0254)) : writer.Write(CInt(dpiY / 0.0254))
                writer.Write(0) : writer.Write(0)
                writer.Write(bits)
                ' End of file
                writer.Write(EMR_EOF) : writer.Write(EofSize) : writer.Write(0) : writer.Write(16) : writer.Write(EofSize)
            End Using
        End Using
    End Sub

    Private Shared Sub WriteRect(ByVal writer As BinaryWriter, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
        writer.Write(left) : writer.Write(top) : writer.Write(right) : writer.Write(bottom)
    End Sub

End Class

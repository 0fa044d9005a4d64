Imports MelviRia.TELROLIXModule
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms

Namespace Global.MelviRia.ImageProcessor
Public Class ImageProcessor

    ''' <summary>
    ''' 获取图片Image
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetBitmapImage(ByVal path As String) As Image
        ' Reads the whole file into memory and decodes from a MemoryStream, so the file is closed
        ' when the Using ends while the image keeps its own stream. A file longer than
        ' Int32.MaxValue bytes makes the CType on the length throw OverflowException.
        Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)
            Dim byteLength As Int32 = CType(fs.Length, Int32)
            Dim bytes(byteLength - 1) As Byte
            fs.Read(bytes, 0, byteLength)
            fs.Close()
            Return Image.FromStream(New MemoryStream(bytes))
        End Using
    End Function

    ''' <summary>
    ''' 获取图片的二进制数据
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function ImagePathToBytes(ByVal path As String) As Byte()
        ' Returns the file's bytes as they are, without decoding them as an image.
        Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)
            Dim byteLength As Int32 = CType(fs.Length, Int32)
            Dim bytes(byteLength - 1) As Byte
            fs.Read(bytes, 0, byteLength)
            fs.Close()
            Return bytes
        End Using
    End Function

    ''' <summary>
    ''' 将image转换为字节数组  
    ''' </summary>
    ''' <param name="img"></param>
    ''' <returns></returns>
    Public Shared Function ImageToBytes(ByVal img As Image) As Byte()
        ' Nothing gives an empty array. Any other image is re-encoded as JPEG whatever its source
        ' format, so transparency is not kept.
        Dim ms As New MemoryStream()
        If img Is Nothing Then
            Return New Byte() {}
        End If
        img.Save(ms, ImageFormat.Jpeg)
        Return ms.ToArray()
    End Function

    ''' <summary>
    ''' 将二进制数组转换成image
    ''' </summary>
    ''' <param name="bytes"></param>
    ''' <returns></returns>
    Public Shared Function BytesToImage(ByVal bytes As Byte()) As Image
        ' A Nothing array throws ArgumentNullException here, before the Try. Bytes that do not
        ' decode are only written to the console, and the method returns Nothing.
        Dim ms As New MemoryStream(bytes)
        Dim img As Image = Nothing

        Try
            img = Image.FromStream(ms)
        Catch e As Exception
            Console.WriteLine($"BytesToImage Error:{e.Message}")
        End Try

        Return img
    End Function

    ''' <summary>
    ''' 将image 转换为字符创
    ''' </summary>
    ''' <param name="img"></param>
    ''' <returns></returns>
    Public Shared Function ImageToString(ByVal img As Image) As String
        ' Nothing gives an empty string. Otherwise the JPEG bytes are returned as Base64, which
        ' StringToImage turns back into an image.
        If img Is Nothing Then
            Return String.Empty
        End If

        Using ms As New MemoryStream()
            img.Save(ms, ImageFormat.Jpeg)
            Dim bytes As Byte() = ms.ToArray()
            Return Convert.ToBase64String(bytes)
        End Using
    End Function

    ''' <summary>
    ''' 将image 转换为字符创
    ''' </summary>
    ''' <param name="img"></param>
    ''' <returns></returns>
    Public Shared Function ImageToString(ByVal img As Image, ByVal format As ImageFormat) As String
        ' Same as the JPEG overload but encodes with the given format, for example Png to keep
        ' transparency.
        If img Is Nothing Then
            Return String.Empty
        End If

        Using ms As New MemoryStream()
            img.Save(ms, format)
            Dim bytes As Byte() = ms.ToArray()
            Return Convert.ToBase64String(bytes)
        End Using
    End Function

    ''' <summary>
    ''' 将字符串转换为image
    ''' </summary>
    ''' <param name="imgString"></param>
    ''' <returns></returns>
    Public Shared Function StringToImage(ByVal imgString As String) As Image
        ' Null or empty text gives Nothing, and text that is not valid Base64 makes
        ' FromBase64String throw FormatException. The True argument tells the decoder to use
        ' colour-management data embedded in the image.
        If String.IsNullOrEmpty(imgString) Then Return Nothing

        Return Image.FromStream(New MemoryStream(Convert.FromBase64String(imgString)), True)
    End Function

    ''' <summary>
    ''' 压缩图片 根据自定义大小
    ''' </summary>
    ''' <param name="bitmap"></param>
    ''' <param name="maxWidth"></param>
    ''' <param name="maxHeight"></param>
    ''' <returns></returns>
    Public Shared Function CompressImageWithSize(ByVal bitmap As Image, Optional maxWidth As Int32 = 400, Optional maxHeight As Int32 = 400) As Bitmap
        If bitmap Is Nothing Then Return Nothing
        ' Each side is capped on its own, so the aspect ratio changes when only one side is too
        ' large. At the default 400 by 400, an 800 by 200 image becomes 400 by 200, and an 800 by
        ' 600 image is squeezed to 400 by 400. Images within both limits are redrawn at their own
        ' size.
        Dim width = CType(IIf(bitmap.Width < maxWidth, bitmap.Width, maxWidth), Int32)
        Dim height = CType(IIf(bitmap.Height < maxHeight, bitmap.Height, maxHeight), Int32)
        Dim outBitmap = New Bitmap(width, height)
        Using canvas = Graphics.FromImage(outBitmap)
            canvas.InterpolationMode = InterpolationMode.Default  '插值算法的质量
            canvas.DrawImage(bitmap, New Rectangle(0, 0, width, height), New Rectangle(0, 0, bitmap.Width, bitmap.Height), GraphicsUnit.Pixel)
        End Using
        Return outBitmap
    End Function
    ''' <summary>
    ''' 根据宽度等比例缩放
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function CompressImageWithWidth(ByVal bitmap As Bitmap, Optional maxWidth As Int32 = 200) As Bitmap
        ' The width is capped at maxWidth and the height scaled by the same ratio, using floating
        ' division. A 1000 by 500 image at the default 200 gives a ratio of 0.2 and a 200 by 100
        ' result. A height that rounds to 0 makes the Bitmap constructor throw.
        Dim width = CType(IIf(bitmap.Width < maxWidth, bitmap.Width, maxWidth), Int32)
        Dim height As Int32 = CInt(bitmap.Height * (width / bitmap.Width))
        Dim outBitmap = New Bitmap(width, height)
        Using canvas = Graphics.FromImage(outBitmap)
            canvas.InterpolationMode = InterpolationMode.Default
            canvas.DrawImage(bitmap, New Rectangle(0, 0, width, height), New Rectangle(0, 0, bitmap.Width, bitmap.Height), GraphicsUnit.Pixel)
        End Using
        Return outBitmap
    End Function

    ''' <summary>
    ''' 根据高度等比例缩放
    ''' </summary>
    ''' <param name="bitmap"></param>
    ''' <returns></returns>
    Public Shared Function CompressImageWithHeight(ByVal bitmap As Bitmap, Optional maxHeight As Int32 = 200) As Bitmap
        ' Mirror of CompressImageWithWidth: a 300 by 600 image at the default 200 becomes 100 by
        ' 200. Images no taller than maxHeight keep their size.
        Dim height = CType(IIf(bitmap.Height < maxHeight, bitmap.Height, maxHeight), Int32)
        Dim width As Int32 = CInt(bitmap.Width * (height / bitmap.Height))
        Dim outBitmap = New Bitmap(width, height)
        Using canvas = Graphics.FromImage(outBitmap)
            canvas.InterpolationMode = InterpolationMode.Default
            canvas.DrawImage(bitmap, New Rectangle(0, 0, width, height), New Rectangle(0, 0, bitmap.Width, bitmap.Height), GraphicsUnit.Pixel)
        End Using
        Return outBitmap
    End Function

    ''' <summary>
    ''' 压缩图片质量
    ''' </summary>
    ''' <param name="bitmap"></param>
    ''' <param name="encoding"></param>
    ''' <param name="quality"></param>
    ''' <returns></returns>
    Public Shared Function CompressImageWithQuality(ByVal bitmap As Bitmap, ByVal encoding As ImageCodecInfo, Optional quality As Int32 = 20) As Bitmap
        ' Encodes once with the given codec and quality, 0 to 100 for JPEG, into memory and
        ' decodes the result back. The pixel size stays the same, but the encoding loss is
        ' applied. The returned Bitmap is created from ms, and GDI+ needs that stream open for as
        ' long as the Bitmap is used.
        Dim parameters As New EncoderParameters(1)
        parameters.Param(0) = New EncoderParameter(Encoder.Quality, CType(quality, Int64))
        Dim ms As New MemoryStream()
        bitmap.Save(ms, encoding, parameters)
        Return New Bitmap(ms)
    End Function

    Public Shared Function GetImageEncoders() As Dictionary(Of String, ImageCodecInfo)
        ' Maps each installed encoder's MIME type, such as image/jpeg, to its codec, the form that
        ' CompressImageWithQuality takes. Add throws ArgumentException if two encoders share a
        ' MIME type.
        Dim collection As New Dictionary(Of String, ImageCodecInfo)()
        Dim infoes = ImageCodecInfo.GetImageEncoders().ToList()

        For Each info As ImageCodecInfo In infoes
            collection.Add(info.MimeType, info)
        Next
        Return collection
    End Function

    ''' <summary>
    ''' 捕获屏幕图像  
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function CaptureScreen() As Image
        ' Copies the primary screen, from its top-left pixel, into a new bitmap of the same size.
        ' The caller owns and disposes the returned image.
        Dim ptSrc As New Point(0, 0)
        Dim ptDst As New Point(0, 0)
        Dim sizeImage As New Size(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Dim bmp As New Bitmap(sizeImage.Width, sizeImage.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(ptDst, ptSrc, sizeImage)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' 保存屏幕截图  
    ''' </summary>
    ''' <param name="path"></param>
    Public Shared Sub SaveScreenCapture(ByVal path As String)
        ' Takes the same primary-screen capture as CaptureScreen, but writes it straight to path
        ' as JPEG and disposes the bitmap afterwards.
        Dim ptSrc As New Point(0, 0)
        Dim ptDst As New Point(0, 0)
        Dim captureSize As New Size(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Using bmp As New Bitmap(captureSize.Width, captureSize.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(ptSrc, ptDst, captureSize)
                bmp.Save(path, ImageFormat.Jpeg)
            End Using
        End Using
    End Sub
End Class
End Namespace

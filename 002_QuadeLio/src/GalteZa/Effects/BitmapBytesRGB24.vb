Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace GalteZa.Effects
''' <summary>
''' A bitmap's pixels as 24-bit RGB bytes: LockBitmap copies them into ImageBytes, UnlockBitmap
''' writes them back.
''' </summary>
Public Class BitmapBytesRGB24
    Public ImageBytes() As Byte
    Private ReadOnly _Bitmap As Bitmap
    Private _Data As BitmapData

    Public Sub New(ByVal bm As Bitmap)
        _Bitmap = bm
    End Sub

    Public Sub LockBitmap()
        _Data = _Bitmap.LockBits(New Rectangle(0, 0, _Bitmap.Width, _Bitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        ReDim ImageBytes(Math.Abs(_Data.Stride) * _Bitmap.Height - 1)
        Marshal.Copy(_Data.Scan0, ImageBytes, 0, ImageBytes.Length)
    End Sub

    Public Sub UnlockBitmap()
        Marshal.Copy(ImageBytes, 0, _Data.Scan0, ImageBytes.Length)
        _Bitmap.UnlockBits(_Data)
        _Data = Nothing
    End Sub
End Class
End Namespace

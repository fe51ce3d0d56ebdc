' Draws a bitmap onto a Graphics surface with partial transparency through the native alpha-blend
' routine. DrawingAPI declares the native functions, and AlphaBlend wraps them: it takes device
' contexts from the target and from a Graphics on the bitmap, blends, then releases both.
' DrawAlpha applies one opacity to the whole image, while DrawAlpha32 also uses each pixel's
' alpha.
Imports System.Runtime.InteropServices
Imports System.Drawing
Namespace PlatformAPI.Imaging

    Public Class DrawingAPI

        ''' <summary>
        ''' Imported from coredll.dll on Windows CE; GdiAlphaBlend below has the same signature and
        ''' comes from desktop gdi32.dll.
        ''' </summary>
        <DllImport("coredll.dll")>
        Public Shared Function AlphaBlend(ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidthDst As Integer, ByVal nHeightDst As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal nWidthSrc As Integer, ByVal nHeightSrc As Integer, ByVal blendFunction As BlendFunction) As Boolean
        End Function

        <DllImport("gdi32.dll")>
        Public Shared Function GdiAlphaBlend(ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidthDst As Integer, ByVal nHeightDst As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal nWidthSrc As Integer, ByVal nHeightSrc As Integer, ByVal blendFunction As BlendFunction) As Boolean
        End Function

        Public Const SRCCOPY As UInteger = 13369376

    End Class

    Public NotInheritable Class AlphaBlend
        ''' <summary>
        ''' Private constructor, so the class is used only through its shared methods.
        ''' </summary>
        Private Sub New()
        End Sub

        Public Shared Sub DrawAlpha(ByVal gx As Graphics, ByVal image As Bitmap, ByVal transp As Byte, ByVal x As Integer, ByVal y As Integer)
            Using gr2 As Graphics = Graphics.FromImage(image)
                Dim hdc As IntPtr = gx.GetHdc()
                Dim hdc2 As IntPtr = gr2.GetHdc()
                Dim blendFunc As BlendFunction
                blendFunc = New BlendFunction()
                blendFunc.BlendOp = 0
                blendFunc.BlendFlags = 0
                ' Opacity applied to the whole image: 0 draws nothing and 255 draws it fully
                ' opaque.
                blendFunc.SourceConstantAlpha = transp
                ' Zero ignores the bitmap's own alpha channel.
                blendFunc.AlphaFormat = 0
                ' Source and destination sizes match, so the image is blended 1:1 at (x, y) with
                ' no stretching.
                DrawingAPI.AlphaBlend(hdc, x, y, image.Width, image.Height, hdc2, 0, 0, image.Width, image.Height, blendFunc)
                gx.ReleaseHdc(hdc)
                gr2.ReleaseHdc(hdc2)
            End Using
        End Sub

        Public Shared Sub DrawAlpha32(ByVal gx As Graphics, ByVal image As Bitmap, ByVal transp As Byte, ByVal x As Integer, ByVal y As Integer)
            Using gr2 As Graphics = Graphics.FromImage(image)
                Dim hdc As IntPtr = gx.GetHdc()
                Dim hdc2 As IntPtr = gr2.GetHdc()
                Dim blendFunc As BlendFunction
                blendFunc = New BlendFunction()
                blendFunc.BlendOp = 0
                blendFunc.BlendFlags = 0
                blendFunc.SourceConstantAlpha = transp
                ' One also applies each source pixel's alpha, which GDI expects to be
                ' premultiplied into the colour channels.
                blendFunc.AlphaFormat = 1
                DrawingAPI.GdiAlphaBlend(hdc, x, y, image.Width, image.Height, hdc2, 0, 0, image.Width, image.Height, blendFunc)
                gx.ReleaseHdc(hdc)
                gr2.ReleaseHdc(hdc2)
            End Using
        End Sub

    End Class
End Namespace

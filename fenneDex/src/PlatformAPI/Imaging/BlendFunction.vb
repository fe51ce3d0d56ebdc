Imports System.Runtime.InteropServices
Namespace PlatformAPI.Imaging

    ' The Win32 BLENDFUNCTION structure that AlphaBlend and GdiAlphaBlend take.
    <StructLayout(LayoutKind.Sequential)>
    Public Structure BlendFunction
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

End Namespace

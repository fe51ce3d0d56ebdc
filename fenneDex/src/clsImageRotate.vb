' Bakes a JPEG's EXIF orientation into its pixels: the tag value becomes a RotateFlipType, the
' bitmap is turned in place, and the tag is removed so the picture is not turned again when shown.
' The path-based method loads, rotates and saves to a second path. The outer method wraps that in
' temp copies, so the real file is replaced only after a rotated version exists, and it keeps a
' backup beside it. The Boolean results tell callers whether anything was done or whether a step
' failed.
Imports System.IO
Imports System.Drawing.Imaging

Public Class clsImageRotate


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Values 1 to 8 map onto the eight RotateFlipType cases. Zero, negatives and anything above 8
    ''' fall to Case Else and mean no change. The method is Shared, so it needs no instance.
    ''' </summary>
    Public Shared Function GetRotateFlipTypeByExifOrientationData(orientation As Integer) As RotateFlipType
        Select Case orientation
            Case 1
                Return RotateFlipType.RotateNoneFlipNone
            Case 2
                Return RotateFlipType.RotateNoneFlipX
            Case 3
                Return RotateFlipType.Rotate180FlipNone
            Case 4
                Return RotateFlipType.Rotate180FlipX
            Case 5
                Return RotateFlipType.Rotate90FlipX
            Case 6
                Return RotateFlipType.Rotate90FlipNone
            Case 7
                Return RotateFlipType.Rotate270FlipX
            Case 8
                Return RotateFlipType.Rotate270FlipNone

            Case Else
                Return RotateFlipType.RotateNoneFlipNone

        End Select
    End Function

    ''' <summary>
    ''' Turns img in place and returns the flip it applied. It returns RotateNoneFlipNone when there
    ''' is no orientation tag or the tag needs no change, and in that case neither pixels nor tags
    ''' are touched. The caller keeps ownership of img and disposes it.
    ''' </summary>
    Private Function RotateImageByExifOrientationData(ByVal img As Image, Optional ByVal updateExifData As Boolean = True) As RotateFlipType
        Const orientationId As Integer = &H112 ' 274
        Dim rotateFlipType__1 As RotateFlipType = RotateFlipType.RotateNoneFlipNone

        If img.PropertyIdList.Contains(orientationId) Then
            Dim pi As PropertyItem = img.GetPropertyItem(orientationId)
            ' The value is 16 bits, 1 to 8. libgdiplus gives its bytes in the file's byte order, so a
            ' big-endian ("MM") file has the value in the second byte.
            rotateFlipType__1 = GetRotateFlipTypeByExifOrientationData(If(pi.Value(0) = 0, pi.Value(1), pi.Value(0)))
            ' This early return leaves a tag of value 1 in place, and the path-based caller reads
            ' that as nothing to save.
            If rotateFlipType__1 = RotateFlipType.RotateNoneFlipNone Then
                Return rotateFlipType__1
            End If
            img.RotateFlip(rotateFlipType__1)
            ' set back the orientation to normal
            If updateExifData Then
                ' Removing the tag, rather than rewriting it, keeps viewers from applying the
                ' rotation a second time to pixels that are already turned.
                img.RemovePropertyItem(orientationId)
            End If
        End If
        Return rotateFlipType__1
    End Function


    ''' <summary>
    ''' Returns False without writing targetFilePath when no rotation is needed, and True after
    ''' saving the rotated image. The output is always JPEG, whatever the target's extension. GDI+
    ''' keeps the source file open until Dispose, so targetFilePath must differ from sourceFilePath.
    ''' </summary>
    Public Function RotateImageByExifOrientationData(ByVal sourceFilePath As String, ByVal targetFilePath As String) As Boolean
        Dim updateExifData As Boolean = True
        Dim imageFormat As ImageFormat = ImageFormat.Jpeg

        ' GDI+ takes the path as it is, so its separators are the platform's.
        Dim img As Bitmap = New Bitmap(sourceFilePath.Replace("\"c, Path.DirectorySeparatorChar))

        Dim rotateFlipType As RotateFlipType = RotateImageByExifOrientationData(img, updateExifData)
        If (rotateFlipType = RotateFlipType.RotateNoneFlipNone) Then
            img.Dispose()
            Return False
        End If
        img.Save(targetFilePath.Replace("\"c, Path.DirectorySeparatorChar), imageFormat)
        img.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Returns True both after rotating and when nothing needed doing, which covers a non-.JPG
    ''' extension or an upright orientation. False means a replacement step failed, possibly leaving
    ''' temp files behind. The extension test ignores case, so .jpg qualifies but .jpeg does not.
    ''' </summary>
    Public Function PermantantlyRotateImageByExifOrientationData(ByVal sSourceFilePath As String) As Boolean
        If IO.Path.GetExtension(sSourceFilePath).ToUpper <> ".JPG" Then Return True

        Dim rnd As New System.Random()
        ' Temp names are random numbers from 1000000 to 99999998, because Next excludes its upper
        ' bound. The backslash is mapped to the platform separator inside
        ' RotateImageByExifOrientationData.
        Dim sSourceTrash As String = kmtUtils.GetTempFolder & "\" & rnd.Next(1000000, 99999999).ToString & ".TRASH"
        Dim sTargetTrash As String = kmtUtils.GetTempFolder & "\" & rnd.Next(1000000, 99999999).ToString & ".TRASH"
        ' Rotating a copy keeps the real file unlocked while GDI+ holds its bitmap.
        kmtUtils.CopyFile(sSourceFilePath, sSourceTrash)

        If Not RotateImageByExifOrientationData(sSourceTrash, sTargetTrash) Then
            kmtUtils.DeleteFile(sSourceTrash)
            kmtUtils.DeleteFile(sTargetTrash)
            Return True
        End If

        If Not IO.File.Exists(sTargetTrash) Then
            Return False
        End If

        'need to copy the original somewhere...
        Dim sOrigJpg As String = Path.GetDirectoryName(sSourceFilePath) & "\" & Path.GetFileNameWithoutExtension(sSourceFilePath) & "-original.JPG"
        ' Any earlier backup is deleted first, and if it survives the method stops before touching
        ' the source.
        kmtUtils.DeleteFile(sOrigJpg)

        If File.Exists(sOrigJpg) Then Return False
        kmtUtils.CopyFile(sSourceFilePath, sOrigJpg)
        ' The source is copied to the backup before it is deleted, so the original pixels stay on
        ' disk at every step. Each File.Exists check stops the sequence if a delete or copy did
        ' not take effect.
        kmtUtils.DeleteFile(sSourceFilePath)

        'replace the source file with the rotated file
        If File.Exists(sSourceFilePath) Then Return False
        kmtUtils.CopyFile(sTargetTrash, sSourceFilePath)

        If Not File.Exists(sSourceFilePath) Then Return False

        ' The temp files are removed only on full success.
        kmtUtils.DeleteFile(sTargetTrash)
        kmtUtils.DeleteFile(sSourceTrash)

        Return True
    End Function

End Class

Imports System.IO

' The job data engine: the current job (CURRENTJOB) and the features of a JFL file, each kept
' with the byte offset of its line so that callers can read the whole record again.
Public Module kmtDataEngine

    Public Class kmtFeature
        Public sCLASS As String = ""
        Public sFOID As String = ""
        Public sSTYLE As String = ""
        ' The values of the first fields that _STYLE's annotation count names, joined by spaces.
        Public sLabel As String = ""
        Public sJFL As String = ""
        Public fpos As Long
        ' 1 point, 2 line, 3 polygon, 0 no geometry.
        Public iFeaturetype As Integer
        Public NodeList As New List(Of kmtMaths.dPT3d)

        Public Function GetFullSourceData() As String
            Using fs As New FileStream(sJFL, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                fs.Seek(fpos, SeekOrigin.Begin)
                Using sr As New StreamReader(fs)
                    Return sr.ReadLine()
                End Using
            End Using
        End Function

        Public Function GetWKT() As String
            Select Case iFeaturetype
                Case 1
                    Return NodeList(0).asWKT()
                Case 2
                    Return kmtMaths.PolyLinetoWKT(NodeList, False)
                Case 3
                    Return kmtMaths.PolyLinetoWKT(NodeList, True)
            End Select
            Return ""
        End Function
    End Class

    Public Function GetCurrentJob() As String
        Return kmtUtils.GetConfigSetting("CURRENTJOB")
    End Function

    Public Function GetSpecificJobHeader(sJFL As String) As String
        Return kmtUtils.GetJobHeaderLine(sJFL)
    End Function

    Public Function GetJobLastLine(sJFL As String) As String
        Dim sLast As String = kmtUtils.ReadAllLines(sJFL).LastOrDefault(Function(s) s.Trim <> "")
        If sLast Is Nothing Then Return ""
        Return sLast
    End Function

    ' Reads every feature (a line with a _CLASS) of the job and makes it the current job (a
    ' background's tile is not).
    Public Function LoadJobFeatures(sJFL As String, Optional bCurrentJob As Boolean = True) As List(Of kmtFeature)
        Dim lst As New List(Of kmtFeature)
        Dim aBytes() As Byte = File.ReadAllBytes(sJFL)
        Dim iStart As Integer = 0
        Do While iStart < aBytes.Length
            Dim iEnd As Integer = Array.IndexOf(aBytes, CByte(10), iStart)
            If iEnd < 0 Then iEnd = aBytes.Length
            Dim sLine As String = Text.Encoding.UTF8.GetString(aBytes, iStart, iEnd - iStart)
            Dim sClass As String = kmtUtils.ExtractJSONfield("_CLASS", sLine)
            If sClass <> "" Then lst.Add(NewFeature(sLine, sClass, sJFL, iStart))
            iStart = iEnd + 1
        Loop
        If bCurrentJob Then kmtUtils.SetConfigSetting("CURRENTJOB", sJFL)
        Return lst
    End Function

    Private Function NewFeature(sLine As String, sClass As String, sJFL As String, lPos As Long) As kmtFeature
        Dim feat As New kmtFeature With {.sCLASS = sClass, .sJFL = sJFL, .fpos = lPos}
        feat.sFOID = kmtUtils.ExtractJSONfield("_FOID", sLine)
        feat.sSTYLE = kmtUtils.ExtractJSONfield("_STYLE", sLine)
        If feat.sSTYLE = "" Then feat.sSTYLE = ExportHelper.FindAppropiateStyle(sClass)
        Dim sWKT As String = kmtUtils.ExtractJSONfield("_GEOM", sLine)
        kmtMaths.WKTtoPTS(sWKT, feat.NodeList)
        If feat.NodeList.Count > 0 Then
            If sWKT.StartsWith("POINT") Then feat.iFeaturetype = 1
            If sWKT.StartsWith("LINESTRING") Then feat.iFeaturetype = 2
            If sWKT.StartsWith("POLYGON") Then feat.iFeaturetype = 3
        End If
        Dim iAnno As Integer = kmtUtils.getCSVFieldI(2, feat.sSTYLE, ",")
        Dim lstFields As List(Of String) = kmtUtils.ExtractJSONFieldNames(sLine).Where(Function(s) Not s.StartsWith("_")).Take(iAnno).ToList
        feat.sLabel = String.Join(" ", lstFields.Select(Function(s) kmtUtils.ExtractJSONfield(s, sLine)))
        Return feat
    End Function

End Module

' Stand-in for ESRI ArcGIS, a host program that is not here. An ESRI source's "layer" is kept in a
' plain JFL file beside its map document: <document without extension>-<table>.JFL, one feature a
' line, keyed by _FOID. The layer's query is not run: every feature of the layer is given.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace pelrito

    Public Class clsJFLtoMXD

        Private Function LayerFile(sMXD As String, sTable As String) As String
            Return Path.Combine(Path.GetDirectoryName(sMXD), Path.GetFileNameWithoutExtension(sMXD) & "-" & sTable & ".JFL")
        End Function

        Private Function FOID(sLine As String) As String
            Return Regex.Match(sLine, "(?<=^|[{,\s])_FOID:""([^""]*)""").Groups(1).Value
        End Function

        ' Writes each feature of the JFL into the layer, replacing the one with the same _FOID.
        Public Sub ConvertJFLtoMXD(sJFL As String, sMXD As String, sClass As String, sTable As String)
            Dim sLayer As String = LayerFile(sMXD, sTable)
            Dim lLayer As New List(Of String)
            If File.Exists(sLayer) Then lLayer.AddRange(File.ReadAllLines(sLayer))
            For Each sLine As String In File.ReadAllLines(sJFL)
                Dim sFOID As String = FOID(sLine)
                If sFOID = "" Then Continue For
                Dim i As Integer = lLayer.FindIndex(Function(s) FOID(s) = sFOID)
                If i >= 0 Then lLayer(i) = sLine Else lLayer.Add(sLine)
            Next
            File.WriteAllLines(sLayer, lLayer)
        End Sub

        ' Writes the layer's features to the JFL; returns how many.
        Public Function ConvertMXDtoJFL(sMXD As String, sTable As String, sClass As String, sQuery As String, sJFL As String) As Integer
            Dim sLayer As String = LayerFile(sMXD, sTable)
            Dim lFeatures As New List(Of String)
            If File.Exists(sLayer) Then lFeatures.AddRange(File.ReadAllLines(sLayer).Where(Function(s) FOID(s) <> ""))
            File.WriteAllLines(sJFL, lFeatures)
            Return lFeatures.Count
        End Function

    End Class

End Namespace

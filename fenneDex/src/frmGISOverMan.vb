' Lets the user choose which external data sources are enabled and set a single field=value
' filter. myInit loads the sources offered by DesktopExternalDataSource, ticks those listed in the
' given file and restores the filter from the GISFILTER setting. Accept writes both back and
' records that the dialog was accepted.
Option Strict Off
Imports welsaRio
''' <summary>
''' Dialog for choosing active zalravik sources and the global filter. Call myInit before
''' showing it, and read myAccepted after it closes.
''' </summary>
Public Class frmGISOverMan

    ''' <summary>
    ''' Writes each checked item's text on its own line, which is the format LoadExternalSources
    ''' matches against. With nothing checked, the file is written empty.
    ''' </summary>
    Private Sub SaveActiveSources(sGIS As String)
        Dim sListOfSources As String = ""
        For Each sSrc In chklstActiveDataSources.CheckedItems
            sListOfSources = sListOfSources & sSrc.ToString & Environment.NewLine
        Next
        kmtUtils.WriteCompleteFile(sGIS, sListOfSources)
    End Sub

    Private Sub SaveFilter()
        ' Saved as field=value. RestoreFilter reads the field before the first "=" and the
        ' value as everything after it.
        Dim sFilter = txtFilterField.Text & "=" & txtFilterValue.Text
        kmtUtils.SetConfigSetting("GISFILTER", sFilter)
    End Sub

    ''' <summary>
    ''' Only Accept sets this to True, so closing the form any other way leaves it False.
    ''' </summary>
    Private _bAccept As Boolean = False

    ''' <summary>
    ''' The file path kept from myInit, so that Accept saves to the same file the list was loaded
    ''' from.
    ''' </summary>
    Private _sGISDef As String

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        SaveActiveSources(_sGISDef)
        SaveFilter()
        _bAccept = True
        Close()
    End Sub

    Public Function myAccepted() As Boolean
        Return _bAccept
    End Function

    Private Sub LoadExternalSources(sGIS As String)
        Dim ds As New DesktopExternalDataSource
        Dim lOptions = ds.GetListOfExternalSources()
        Dim lEnabled = kmtUtils.ReadAllLines(sGIS)
        ' Clearing first keeps a repeated myInit from adding duplicate entries. Names in the file
        ' that are no longer offered are not shown, so Accept drops them from the file.
        chklstActiveDataSources.Items.Clear()
        For Each sDefFile In lOptions
            Dim bEnabled As Boolean = False
            If lEnabled.Contains(sDefFile) Then
                bEnabled = True
            End If
            chklstActiveDataSources.Items.Add(sDefFile, bEnabled)
        Next
    End Sub

    Private Sub RestoreFilter()
        Dim sFilter = kmtUtils.GetConfigSetting("GISFILTER")
        txtFilterField.Text = kmtUtils.getCSVField(0, sFilter, "=")
        ' Skips the field and the "=": for "Type=Road" the field has length 4, so Mid starts at
        ' position 6 and returns "Road".
        txtFilterValue.Text = Mid(sFilter, txtFilterField.Text.Length + 2)
    End Sub

    Public Sub myInit(sGIS As String)
        _sGISDef = sGIS
        LoadExternalSources(_sGISDef)
        RestoreFilter()
    End Sub

    Private Sub frmGISOverMan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Resets acceptance each time the form loads, so an earlier accept does not carry over.
        _bAccept = False
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles txtFilterValue.TextChanged

    End Sub

    Private Sub txtFilterField_TextChanged(sender As Object, e As EventArgs) Handles txtFilterField.TextChanged

    End Sub

    ''' <summary>
    ''' Sets every item to the given state. Button1 passes True and btnAllOff passes False.
    ''' </summary>
    Private Sub TurnAllOn(bON As Boolean)
        For iItm = 0 To chklstActiveDataSources.Items.Count - 1
            chklstActiveDataSources.SetItemChecked(iItm, bON)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        TurnAllOn(True)
    End Sub

    Private Sub btnAllOff_Click(sender As Object, e As EventArgs) Handles btnAllOff.Click
        TurnAllOn(False)
    End Sub

    Private Sub ChklstActiveDataSources_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chklstActiveDataSources.SelectedIndexChanged

    End Sub

End Class

''' <summary>
''' A picker dialog that lets the user choose one item from a list copied from a combo box and, when
''' that item's geometry type is "Area", a size from a list of fixed sizes. The caller calls
''' LoadLists before showing the form and reads GetSelected and GetSelectedSize after it closes. The
''' chosen item is recorded only when Button1 is clicked. Right-clicking either list lets the user
''' edit the size list, which is saved to the POLYSHAPES config setting.
''' </summary>
Public Class frmfeatureSelect2
    ' results of this form
    Private _r As String = ""
    ''' <summary>
    ''' Replaced in LoadLists by the POLYSHAPES setting; when that is blank, the size list is never
    ''' shown.
    ''' </summary>
    Private _sFixedSizes As String = "None , 1.5x2.5 , 1x2 , 2x4 , 3x4 , 3x5 , 10x20"
    Private _sSize As String = ""

    Private Sub frmfeatureSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If pelritoUtils.isELTARELConsole() Then

            Button1.BackColor = pelritoUtils.GetHeroColor()
        End If
    End Sub

    Sub LoadLists(sCurrent As String, sItems As Windows.Forms.ComboBox.ObjectCollection)
        ' Clearing the result means that closing the form without clicking Button1 makes
        ' GetSelected return "".
        _r = ""
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        Dim s As String
        For Each s In sItems
            ListBox1.Items.Add(s)
            ' Preselects the entry equal to sCurrent; if several entries match, the last one wins.
            If s = sCurrent Then ListBox1.SelectedIndex = ListBox1.Items.Count - 1
        Next

        _sFixedSizes = pelritoUtils.GetConfigSetting("POLYSHAPES")
        ' Spaces are removed before splitting, so "None , 1x2" gives the items "None" and "1x2".
        If _sFixedSizes <> "" Then ListBox2.Items.AddRange(_sFixedSizes.Replace(" ", "").Split(","))

    End Sub
    Public Function GetSelected() As String
        Return _r
    End Function
    Public Function GetSelectedSize() As String
        ' "None" in the size list means no size, so it is returned as an empty string.
        If txtSize.Text = "None" Then txtSize.Text = ""
        Return txtSize.Text
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If ListBox1.SelectedIndex > -1 Then _r = ListBox1.Items(ListBox1.SelectedIndex)
        _sSize = txtSize.Text
        Me.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        ListBox2.Visible = False
        ' Every change resets to the single-list layout; the item list is narrowed only when the
        ' size controls are shown.
        ListBox1.Width = Button1.Width
        txtSize.Visible = False
        If _sFixedSizes <> "" And ListBox1.SelectedIndex > -1 Then
            Dim sGeom As String = ListBox1.Items(ListBox1.SelectedIndex).ToString
            If pelritoUtils.GetFormGeomType(sGeom) = "Area" Then
                ListBox1.Width = Button1.Width - ListBox2.Width - 10
                ListBox2.Visible = True
                txtSize.Visible = True
            End If
        End If
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        If ListBox2.SelectedIndex > -1 Then txtSize.Text = ListBox2.Items(ListBox2.SelectedIndex)
    End Sub

    Private Sub UpdateStandardShapes()
        Dim s As String = InputBox("Enter Known Sizes List", "Console", _sFixedSizes)
        ' Cancel also returns "", so the current list and setting stay unchanged.
        If s = "" Then Exit Sub
        _sFixedSizes = s
        pelritoUtils.SetConfigSetting("POLYSHAPES", _sFixedSizes)
        ListBox2.Items.Clear()
        ListBox2.Items.AddRange(_sFixedSizes.Replace(" ", "").Split(","))
    End Sub

    Private Sub ListBox2_MouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles ListBox2.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            UpdateStandardShapes()
        End If
    End Sub

    Private Sub ListBox1_MouseUp(sender As Object, e As Windows.Forms.MouseEventArgs) Handles ListBox1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            UpdateStandardShapes()
        End If
    End Sub
End Class

''' <summary>
''' Lists data source names read from K-Sources.txt in the desktop data folder; selecting one fills
''' the detail fields with fixed connection values and selects the SQL type. Changing the type combo
''' shows the matching parameter group. The list stays empty until myInit is called, since the Load
''' handler does nothing.
''' </summary>
Public Class frmExternalDataSourceManagement

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMDBbrowse.Click

    End Sub

    Private Sub frmQueryManagement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub


    Private Sub LoadDataSources()
        lstDataSources.Items.Clear()

        ' Each line of the file becomes one list item, duplicates included.
        Dim mySources As List(Of String) = kmtUtils.ReadAllLines(kmtUtils.GetMyDaldarixDesktopDataFolder() & "\K-Sources.txt")
        For Each sLine As String In mySources
            lstDataSources.Items.Add(sLine)

        Next

    End Sub
    Public Sub myInit()
        LoadDataSources()
    End Sub

    Private Sub LoadDataSourceDetails(ByVal sLoadSourceInfo As String)
        txtName.Text = sLoadSourceInfo
        ' The combo's change handler fires only if the index actually changes; it then shows the
        ' SQL group.
        cboDataSourceType.SelectedIndex = 1
        txtSQLserver.Text = "127.0.0.1"
        txtSQLuser.Text = "sa"
        txtSQLpassword.Text = "<password>"


    End Sub

    Private Sub lstDataSources_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDataSources.SelectedIndexChanged
        If lstDataSources.SelectedItem IsNot Nothing Then
            LoadDataSourceDetails(lstDataSources.SelectedItem.ToString())
        End If

    End Sub

    ''' <summary>
    ''' Every parameter group takes the SQL group's top slot. Table details go 10 pixels below it,
    ''' e.g. Top 20 plus Height 100 gives 130.
    ''' </summary>
    Private Sub ShowGroup(ByVal grp As GroupBox)
        groupAccessParamters.Visible = False
        groupSQLparamaters.Visible = False
        groupESRIparamaters.Visible = False

        grp.Top = groupSQLparamaters.Top
        grp.Visible = True
        groupTableDetails.Top = grp.Top + grp.Height + 10
        groupTableDetails.Visible = True


    End Sub

    Private Sub cboDataSourceType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDataSourceType.SelectedIndexChanged
        ' Indices 0, 1 and 2 map to Access, SQL and ESRI. Any other index, such as -1, leaves the
        ' layout unchanged.
        If (cboDataSourceType.SelectedIndex = 0) Then
            ShowGroup(groupAccessParamters)

        ElseIf cboDataSourceType.SelectedIndex = 1 Then
            ShowGroup(groupSQLparamaters)
        ElseIf cboDataSourceType.SelectedIndex = 2 Then
            ShowGroup(groupESRIparamaters)

        End If

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class

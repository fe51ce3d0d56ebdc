' Declares the child controls of a user control as fields and releases the control's component
' container when the control is disposed. Dispose first frees that container, when there is one,
' and then always hands off to the base UserControl disposal.
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class viewFormDesigner
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit dispose (disposing is True), not from
            ' finalization, and is skipped when no components were ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base control is still disposed even if releasing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring each control WithEvents lets any method in this class subscribe to its events
    ''' through a Handles clause.
    ''' </summary>
    Friend WithEvents txtNumberDefault As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents txtNumberLength As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents panelDate As Panel
    Friend WithEvents Label21 As Label
    Friend WithEvents FieldName As DataGridViewTextBoxColumn
    Friend WithEvents FieldType As DataGridViewTextBoxColumn
    Friend WithEvents FieldDetails As DataGridViewTextBoxColumn
    Friend WithEvents btnImport As Button
    Friend WithEvents myOpenFileDialog As OpenFileDialog
    Friend WithEvents imageListView As ListView
    Friend WithEvents myImageList As ImageList
    Friend WithEvents btnShowTextSpecials As Button
    Friend WithEvents listboxSpecials As ListBox
    Friend WithEvents btnShowNumberSpecials As Button
    Friend WithEvents btnShowDateSpecials As Button
    Friend WithEvents txtDateDefault As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents txtChildren As TextBox
    Friend WithEvents btnShowListSpecials As Button
    Friend WithEvents cboMapAnno As ComboBox
    Friend WithEvents Label22 As Label
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnExtract As Button
    Friend WithEvents lnkExportSetup As LinkLabel
    Friend WithEvents panelQuickExports As Panel
    Friend WithEvents lnkWord As LinkLabel
    Friend WithEvents lnkDataSource As LinkLabel
    Friend WithEvents lnkRemove As LinkLabel
    Friend WithEvents cboColorByAttrib As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents btnShowAutoExport As Button
    Friend WithEvents Label24 As Label
    Friend WithEvents groupAutoExport As GroupBox
    Friend WithEvents btnAnnoAccept As Button
    Friend WithEvents chkAutoExportList As CheckedListBox
    Friend WithEvents btnAcceptAutoExportList As Button

    ''' <summary>
    ''' Holds an Integer that starts at 0 until something in the class assigns it.
    ''' </summary>
    Private _iLoadedRow As Integer

End Class

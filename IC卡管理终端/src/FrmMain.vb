' Declares the main form's controls: grid text columns, a tray notification icon, a menu item, a
' tab page, and a label, button, text box and open-file dialog. It also holds a connection flag
' and one event handler. The handler runs whenever a page is removed from TabAll and re-applies
' the current selection, so the page left selected is shown again.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets Handles clauses in this class subscribe to the
    ''' controls' events, and the subscription moves to the new object whenever a field is
    ''' reassigned.
    ''' </summary>
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column14 As DataGridViewTextBoxColumn
    Friend WithEvents Column15 As DataGridViewTextBoxColumn
    Friend WithEvents Column26 As DataGridViewTextBoxColumn
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents DataGridViewTextBoxColumn40 As DataGridViewTextBoxColumn
    Friend WithEvents Column16 As DataGridViewTextBoxColumn
    Friend WithEvents Column17 As DataGridViewTextBoxColumn
    Friend WithEvents Column18 As DataGridViewTextBoxColumn
    Friend WithEvents Column19 As DataGridViewTextBoxColumn
    Friend WithEvents Column20 As DataGridViewTextBoxColumn
    Friend WithEvents Column21 As DataGridViewTextBoxColumn
    Friend WithEvents Column22 As DataGridViewTextBoxColumn
    Friend WithEvents Column23 As DataGridViewTextBoxColumn
    Friend WithEvents Column24 As DataGridViewTextBoxColumn
    Friend WithEvents Column25 As DataGridViewTextBoxColumn
    Friend WithEvents Column27 As DataGridViewTextBoxColumn
    Friend WithEvents Column28 As DataGridViewTextBoxColumn
    Friend WithEvents Column29 As DataGridViewTextBoxColumn
    Friend WithEvents Column30 As DataGridViewTextBoxColumn
    Friend WithEvents Column31 As DataGridViewTextBoxColumn
    Friend WithEvents Column32 As DataGridViewTextBoxColumn
    Friend WithEvents Column33 As DataGridViewTextBoxColumn
    Friend WithEvents Column34 As DataGridViewTextBoxColumn
    Friend WithEvents Column35 As DataGridViewTextBoxColumn
    Friend WithEvents TabAlarmRechard As TabPage
    Friend WithEvents 查询使用记录ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Column38 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn57 As DataGridViewTextBoxColumn
    Friend WithEvents Column36 As DataGridViewTextBoxColumn
    Friend WithEvents Column37 As DataGridViewTextBoxColumn
    Friend WithEvents Column39 As DataGridViewTextBoxColumn
    Friend WithEvents Column40 As DataGridViewTextBoxColumn
    Friend WithEvents LblCheck As Label
    Friend WithEvents BtnOpen As Button
    Friend WithEvents TxtLuJing As TextBox
    Friend WithEvents LblLuJing As Label
    Friend WithEvents OFDCheck As OpenFileDialog

    ''' <summary>
    ''' Under Mono a page that stays selected while an earlier page is detached from TabAll is left
    ''' hidden; selecting it again shows it.
    ''' </summary>
    Private Sub TabAll_ControlRemoved(sender As Object, e As ControlEventArgs) Handles TabAll.ControlRemoved
        Dim i = TabAll.SelectedIndex
        ' SelectedIndex is -1 when no page is selected, so this check skips that case, along with
        ' any index that is no longer below TabCount after the removal.
        If i >= 0 And i < TabAll.TabCount Then
            ' Assigning the same index again would not change the selection, so it is cleared to
            ' -1 first. Restoring i then makes the control select the page anew; for example,
            ' index 2 goes 2, then -1, then 2.
            TabAll.SelectedIndex = -1
            TabAll.SelectedIndex = i
        End If
    End Sub

#Region "变量定义"
    ''' <summary>
    ''' As a Boolean field, this starts as False until it is assigned.
    ''' </summary>
    Private IsConnection As Boolean

#End Region
End Class

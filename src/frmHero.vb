''' <summary>
''' Form whose menu items open an AboutBox, another frmHero, the help file or a cls_NewMessage text,
''' and whose 打关WinToolStripMenuItem passes its check state out through ClickShowUI.
''' </summary>
Public Class frmHero

    Private Sub 关于软件WinF1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关于软件WinF1ToolStripMenuItem.Click
        Dim frmNewAbout As New AboutBox
        frmNewAbout.Show()
    End Sub

    Private Sub 关于作者WinAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关于作者WinAToolStripMenuItem.Click
        ' Each click builds and shows a new frmHero, so repeated clicks open several windows.
        Dim Frm As New frmHero
        Frm.Show()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Closes only this instance.
        Me.Close()
    End Sub

    Private Sub 报告错误ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 报告错误ToolStripMenuItem.Click
        ' Any effect comes from constructing cls_NewMessage with this text.
        Dim NewMessage As New cls_NewMessage("    请发送邮件到author@mail.example，感谢您的支持。")
    End Sub

    Private Sub 打关WinToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 打关WinToolStripMenuItem.Click
        ' If CheckOnClick is set, Checked already holds the toggled state when Click fires.
        RaiseEvent ClickShowUI(Me.打关WinToolStripMenuItem.Checked)

    End Sub
    Public Event ClickShowUI(ByVal show As Boolean)

    Private Sub frmHero_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Each repaint moves focus back to Button1.
        Me.Button1.Focus()

    End Sub

    Private Sub 需要帮助ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 需要帮助ToolStripMenuItem.Click
        ' The manual must sit in the add-in's own directory; explorer opens it. The path is quoted,
        ' so a directory with a space in its name still reaches explorer as one argument.
        Shell("explorer """ & My.Application.Info.DirectoryPath & "\化学式输入助手WORD测试版使用说明.mht""")
    End Sub

    Private Sub TrayIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrayIcon.MouseDoubleClick
        ' A double-click shows only this hint, because the actions are on the right-click menu.
        Dim NewMessage As New cls_NewMessage("请右键单击选择功能")
    End Sub
End Class

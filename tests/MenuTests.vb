Imports System.IO
Imports System.Reflection

<Collection("2 with a document")>
Public Class MenuTests
    Inherits WithADocument

    ''' <summary>
    ''' The item is looked up on the tray form and clicked on the UI thread, then Host.Settle runs
    ''' before the caller inspects shown windows.
    ''' </summary>
    Private Shared Sub Click(ByVal Item As Func(Of frmHero, ToolStripMenuItem))
        Host.Ui(Sub() Item(Host.Tray()).PerformClick())
        Host.Settle()
    End Sub

    <Fact>
    Public Sub TheToggleOpensAndClosesThePanel()
        Click(Function(T) T.打关WinToolStripMenuItem)
        Assert.Equal(2, Host.Shown(Of cls_myIMEUI)().Count)
        ' The same item closes what the first click opened.
        Click(Function(T) T.打关WinToolStripMenuItem)
        Assert.Empty(Host.Shown(Of cls_myIMEUI)())
    End Sub

    <Fact>
    Public Sub AboutTheSoftwareShowsTheAddInsDetails()
        Click(Function(T) T.关于软件WinF1ToolStripMenuItem)
        ' Single() fails if the click opened no about box or more than one.
        Dim About As AboutBox = Host.Shown(Of AboutBox)().Single()
        Assert.Equal({"化学式输入助手—WORD 2007 版", "版本 1.0.0.0", "Copyright © 示例中学 王明", "示例中学"},
                     {About.LabelProductName.Text, About.LabelVersion.Text, About.LabelCopyright.Text, About.LabelCompanyName.Text})
        Assert.NotEmpty(About.TextBoxDescription.Text)
        Host.Ui(Sub() About.OKButton.PerformClick())
        ' OK must close the box, not just hide it from Host.Shown.
        Assert.Empty(Host.Shown(Of AboutBox)())
    End Sub

    <Fact>
    Public Sub AboutTheAuthorShowsTheAuthorUntilOK()
        Click(Function(T) T.关于作者WinAToolStripMenuItem)
        Dim Hero As frmHero = Host.Shown(Of frmHero)().Single()
        Assert.Equal("作者：示例中学 王明", Hero.Label2.Text)
        Host.Ui(Sub() Hero.Button1.PerformClick())
        Assert.Empty(Host.Shown(Of frmHero)())
    End Sub

    <Fact>
    Public Sub ReportingAnErrorGivesTheAddress()
        Click(Function(T) T.报告错误ToolStripMenuItem)
        ' The report item shows exactly this one message.
        Assert.Equal({"    请发送邮件到author@mail.example，感谢您的支持。"}, Host.Messages())
    End Sub

    <Fact>
    Public Sub TheManualOpensFromBesideTheAddIn()
        ' Explorer is put on PATH as a recorder of the path it is asked to open.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Dim Said As String = Path.Combine(Folder, "said")
        ' The script writes its arguments to "said.part" and only then renames it, so the polling
        ' loop never sees a half-written file.
        File.WriteAllText(Path.Combine(Folder, "explorer"), "#!/bin/sh" & vbLf & "printf '%s' ""$*"" > " & Said & ".part && mv " & Said & ".part " & Said & vbLf)
        Host.Run("chmod", "+x " & Path.Combine(Folder, "explorer"))
        Dim Before As String = Environment.GetEnvironmentVariable("PATH")
        ' The recorder goes first on PATH, with Unix ":" separators, so the add-in's explorer call
        ' reaches it.
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Before)
        Try
            Click(Function(T) T.需要帮助ToolStripMenuItem)
            Dim Waited As Integer = 0
            ' Polls up to 51 times at 100 ms, about five seconds, before giving up.
            Do Until File.Exists(Said) OrElse Waited > 50
                Threading.Thread.Sleep(100)
                Waited += 1
            Loop
        Finally
            ' PATH is restored even when the click or wait throws.
            Environment.SetEnvironmentVariable("PATH", Before)
        End Try
        ' Backslashes become "/" so Path.GetFileName splits the path the add-in built.
        Dim Manual As String = File.ReadAllText(Said).Replace("\", "/")
        Assert.Equal("化学式输入助手WORD测试版使用说明.mht", Path.GetFileName(Manual))
        ' Reading the file proves the path points at a real manual beside the add-in.
        Assert.Contains("Win", File.ReadAllText(Manual))
    End Sub

    <Fact>
    Public Sub DoubleClickingTheIconPointsToTheMenu()
        ' OnMouseDoubleClick is protected, so reflection raises a left double-click on the tray
        ' icon directly.
        Host.Ui(Sub() GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Host.Tray().TrayIcon, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)}))
        Assert.Equal({"请右键单击选择功能"}, Host.Messages())
    End Sub
End Class

''' <summary>
''' Checks the add-in as Word loads it with no document open: it is the add-in Word holds, and its
''' tray icon is visible with a fixed title and five menu items. Without a document, the Win key and
''' the menu toggle only show a prompt.
''' </summary>
<Collection("1 before any document")>
Public Class LoadTests

    <Fact>
    Public Sub LoadingPutsTheAddInIntoWordWithItsTrayIcon()
        Dim Icon As NotifyIcon = Host.Tray().TrayIcon
        Assert.Same(Host.AddIn, 化学式输入助手__WORD版___免费测试版.Globals.ThisAddIn)
        Assert.True(Icon.Visible)
        Assert.StartsWith("化学式输入助手—WORD 2007 版", Icon.Text)
        Assert.Equal({"打/关(Win)", "关于软件", "关于作者", "报告错误", "使用说明"},
                     Icon.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().Select(Function(I) I.Text))
    End Sub

    <Fact>
    Public Sub WithNoDocumentTheToggleAsksForOneAndKeysStillReachTheDocument()
        Const Ask As String = "请打开或新建WORD文档后再使用本软件！"
        Assert.True(Host.Hand(Keys.LWin))
        Assert.Equal({Ask}, Host.Messages())
        Host.Ui(Sub() Host.Tray().打关WinToolStripMenuItem.PerformClick())
        Assert.Equal({Ask}, Host.Messages())
        Assert.Empty(Host.Shown(Of cls_myIMEUI)())
        ' Once a document exists, "a" reaches it as text and no further message appears.
        Host.Document()
        Host.Press("a")
        Assert.Equal("a", Host.Typed())
        Assert.Empty(Host.Messages())
    End Sub
End Class

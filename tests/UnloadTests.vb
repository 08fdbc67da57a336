''' <summary>
''' Closes every Word window on the UI thread, then checks that Word's thread ends within ten
''' seconds, the tray icon is hidden and no panel form is left open.
''' </summary>
<Collection("3 unloading")>
Public Class UnloadTests

    <Fact>
    Public Sub ClosingWordsLastWindowUnloadsTheAddIn()
        Host.Document()
        Dim Icon As NotifyIcon = Host.Tray().TrayIcon
        Host.Ui(Sub()
                    For Each Wn As Microsoft.Office.Interop.Word.Window In Host.Word.Windows.ToArray()
                        Wn.Form.Close()
                    Next
                End Sub)
        Assert.True(Host.WordThread.Join(10000))
        Assert.False(Icon.Visible)
        Assert.Empty(Host.Word.Windows)
        Assert.Empty(Application.OpenForms.OfType(Of cls_myIMEUI)())
    End Sub
End Class

Imports System.Drawing
Imports System.Reflection
Imports Word = Microsoft.Office.Interop.Word

<Collection("2 with a document")>
Public Class PanelTests
    Inherits WithADocument

    Private Shared Function Caret() As Point
        Return Host.Ui(Function()
                           Dim X, Y, W, H As Integer
                           ' GetPoint fills screen coordinates for the selection; only the
                           ' top-left corner is kept.
                           Host.Word.ActiveWindow.GetPoint(X, Y, W, H, Host.Word.Selection.Range)
                           Return New Point(X, Y)
                       End Function)
    End Function

    ''' <summary>
    ''' The input bar (30 high) and the candidate list (160 high) shown.
    ''' </summary>
    Private Shared Function Panel() As cls_myIMEUI()
        Return Host.Shown(Of cls_myIMEUI)().OrderBy(Function(F) F.Height).ToArray()
    End Function

    Private Shared Function Drawn(ByVal Window As cls_myIMEUI) As Boolean
        Dim Canvas As Bitmap = CType(GetType(cls_myIMEUI).GetField("Canvas", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window), Bitmap)
        Return Host.Ui(Function() Enumerable.Range(0, Canvas.Width * Canvas.Height).Any(Function(I) Canvas.GetPixel(I Mod Canvas.Width, I \ Canvas.Width).ToArgb() <> Window.BackColor.ToArgb()))
    End Function

    <Fact>
    Public Sub ThePanelShowsAtTheCaretDrawsTheSearchAndFollowsTheCaret()
        ' Starting from NoControl makes both the switch to Off and the later restore observable.
        Host.Ui(Sub() Host.Word.ActiveWindow.IMEMode = Word.WdIMEMode.wdIMEModeNoControl)
        Host.Hand(Keys.LWin)
        Dim Bar As cls_myIMEUI = Panel()(0), List As cls_myIMEUI = Panel()(1)
        Dim At As Point = Caret()
        ' The bar sits 5 right and 5 above the caret; the list sits a further 160 up, its own
        ' height, so 165 above.
        Assert.Equal({New Point(At.X + 5, At.Y - 5), New Point(At.X + 5, At.Y - 165)}, {Bar.Location, List.Location})
        Assert.Equal(Word.WdIMEMode.wdIMEModeOff, Host.Word.ActiveWindow.IMEMode)
        ' Before any search the bar is still blank.
        Assert.False(Drawn(Bar))
        Host.Press("s")
        Assert.True(Drawn(Bar) And Drawn(List))
        Host.Press("space")
        Assert.Equal(Caret().X + 5, Bar.Left)
        ' Typing the candidate moves the caret right, and the bar must move with it.
        Assert.True(Bar.Left > At.X + 5)
        Dim Place As Point = Host.Ui(Function() Host.Word.ActiveWindow.Form.Location)
        ' Moving Word's window 20 pixels down shifts the caret, so the bar's Top must follow it
        ' after settling.
        Host.Run("xdotool", "windowmove " & Host.XWindow(Host.Word.ActiveWindow) & " " & Place.X & " " & Place.Y + 20)
        Host.Settle()
        Assert.Equal(Caret().Y - 5, Bar.Top)
        Host.Hand(Keys.LWin)
        Assert.Empty(Panel())
        ' Closing the panel puts the IME mode back as it was before opening.
        Assert.Equal(Word.WdIMEMode.wdIMEModeNoControl, Host.Word.ActiveWindow.IMEMode)
    End Sub

    <Fact>
    Public Sub EachWindowHasItsOwnPanelWhichLeavingHidesAndClosingDiscards()
        Dim First As Word.Window = Host.Document()
        Host.Press("ctrl+n")
        Dim Second As Word.Window = Host.Word.ActiveWindow
        Assert.NotSame(First, Second)
        Host.Press("s")
        ' With no panel open, "s" goes to the new window as text.
        Assert.Equal("s", Host.Typed())
        Host.Hand(Keys.LWin)
        Dim Shown As cls_myIMEUI() = Panel()
        Assert.Equal(2, Shown.Length)
        Dim Corner As Point = Host.Ui(Function() First.Form.PointToScreen(New Point(5, 5)))
        ' Clicking inside the first window's corner makes it active, which must hide the second
        ' window's panel.
        Host.Run("xdotool", "mousemove " & Corner.X & " " & Corner.Y & " click 1")
        Host.Settle()
        Assert.Same(First, Host.Word.ActiveWindow)
        Assert.Empty(Panel())
        Host.Ui(Sub() Second.Form.Close())
        ' Closing the second window disposes both of its panel windows, not just hides them.
        Assert.True(Shown.All(Function(F) F.IsDisposed))
        Assert.Equal({First}, Host.Word.Windows)
        ' After the close, leaving First only hides its panel, so a new window's panel still opens.
        Host.Press("ctrl+n")
        ' The toggle opens a fresh pair of panel windows for the newly created window.
        Host.Ui(Sub() Host.Tray().打关WinToolStripMenuItem.PerformClick())
        Assert.Equal(2, Panel().Length)
        ' Closes the window this test created so only First is left.
        Host.Ui(Sub() Host.Word.ActiveWindow.Form.Close())
    End Sub
End Class

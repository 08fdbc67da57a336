Imports Word = Microsoft.Office.Interop.Word

<Collection("2 with a document")>
Public Class KeyTests
    Inherits WithADocument

    ''' <summary>
    ''' Range(At, At + 1) covers exactly one character, read on the UI thread; Word reports its
    ''' Subscript and Superscript as -1 for set and 0 for clear, which the arrays below compare
    ''' against.
    ''' </summary>
    Private Shared Function Font(ByVal At As Integer) As Word.Font
        Return Host.Ui(Function() Host.Word.ActiveWindow.Document.Range(At, At + 1).Font)
    End Function

    <Fact>
    Public Sub LettersSearchAndSpaceTypesTheFirstCandidate()
        ' The length before typing lets Host.Typed(From) return only what this test adds.
        Dim From As Integer = Host.Length()
        Assert.True(Host.Hand(Keys.LWin))
        Host.Press("s")
        ' While the panel is open, letters build the search instead of reaching the document, so
        ' nothing is typed yet.
        Assert.Equal("", Host.Typed(From))
        Host.Press("space")
        Assert.Equal("H2O", Host.Typed(From))
        ' "H2O" spans From to From + 2, so only the middle "2" is subscript: {0, -1, 0}.
        Assert.Equal({0, -1, 0}, {Font(From).Subscript, Font(From + 1).Subscript, Font(From + 2).Subscript})
    End Sub

    <Fact>
    Public Sub ADigitTypesTheCandidateWithThatLabel()
        Dim From As Integer = Host.Length()
        Host.Hand(Keys.LWin)
        ' "glz" is the search, and "2" picks the candidate labelled 2 rather than being typed.
        Host.Press("g", "l", "z", "2")
        Assert.Equal("Co2+", Host.Typed(From))
        ' In "Co2+" the last two characters, "2" and "+", are superscript, giving {0, 0, -1, -1}.
        Assert.Equal({0, 0, -1, -1}, Enumerable.Range(From, 4).Select(Function(I) Font(I).Superscript))
    End Sub

    <Fact>
    Public Sub BackspaceShortensTheSearchAndTabClearsIt()
        Dim From As Integer = Host.Length()
        Host.Hand(Keys.LWin)
        ' Backspace drops "z", so space types the first candidate for "gl".
        Host.Press("g", "l", "z", "BackSpace", "space")
        Assert.Equal("KClO4", Host.Typed(From))
        ' Tab empties the search, so the following space and "2" reach the document as plain text.
        Host.Press("s", "Tab", "space", "2")
        Assert.Equal("KClO4 2", Host.Typed(From))
        Assert.Empty(Host.Messages())
    End Sub

    <Fact>
    Public Sub AKeyArrivingWhileTheLastIsHandledLeavesBothClaimed()
        Host.Hand(Keys.LWin)
        Dim Claimed As Boolean() = Host.Ui(Function()
                                               Dim Second As Boolean
                                               ' The panel lets waiting messages run while it handles "t".
                                               Host.Word.ActiveWindow.Form.BeginInvoke(New Action(Sub() Second = Application.FilterMessage(Host.KeyDown(Keys.S))))
                                               ' "s" is queued before "t" is filtered, so it only
                                               ' runs if handling "t" pumps messages; both must
                                               ' still report True.
                                               Return {Application.FilterMessage(Host.KeyDown(Keys.T)), Second}
                                           End Function)
        ' Tab clears the search these two keys left behind.
        Host.Hand(Keys.Tab)
        Assert.Equal({True, True}, Claimed)
    End Sub

    <Fact>
    Public Sub KeysReachTheDocumentWithThePanelClosedOrAModifierHeld()
        Dim From As Integer = Host.Length()
        Host.Press("s", "space")
        Host.Hand(Keys.LWin)
        Host.Press("shift+s")
        ' "s" and space arrive with the panel closed; shift+s arrives with it open, yet all reach
        ' the document.
        Assert.Equal("s S", Host.Typed(From))
    End Sub

    <Fact>
    Public Sub TheWinKeyOpensAndClosesThePanel()
        Assert.True(Host.Hand(Keys.LWin))
        ' Two windows: the input bar and the candidate list.
        Assert.Equal(2, Host.Shown(Of cls_myIMEUI)().Count)
        Assert.True(Host.Hand(Keys.LWin))
        Assert.Empty(Host.Shown(Of cls_myIMEUI)())
    End Sub

    <Fact>
    Public Sub AFormulaIsTypedWithPlainFontBeforeAndAfter()
        Dim From As Integer = Host.Length()
        ' Superscript is switched on at the selection so the check below shows it does not leak
        ' into the formula or the text after it.
        Host.Ui(Sub() Host.Word.Selection.Font.Superscript = -1)
        Host.Hand(Keys.LWin)
        Host.Press("y", "x", "s", "g", "l", "z", "space")
        Host.Hand(Keys.LWin)
        Host.Press("a")
        Assert.Equal("NO2-a", Host.Typed(From))
        Assert.Equal({0, 0, -1, 0, 0}, Enumerable.Range(From, 5).Select(Function(I) Font(I).Subscript))
        ' In "NO2-a" only "2" is subscript and only "-" is superscript; "a", typed after the panel
        ' closes, is plain.
        Assert.Equal({0, 0, 0, -1, 0}, Enumerable.Range(From, 5).Select(Function(I) Font(I).Superscript))
    End Sub
End Class

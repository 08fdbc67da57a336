' Stand-in for Word 2007 (Microsoft.Office.Interop.Word), which can't be had here. It holds only
' the members that the add-in, the example and the tests call. Each document window is a real
' WinForms window in which a person types; each character keeps the subscript or superscript state
' it was typed with, is drawn so and can be read back so.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Word

    Public Enum WdIMEMode
        wdIMEModeNoControl = 0
        wdIMEModeOff = 2
    End Enum

    ''' <summary>
    ''' Subscript and Superscript are -1 when on and 0 when off; read from a range whose characters
    ''' differ, they are 9999999.
    ''' </summary>
    Public Class Font
        Public Property Subscript As Integer
        Public Property Superscript As Integer
    End Class

    Public Class Application
        Public Event Startup()
        Public Event DocumentBeforeClose(ByVal Doc As Document, ByRef Cancel As Boolean)
        Public Event WindowActivate(ByVal Doc As Document, ByVal Wn As Window)
        Public Event WindowDeactivate(ByVal Doc As Document, ByVal Wn As Window)
        Public Event WindowSize(ByVal Doc As Document, ByVal Wn As Window)

        Public ReadOnly Property Windows As New List(Of Window)
        Public ReadOnly Property ActiveWindow As Window
        Private ReadOnly MessageLoop As New ApplicationContext
        Private Opened As Integer

        Public ReadOnly Property Selection As Selection
            Get
                If ActiveWindow Is Nothing Then Return Nothing
                Return ActiveWindow.Selection
            End Get
        End Property

        ''' <summary>
        ''' Opens a new blank document in a window of its own, as Ctrl+N does.
        ''' </summary>
        Public Function NewDocument() As Document
            Opened += 1
            Dim Wn As New Window(Me, "文档" & Opened & " - Microsoft Word")
            Wn.Form.Location = New Point(40 * Opened, 160 + 40 * Opened)
            Windows.Add(Wn)
            _ActiveWindow = Wn
            Wn.Form.Show()
            Return Wn.Document
        End Function

        Public Sub RaiseStartup()
            RaiseEvent Startup()
        End Sub

        ''' <summary>
        ''' Runs Word's message loop on this thread until Word quits or its last window closes.
        ''' </summary>
        Public Sub Run()
            System.Windows.Forms.Application.Run(MessageLoop)
        End Sub

        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing)
            For Each Wn As Window In Windows.ToArray()
                Wn.Form.Close()
            Next
            MessageLoop.ExitThread()
        End Sub

        Friend Sub OnActivate(ByVal Wn As Window)
            _ActiveWindow = Wn
            RaiseEvent WindowActivate(Wn.Document, Wn)
        End Sub

        Friend Sub OnDeactivate(ByVal Wn As Window)
            RaiseEvent WindowDeactivate(Wn.Document, Wn)
        End Sub

        Friend Sub OnSize(ByVal Wn As Window)
            RaiseEvent WindowSize(Wn.Document, Wn)
        End Sub

        Friend Function OnBeforeClose(ByVal Wn As Window) As Boolean
            Dim Cancel As Boolean
            RaiseEvent DocumentBeforeClose(Wn.Document, Cancel)
            Return Cancel
        End Function

        Friend Sub OnClosed(ByVal Wn As Window)
            RaiseEvent WindowDeactivate(Wn.Document, Wn)
            Windows.Remove(Wn)
            If ActiveWindow Is Wn Then _ActiveWindow = Windows.LastOrDefault()
            If Windows.Count = 0 Then MessageLoop.ExitThread()
        End Sub
    End Class

    Public Class Window
        Friend ReadOnly App As Application
        Public ReadOnly Property Document As New Document
        Public ReadOnly Property Selection As Selection
        Public Property IMEMode As WdIMEMode
        ''' <summary>
        ''' The window on screen.
        ''' </summary>
        Public ReadOnly Property Form As DocumentForm

        Friend Sub New(ByVal App As Application, ByVal Caption As String)
            Me.App = App
            _Selection = New Selection(Me)
            _Form = New DocumentForm(Me) With {.Text = Caption}
        End Sub

        ''' <summary>
        ''' The window's 1-based place among Word's windows.
        ''' </summary>
        Public ReadOnly Property Index As Integer
            Get
                Return App.Windows.IndexOf(Me) + 1
            End Get
        End Property

        ''' <summary>
        ''' The screen position and size of the start of the given range.
        ''' </summary>
        Public Sub GetPoint(ByRef ScreenPixelsLeft As Integer, ByRef ScreenPixelsTop As Integer, ByRef ScreenPixelsWidth As Integer, ByRef ScreenPixelsHeight As Integer, ByVal obj As Object)
            Dim Place As Rectangle = Form.RectangleToScreen(Form.Places()(CType(obj, Range).Start))
            ScreenPixelsLeft = Place.Left
            ScreenPixelsTop = Place.Top
            ScreenPixelsWidth = Place.Width
            ScreenPixelsHeight = Place.Height
        End Sub
    End Class

    Public Class Document
        ''' <summary>
        ''' Each character with the subscript and superscript state it was typed with.
        ''' </summary>
        Friend ReadOnly Letters As New List(Of Letter)

        Public Function Range(Optional ByVal Start As Integer = 0, Optional ByVal [End] As Integer = -1) As Range
            If [End] < 0 Then [End] = Letters.Count
            Return New Range(Me, Start, [End])
        End Function
    End Class

    Friend Structure Letter
        Public Ch As Char
        Public Subscript As Boolean
        Public Superscript As Boolean
    End Structure

    Public Class Range
        Private ReadOnly Doc As Document
        Public ReadOnly Property Start As Integer
        Public ReadOnly Property [End] As Integer

        Friend Sub New(ByVal Doc As Document, ByVal Start As Integer, ByVal [End] As Integer)
            Me.Doc = Doc
            _Start = Start
            _End = [End]
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return New String(Part.Select(Function(L) L.Ch).ToArray())
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font With {.Subscript = State(Part.Select(Function(L) L.Subscript)),
                                      .Superscript = State(Part.Select(Function(L) L.Superscript))}
            End Get
        End Property

        Private Function Part() As List(Of Letter)
            Return Doc.Letters.GetRange(Start, [End] - Start)
        End Function

        Private Shared Function State(ByVal Flags As IEnumerable(Of Boolean)) As Integer
            If Not Flags.Contains(True) Then Return 0
            If Not Flags.Contains(False) Then Return -1
            Return 9999999
        End Function
    End Class

    ''' <summary>
    ''' The caret of a window; Font is the state that what is typed next takes.
    ''' </summary>
    Public Class Selection
        Private ReadOnly Wn As Window
        Private Caret As Integer
        Public ReadOnly Property Font As New Font

        Friend Sub New(ByVal Wn As Window)
            Me.Wn = Wn
        End Sub

        Public ReadOnly Property Range As Range
            Get
                Return New Range(Wn.Document, Caret, Caret)
            End Get
        End Property

        Public Sub TypeText(ByVal Text As String)
            For Each Ch As Char In Text
                Wn.Document.Letters.Insert(Caret, New Letter With {.Ch = Ch, .Subscript = Font.Subscript <> 0, .Superscript = Font.Superscript <> 0})
                Caret += 1
            Next
            Wn.Form.Invalidate()
        End Sub

        Public Sub TypeBackspace()
            If Caret > 0 Then
                Caret -= 1
                Wn.Document.Letters.RemoveAt(Caret)
                Wn.Form.Invalidate()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A document window on screen: it draws the document, subscripts lower and smaller and
    ''' superscripts higher and smaller, types the keys that reach it and tells Word when it is
    ''' activated (it takes the keyboard focus), left, resized, moved or closed.
    ''' </summary>
    Public Class DocumentForm
        Inherits System.Windows.Forms.Form

        Private Shared ReadOnly Normal As New System.Drawing.Font(FontFamily.GenericSerif, 20, GraphicsUnit.Pixel)
        Private Shared ReadOnly Small As New System.Drawing.Font(FontFamily.GenericSerif, 13, GraphicsUnit.Pixel)
        Private Shared ReadOnly Measure As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        Private Shared ReadOnly Typographic As New StringFormat(StringFormat.GenericTypographic) With {.FormatFlags = StringFormat.GenericTypographic.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces}
        Private Const Edge As Integer = 20, LineHeight As Integer = 30
        Private ReadOnly Wn As Window
        Private IsClosing As Boolean

        Friend Sub New(ByVal Wn As Window)
            Me.Wn = Wn
            StartPosition = FormStartPosition.Manual
            ClientSize = New Size(640, 400)
            BackColor = Color.White
            DoubleBuffered = True
        End Sub

        ''' <summary>
        ''' Where each character is drawn, in client coordinates, and one place more for the caret
        ''' after the last.
        ''' </summary>
        Friend Function Places() As List(Of Rectangle)
            Dim Result As New List(Of Rectangle)
            Dim X As Integer = Edge, Y As Integer = Edge
            For Each L As Letter In Wn.Document.Letters
                Dim Shape As System.Drawing.Font = If(L.Subscript Or L.Superscript, Small, Normal)
                Dim Width As Integer = CInt(Measure.MeasureString(L.Ch, Shape, PointF.Empty, Typographic).Width)
                Dim Top As Integer = Y + If(L.Subscript, 11, If(L.Superscript, -3, 0))
                Result.Add(New Rectangle(X, Top, Width, Shape.Height))
                X += Width
                If L.Ch = vbCr Then
                    X = Edge
                    Y += LineHeight
                End If
            Next
            Result.Add(New Rectangle(X, Y, 1, Normal.Height))
            Return Result
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim At As List(Of Rectangle) = Places()
            For I As Integer = 0 To Wn.Document.Letters.Count - 1
                Dim L As Letter = Wn.Document.Letters(I)
                e.Graphics.DrawString(L.Ch, If(L.Subscript Or L.Superscript, Small, Normal), Brushes.Black, At(I).Location, Typographic)
            Next
            Dim Caret As Rectangle = At(Wn.Selection.Range.Start)
            e.Graphics.DrawLine(Pens.Black, Caret.Left, Caret.Top, Caret.Left, Caret.Bottom)
        End Sub

        ''' <summary>
        ''' A click activates the window, as in Word, window manager or not; topmost windows stay
        ''' above it.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            BringToFront()
            For Each Above As Form In System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Where(Function(F) F.TopMost AndAlso F.Visible).ToList()
                Above.BringToFront()
            Next
            Focus()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Control AndAlso e.KeyCode = Keys.N Then Wn.App.NewDocument()
            If e.Control AndAlso e.KeyCode = Keys.W Then Close()
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.KeyChar = ControlChars.Back Then
                Wn.Selection.TypeBackspace()
            ElseIf e.KeyChar = ControlChars.Cr OrElse e.KeyChar >= " "c Then
                Wn.Selection.TypeText(e.KeyChar)
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Wn.App.OnActivate(Wn)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            If Not IsClosing Then Wn.App.OnDeactivate(Wn)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If Visible Then Wn.App.OnSize(Wn)
        End Sub

        Protected Overrides Sub OnMove(ByVal e As EventArgs)
            MyBase.OnMove(e)
            If Visible Then Wn.App.OnSize(Wn)
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            e.Cancel = e.Cancel OrElse Wn.App.OnBeforeClose(Wn)
            IsClosing = Not e.Cancel
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            Wn.App.OnClosed(Wn)
        End Sub
    End Class

End Namespace

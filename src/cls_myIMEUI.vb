Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A small borderless, topmost window of the panel at a given screen place, size and back colour.
''' It never takes focus or activation from Word's document window, so keys keep reaching Word and
''' Word never sees its window left. What is drawn on it stays when it repaints.
''' </summary>
Public Class cls_myIMEUI
    Inherits Form

    Private Canvas As Bitmap

    ''' <summary>
    ''' ClassName is left empty for WinForms' own window class; Caption is the window's title.
    ''' </summary>
    Public Sub New(ByVal ClassName As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Colour As Color, ByVal Visible As Boolean)
        Text = Caption
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        TopMost = True
        StartPosition = FormStartPosition.Manual
        Bounds = New Rectangle(X, Y, Width, Height)
        BackColor = Colour
        ' A disabled window can't take the focus, which WinForms gives every form it shows.
        Enabled = False
        Canvas = New Bitmap(Width, Height)
        clsGr()
        Me.Visible = Visible
    End Sub

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shadows Sub Move(ByVal P As Point)
        Location = P
    End Sub

    ''' <summary>
    ''' Clears the window to its back colour.
    ''' </summary>
    Public Sub clsGr()
        Using G As Graphics = Graphics.FromImage(Canvas)
            G.Clear(BackColor)
        End Using
        Invalidate()
    End Sub

    ''' <summary>
    ''' Draws a formula at (X, Y) as MoleculeAnalysis types it: the character after "," lowered and
    ''' smaller, the one after "'" raised and smaller, the markers themselves not drawn.
    ''' </summary>
    Public Sub DrawMolecule(ByVal Text As String, ByVal X As Single, ByVal Y As Single, ByVal Clear As Boolean, ByVal FontName As String)
        If Clear Then clsGr()
        Using Normal As New Font(FontName, 9), Small As New Font(FontName, 6.5), G As Graphics = Graphics.FromImage(Canvas)
            Dim Sub1 As Boolean, Super As Boolean
            For Each C As Char In Text
                Select Case C
                    Case ","c : Sub1 = True
                    Case "'"c : Super = True
                    Case Else
                        Dim F As Font = If(Sub1 Or Super, Small, Normal)
                        G.DrawString(C, F, Brushes.Black, X, Y + If(Sub1, 5, If(Super, -2, 0)), StringFormat.GenericTypographic)
                        X += G.MeasureString(C, F, PointF.Empty, StringFormat.GenericTypographic).Width + If(C = " "c, F.Size / 2, 0)
                        Sub1 = False
                        Super = False
                End Select
            Next
        End Using
        Invalidate()
    End Sub

    Public Sub UnLoad()
        Close()
        Dispose()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.DrawImage(Canvas, 0, 0)
    End Sub
End Class

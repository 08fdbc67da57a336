Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Shows a message to the user at once, in a small window of the program's own that does not
''' block: a modal box inside a key handler would stall Word's message loop.
''' </summary>
Public Class cls_NewMessage
    Inherits Form

    Public Sub New(ByVal Message As String)
        Text = New ApplicationServices.AssemblyInfo(GetType(cls_NewMessage).Assembly).Title
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        Dim Words As New Label With {.Text = Message, .AutoSize = True, .MaximumSize = New Size(560, 0), .Location = New Point(12, 12)}
        Dim OK As New Button With {.Text = "确定"}
        Controls.Add(Words)
        Controls.Add(OK)
        OK.Location = New Point(Math.Max(Words.Right - OK.Width, 12), Words.Bottom + 12)
        ClientSize = New Size(Math.Max(Words.Right, OK.Right) + 12, OK.Bottom + 12)
        AcceptButton = OK
        AddHandler OK.Click, Sub() Close()
        Show()
    End Sub
End Class

Imports System.Windows.Forms

''' <summary>
''' Hooks the key presses of the thread that runs Word's message loop. Each press raises CodeView,
''' where a handler claims the key by setting CancelKey to its name, then KeyDown; a claimed key is
''' swallowed and never reaches Word. While HookKeys is False keys pass untouched.
''' </summary>
Public Class cls_CallBackHookKeys
    Implements IMessageFilter

    Private Const WM_KEYDOWN As Integer = &H100

    Public HookKeys As Boolean
    Public CancelKey As String

    Public Event CodeView(ByVal e As KeyEventArgs)
    Public Event KeyDown(ByVal e As KeyEventArgs)

    Public Sub SetKeysHook()
        Application.AddMessageFilter(Me)
    End Sub

    Public Sub UnKeysHook()
        Application.RemoveMessageFilter(Me)
    End Sub

    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If Not HookKeys OrElse m.Msg <> WM_KEYDOWN Then
            Return False
        End If
        Dim e As New KeyEventArgs(CType(m.WParam.ToInt32(), Keys) Or Control.ModifierKeys)
        CancelKey = String.Empty
        RaiseEvent CodeView(e)
        ' Read before KeyDown, whose handler may let the next key through this filter meanwhile.
        Dim Claimed As Boolean = CancelKey = e.KeyCode.ToString()
        RaiseEvent KeyDown(e)
        Return Claimed
    End Function
End Class

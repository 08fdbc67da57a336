' A Word add-in that keeps one cls_WinState per Word window in a SortedList keyed by the window's
' Index, and loads, hides, repositions or unloads that window's UI as Word raises activate,
' deactivate, resize and close events. A keyboard hook raises CodeView and KeyDown for each key.
' With no modifier held, CodeView sets Hooks.CancelKey, and KeyDown acts on the current state Ste:
' LWin toggles an input mode, letters go to a search, Space or digits pick a candidate, and Back
' and Tab edit or clear. The tray form's ClickShowUI event toggles the same mode. Startup shows
' the tray icon and installs the hook, while Shutdown hides the icon, removes the hook, unloads
' every window UI and quits Word.
Option Explicit On
Option Infer Off

Imports System.Windows.Forms
Imports System.Drawing
Imports Word = Microsoft.Office.Interop.Word
Imports Office = Microsoft.Office.Core
Imports System.Runtime.InteropServices

<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddIn
    Implements Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint

    ''' <summary>
    ''' Created only in InitializeControls, so it stays unassigned when Initialize skips setup.
    ''' BeginInitialization, EndInitialization and OnShutdown all dereference it.
    ''' </summary>
    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection

    ''' <summary>
    ''' Assigning this WithEvents field attaches every Application_* handler below to that Word
    ''' instance. The only assignment is in Initialize.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Friend WithEvents Application As Microsoft.Office.Interop.Word.Application

#Region "变量"

    ''' <summary>
    ''' The global key hook is installed in Startup and removed in Shutdown. Its CodeView and
    ''' KeyDown events drive the input logic below.
    ''' </summary>
    WithEvents Hooks As New cls_CallBackHookKeys

    ''' <summary>
    ''' Startup wires up its TrayIcon and TrayMenu. Its ClickShowUI event toggles input mode for the
    ''' active window.
    ''' </summary>
    WithEvents Tray As New frmHero

    ''' <summary>
    ''' Maps a Word window's Index, as a boxed Integer key, to its cls_WinState. An entry is added
    ''' on that window's first activation or deactivation, removed only when a closing window
    ''' deactivates, and the whole list is dropped at shutdown.
    ''' </summary>
    Dim State As New SortedList
    ''' <summary>
    ''' Set only by Word's Startup event; until then both key handlers return at once.
    ''' </summary>
    Dim StartedUp As Boolean
    ''' <summary>
    ''' The Index of the last activated window; LWin and the tray click look up State with it.
    ''' </summary>
    Dim ActivateIndex As Integer
    ''' <summary>
    ''' Set to -1 by DocumentBeforeClose as a one-shot mark; otherwise it holds the Index of the
    ''' last deactivated window.
    ''' </summary>
    Dim DeactivateIndex As Integer
    ''' <summary>
    ''' The state the key handlers act on. It starts as an object built with 0 and is replaced only
    ''' by LWin or a tray click, so every other key acts on the window chosen at the last toggle;
    ''' turning the mode off sets its Index to -1.
    ''' </summary>
    Dim Ste As New cls_WinState(0)

#End Region

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub New()
        MyBase.New("AddIn", "ThisAddIn")
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub Initialize()
        Dim createdNew As Boolean
        ' The full setup runs only when this call creates the named mutex. Otherwise Initialize
        ' does nothing further and leaves Application and CustomTaskPanes unassigned.
        Dim instanceMutex As New System.Threading.Mutex(False, "dralenohxssrzswordbmfcsb", createdNew)
        If createdNew Then
            MyBase.Initialize()
            Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.Word.Application)(GetType(Microsoft.Office.Interop.Word.Application), "Application")
            Globals.ThisAddIn = Me
            Global.System.Windows.Forms.Application.EnableVisualStyles()
            ' CustomTaskPanes is created in InitializeControls, right after the cached data is
            ' filled; later pane calls depend on it existing.
            Me.InitializeCachedData()
            Me.InitializeControls()
            Me.InitializeComponents()
            Me.InitializeData()
        End If
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FinishInitialization()
        ' Raises the add-in's Startup event, which ThisAddIn_Startup handles.
        Me.OnStartup()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Protected Overrides Sub InitializeDataBindings()
        ' BindToData is empty, so only the BeginInit and EndInit bracketing takes effect.
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeCachedData()
        ' With no data host there is no cache to fill; with one, members are filled only once its
        ' cache is initialized.
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Private Sub InitializeData()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BindToData()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Private Sub StartCaching(ByVal MemberName As String)
        ' This helper, like StopCaching, IsCached and NeedsFill, dereferences DataHost without a
        ' check, so DataHost must be set before any of them is called.
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BeginInitialization()
        ' The add-in is opened first and then the panes; EndInitialization closes them in reverse
        ' so the calls nest.
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub EndInitialization()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Private Sub InitializeControls()
        Me.CustomTaskPanes = New Microsoft.Office.Tools.CustomTaskPaneCollection(Me.ItemProvider, Me.HostContext, "CustomTaskPanes", Me, "CustomTaskPanes")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Private Sub InitializeComponents()
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
    Protected Overrides Sub OnShutdown()
        ' Panes are disposed before the base shutdown runs.
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

#Region "存取控制"

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        Try
            ' WordApp is a shared field, so every cls_WinState sees this Word instance, including
            ' Ste, which was built before this ran.
            cls_WinState.WordApp = Application
            Tray.TrayIcon.ContextMenuStrip = Tray.TrayMenu
            Tray.TrayIcon.Icon = Tray.Icon
            Tray.TrayIcon.Visible = True
            Tray.TrayIcon.Text = "化学式输入助手—WORD 2007 版 " & My.Application.Info.Version.ToString
            ' The hook is installed before HookKeys is switched on. Key events still do nothing
            ' until Word's Startup sets StartedUp.
            Hooks.SetKeysHook()
            Hooks.HookKeys = True
        Catch ex As Exception
            ' A failure is shown through cls_NewMessage with the full exception text and then
            ' swallowed, so Word keeps running; every handler below does the same.
            Dim U As New cls_NewMessage(ex.ToString)
        End Try
    End Sub

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        Try
            Tray.TrayIcon.Visible = False
            Hooks.UnKeysHook()
            ' UIs are unloaded by position in the sorted list. If one UnloadUI throws, the rest
            ' are skipped and control goes to the message.
            For I As Integer = 0 To State.Count - 1
                CType(State.GetByIndex(I), cls_WinState).UnloadUI()
            Next I
            State = Nothing
        Catch ex As Exception
            Dim U As New cls_NewMessage(ex.ToString)
        Finally
            ' This runs even when cleanup throws. With no SaveChanges given, Word asks before closing
            ' a document with unsaved changes.
            Application.Quit()
        End Try
    End Sub

    Private Sub Application_DocumentBeforeClose(ByVal Doc As Word.Document, ByRef Cancel As Boolean) Handles Application.DocumentBeforeClose
        ' Cancel is left unchanged, so the close goes ahead; the next WindowDeactivate reads this
        ' mark.
        DeactivateIndex = -1
    End Sub

    Private Sub Application_Startup() Handles Application.Startup
        StartedUp = True
    End Sub

    ''' <summary>
    ''' Every activation records the window for LWin and tray clicks. For example, the first
    ''' activation of window 2 adds key 2 and calls LoadUI(False). A later activation finds that
    ''' entry, calls LoadUI(True) only if its UI is gone, then repositions the UI and redraws the
    ''' search.
    ''' </summary>
    Private Sub Application_WindowActivate(ByVal Doc As Word.Document, ByVal Wn As Word.Window) Handles Application.WindowActivate
        Try
            ActivateIndex = Wn.Index
            If State.Contains(Wn.Index) Then
                Dim Tem As cls_WinState = CType(State.Item(Wn.Index), cls_WinState)
                If Tem.UIIsNothing = True Then
                    Tem.LoadUI(True)
                End If
                Tem.UIAutoMove()
                Tem.DrawFind()
            Else
                State.Add(Wn.Index, New cls_WinState(Wn.Index))
                CType(State.Item(Wn.Index), cls_WinState).LoadUI(False)
            End If
        Catch ex As Exception
            Dim U As New cls_NewMessage(ex.ToString)
        End Try
    End Sub

    Private Sub Application_WindowDeactivate(ByVal Doc As Word.Document, ByVal Wn As Word.Window) Handles Application.WindowDeactivate
        Try
            ' After a close, the closing window's panel is unloaded and its entry removed, which
            ' keeps closed windows out of State; the mark is then cleared for later deactivations.
            If DeactivateIndex = -1 Then
                If State.Contains(Wn.Index) Then
                    CType(State.Item(Wn.Index), cls_WinState).UnloadUI()
                    State.Remove(Wn.Index)
                End If
                DeactivateIndex = Wn.Index
            Else
                ' For an ordinary deactivation, a known window's UI ends up hidden, and it is
                ' loaded first if it has none. A window never seen before gets a new entry and
                ' LoadUI(False).
                DeactivateIndex = Wn.Index
                If State.Contains(Wn.Index) Then
                    Dim Tem As cls_WinState = CType(State.Item(Wn.Index), cls_WinState)
                    If Tem.UIIsNothing Then
                        Tem.LoadUI(False)
                    End If
                    Tem.UIVisible = False
                Else
                    State.Add(Wn.Index, New cls_WinState(Wn.Index))
                    If CType(State.Item(Wn.Index), cls_WinState).UIIsNothing Then
                        CType(State.Item(Wn.Index), cls_WinState).LoadUI(False)
                    End If
                End If
            End If
        Catch ex As Exception
            Dim U As New cls_NewMessage(ex.ToString)
        End Try
    End Sub

    Private Sub Application_WindowSize(ByVal Doc As Word.Document, ByVal Wn As Word.Window) Handles Application.WindowSize
        ' A resize is handled as a fresh activation, so the UI follows the window and
        ' ActivateIndex is updated.
        Application_WindowActivate(Doc, Wn)
    End Sub

#End Region

#Region "程序主体"

    ''' <summary>
    ''' This handler only sets Hooks.CancelKey, and each case repeats the test KeyDown applies
    ''' before it acts on the same key. Keys pressed with Shift, Ctrl or Alt, and keys not listed,
    ''' are never marked.
    ''' </summary>
    Private Sub Hooks_CodeView(ByVal e As System.Windows.Forms.KeyEventArgs) Handles Hooks.CodeView
        Try
            If Not StartedUp Then
                Exit Sub
            End If
            If Not e.Shift And Not e.Control And Not e.Alt Then
                Dim K As String = e.KeyCode.ToString
                Select Case K
                    ' LWin is marked whenever no modifier is held, because KeyDown always treats
                    ' it as the mode toggle.
                    Case "LWin"
                        Hooks.CancelKey = K
                    Case "Tab"
                        If Ste IsNot Nothing Then
                            If Ste.Index > -1 Then
                                If Ste.Ent Then
                                    Hooks.CancelKey = K
                                End If
                            End If
                        End If
                    ' Back and Space are marked only while a search string exists; when it is
                    ' empty they reach the document.
                    Case "Back"
                        If Ste IsNot Nothing Then
                            If Ste.Index > -1 Then
                                If Ste.Ent Then
                                    If Ste.FindStr <> String.Empty Then
                                        Hooks.CancelKey = K
                                    End If
                                End If
                            End If
                        End If
                    Case "Space"
                        If Ste IsNot Nothing Then
                            If Ste.Index > -1 Then
                                If Ste.Ent Then
                                    If Ste.FindStr <> String.Empty Then
                                        Hooks.CancelKey = K
                                    End If
                                End If
                            End If
                        End If
                    Case "D1", "D2", "D3", "D4", "D5", "D6", "D7", "D8", "D9", "D0"
                        If Ste IsNot Nothing Then
                            If Ste.Index > -1 Then
                                If Ste.Ent Then
                                    ' "D3" gives 3 and needs at least 3 candidates in Info, while
                                    ' "D0" counts as 10. With fewer candidates, or no search, the
                                    ' digit is typed into the document.
                                    Dim Num As Integer = CInt(Right(K, 1))
                                    If Num = 0 Then Num = 10
                                    If Ste.FindStr <> String.Empty Then
                                        If Ste.Info.Length >= Num Then
                                            Hooks.CancelKey = K
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ' A letter is marked while the mode is on, even before any search exists,
                    ' because KeyDown passes it to Ste.Find.
                    Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
                        If Ste IsNot Nothing Then
                            If Ste.Index > -1 Then
                                If Ste.Ent Then
                                    Hooks.CancelKey = K
                                End If
                            End If
                        End If
                End Select
            End If
        Catch ex As Exception
            Dim U As New cls_NewMessage(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Acts on unmodified keys against Ste, then repositions the UI while the mode is on.
    ''' </summary>
    Private Sub Hooks_KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs) Handles Hooks.KeyDown
        Try
            If Not StartedUp Then
                Exit Sub
            End If
            If Not e.Shift And Not e.Control And Not e.Alt Then
                Dim K As String = e.KeyCode.ToString
                ' As in CodeView, only LWin acts while there is no window state.
                If Ste Is Nothing AndAlso K <> "LWin" Then Exit Sub
                Select Case K
                    Case "LWin"
                        ' Ste is re-pointed to the active window's state. SortedList.Item returns
                        ' Nothing for a missing key, which leads to the branch that shows the
                        ' open-a-document message.
                        Ste = CType(State.Item(ActivateIndex), cls_WinState)
                        If Ste Is Nothing Then
                            State.Remove(ActivateIndex)
                            Dim U As New cls_NewMessage("请打开或新建WORD文档后再使用本软件！")
                            Exit Sub
                        Else
                            ' With the mode on, it is turned off only if a UI exists: the UI is
                            ' hidden, Index becomes -1 and Ent is cleared. With the mode off, Ent
                            ' is set, the UI is loaded if needed and shown, and Index takes the
                            ' active window's value; for example, ActivateIndex 3 gives Index 3
                            ' until LWin is pressed again.
                            If Ste.Ent Then
                                If Ste.UIIsNothing = False Then
                                    Ste.UIVisible = False
                                    Ste.Index = -1
                                    Ste.Ent = False
                                End If
                            Else
                                Ste.Ent = True
                                If Ste.UIIsNothing Then
                                    Ste.LoadUI(True)
                                End If
                                Ste.UIVisible = True
                                Ste.Index = ActivateIndex
                            End If
                        End If
                    ' Tab clears the UI and candidate info and does not need a search string.
                    Case "Tab"
                        If Ste.Index > -1 Then
                            If Ste.Ent Then
                                Ste.ClsUIAndInfo()
                            End If
                        End If
                    Case "Back"
                        If Ste.Index > -1 Then
                            If Ste.Ent Then
                                If Ste.FindStr <> String.Empty Then
                                    Ste.Back()
                                End If
                            End If
                        End If
                    Case "Space"
                        If Ste.Index > -1 Then
                            If Ste.Ent Then
                                If Ste.FindStr <> String.Empty Then
                                    ' Space takes the first candidate, the same as D1.
                                    Ste.SelectIndex(0)
                                End If
                            End If
                        End If
                    Case "D1", "D2", "D3", "D4", "D5", "D6", "D7", "D8", "D9", "D0"
                        If Ste.Index > -1 Then
                            If Ste.Ent Then
                                If Ste.FindStr <> String.Empty Then
                                    ' D1 maps to SelectIndex(0) and D0 maps to SelectIndex(9).
                                    Dim Num As Integer = CInt(Right(K, 1))
                                    If Num = 0 Then Num = 10
                                    Ste.SelectIndex(Num - 1)
                                End If
                            End If
                        End If
                    Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
                        If Ste.Index > -1 Then
                            If Ste.Ent Then
                                Ste.Find(K)
                            End If
                        End If
                End Select
            End If
            ' This runs after every unmodified key, including LWin turning the mode on. Turning
            ' the mode off sets Index to -1, so no move happens then.
            If Ste IsNot Nothing Then
                If Ste.Index > -1 Then
                    If Ste.Ent Then
                        Ste.UIAutoMove()
                    End If
                End If
            End If
        Catch ex As Exception
            Dim U As New cls_NewMessage(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works like LWin for the active window, with two differences. When the UI is missing,
    ''' LoadUI(True) is called and the UI is not made visible separately. Index and Ent are set
    ''' after the UI step, followed by a move.
    ''' </summary>
    Private Sub Tray_ClickShowUI(ByVal show As Boolean) Handles Tray.ClickShowUI
        Try
            If State.Count >= ActivateIndex Then
                Ste = CType(State.Item(ActivateIndex), cls_WinState)
                If Ste Is Nothing Then
                    State.Remove(ActivateIndex)
                    Dim U As New cls_NewMessage("请打开或新建WORD文档后再使用本软件！")
                Else
                    If Ste.Ent Then
                        If Ste.UIIsNothing = False Then
                            Ste.UIVisible = False
                            Ste.Index = -1
                            Ste.Ent = False
                        End If
                    Else
                        If Ste.UIIsNothing Then
                            Ste.LoadUI(True)
                        Else
                            Ste.UIVisible = True
                        End If
                        Ste.Index = ActivateIndex
                        Ste.Ent = True
                        Ste.UIAutoMove()
                    End If
                End If
            End If
        Catch ex As Exception
            Dim U As New cls_NewMessage(ex.ToString)
        End Try
    End Sub

#End Region

End Class

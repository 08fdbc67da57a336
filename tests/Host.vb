Imports System.Reflection
Imports System.Threading
Imports Xunit.Abstractions
Imports Xunit.Sdk
Imports Word = Microsoft.Office.Interop.Word

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("Tests.ByName", "Tests")>

''' <summary>
''' Collections run by name: "1 …" before any document is open, "2 …" with one, "3 …" unloads.
''' </summary>
Public Class ByName
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal testCollections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return testCollections.OrderBy(Function(C) C.DisplayName)
    End Function
End Class

''' <summary>
''' The stand-in Word with the add-in loaded once for the whole run, the example's way (a second
''' load would meet the add-in's mutex), and Word's message loop running on a thread of its own,
''' as in the example. Tests reach that thread through Ui and type into Word with xdotool.
''' </summary>
Public NotInheritable Class Host
    Public Shared ReadOnly Word As Word.Application
    Public Shared ReadOnly AddIn As Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint
    Public Shared ReadOnly WordThread As Thread
    Private Shared ReadOnly Invoker As Control
    Private Const WM_KEYDOWN As Integer = &H100

    Shared Sub New()
        Dim Started As New Starter
        Started.Ready.WaitOne()
        Word = Started.Word
        AddIn = Started.AddIn
        Invoker = Started.Invoker
        WordThread = Started.Runner
    End Sub

    ''' <summary>
    ''' Does on a thread of its own what the example's Main does; it touches nothing of Host, whose
    ''' shared constructor waits for it.
    ''' </summary>
    Private Class Starter
        Public ReadOnly Ready As New ManualResetEvent(False)
        Public ReadOnly Runner As Thread
        Public Word As Word.Application
        Public AddIn As Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint
        Public Invoker As Control

        Public Sub New()
            Runner = New Thread(AddressOf Run) With {.IsBackground = True}
            Runner.Start()
        End Sub

        Private Sub Run()
            Word = New Word.Application
            AddIn = Example.Program.Load(Word)
            Invoker = New Control
            Invoker.CreateControl()
            Ready.Set()
            Word.Run()
            AddIn.OnShutdown()
        End Sub
    End Class

    Public Shared Function Ui(Of T)(ByVal Work As Func(Of T)) As T
        Return CType(Invoker.Invoke(Work), T)
    End Function

    Public Shared Sub Ui(ByVal Work As Action)
        Invoker.Invoke(Work)
    End Sub

    ''' <summary>
    ''' The active document window, after opening one if Word has none.
    ''' </summary>
    Public Shared Function Document() As Word.Window
        Return Ui(Function()
                      If Word.Windows.Count = 0 Then Word.NewDocument()
                      Return Word.ActiveWindow
                  End Function)
    End Function

    ''' <summary>
    ''' Types keys (xdotool names) into the active document window as a person does.
    ''' </summary>
    Public Shared Sub Press(ByVal ParamArray Keys() As String)
        Focus(Ui(Function() Word.ActiveWindow))
        Run("xdotool", "key --delay 40 " & String.Join(" ", Keys))
        Settle()
    End Sub

    ''' <summary>
    ''' Gives a document window the keyboard focus, as a click on it does.
    ''' </summary>
    Public Shared Sub Focus(ByVal Window As Word.Window)
        Run("xdotool", "windowfocus --sync " & XWindow(Window))
        Settle()
    End Sub

    ''' <summary>
    ''' Mono's toplevel X window around a document window's client window.
    ''' </summary>
    Public Shared Function XWindow(ByVal Window As Word.Window) As Long
        Dim Hwnd As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd")
        Dim Native As Object = Hwnd.GetMethod("ObjectFromHandle").Invoke(Nothing, {Ui(Function() Window.Form.Handle)})
        Return CType(Hwnd.GetProperty("WholeWindow").GetValue(Native), IntPtr).ToInt64()
    End Function

    ''' <summary>
    ''' Hands the hook the key's message as the message loop would; True when it was swallowed.
    ''' </summary>
    Public Shared Function Hand(ByVal Key As Keys) As Boolean
        Dim Swallowed As Boolean = Ui(Function() Application.FilterMessage(KeyDown(Key)))
        Settle()
        Return Swallowed
    End Function

    ''' <summary>
    ''' The key's message to the active document window, as Word's thread receives it.
    ''' </summary>
    Public Shared Function KeyDown(ByVal Key As Keys) As Message
        Dim Target As IntPtr = If(Word.ActiveWindow Is Nothing, IntPtr.Zero, Word.ActiveWindow.Form.Handle)
        Return Message.Create(Target, WM_KEYDOWN, New IntPtr(Key), IntPtr.Zero)
    End Function

    Public Shared Sub Settle()
        For I As Integer = 1 To 3
            Thread.Sleep(150)
            Ui(Sub() Application.DoEvents())
        Next
    End Sub

    Public Shared Sub Run(ByVal Program As String, ByVal Arguments As String)
        Using P As Process = Process.Start(New ProcessStartInfo(Program, Arguments) With {.UseShellExecute = False})
            P.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' The text typed into the active document from the given place on.
    ''' </summary>
    Public Shared Function Typed(Optional ByVal From As Integer = 0) As String
        Return Ui(Function() Word.ActiveWindow.Document.Range(From).Text)
    End Function

    Public Shared Function Length() As Integer
        Return Typed().Length
    End Function

    ''' <summary>
    ''' The open windows of a kind, such as the panel's or the messages'.
    ''' </summary>
    Public Shared Function Shown(Of T As Form)() As List(Of T)
        Return Ui(Function() Application.OpenForms.OfType(Of T)().Where(Function(F) F.Visible).ToList())
    End Function

    ''' <summary>
    ''' The texts of the messages shown, which are then closed.
    ''' </summary>
    Public Shared Function Messages() As List(Of String)
        Return Ui(Function()
                      Dim Texts As New List(Of String)
                      For Each M As cls_NewMessage In Application.OpenForms.OfType(Of cls_NewMessage)().ToList()
                          Texts.Add(M.Controls.OfType(Of Label)().Single().Text)
                          M.Close()
                      Next
                      Return Texts
                  End Function)
    End Function

    ''' <summary>
    ''' The add-in's tray form, which owns the tray icon and its menu.
    ''' </summary>
    Public Shared Function Tray() As frmHero
        Return CType(GetType(ThisAddIn).GetField("_Tray", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(化学式输入助手__WORD版___免费测试版.Globals.ThisAddIn), frmHero)
    End Function

    ''' <summary>
    ''' Closes the panel of the active window if it shows.
    ''' </summary>
    Public Shared Sub ClosePanel()
        If Shown(Of cls_myIMEUI)().Count > 0 Then Hand(Keys.LWin)
    End Sub
End Class

''' <summary>
''' Tests that begin with a document window active, no message shown and its panel closed.
''' </summary>
Public MustInherit Class WithADocument

    Protected Sub New()
        Host.Document()
        Host.Messages()
        Host.ClosePanel()
    End Sub
End Class

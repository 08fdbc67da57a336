' Provides an in-Word helper for typing chemical formulas. Keystrokes are appended to a search
' string and looked up through cls_Translateer.Find, and two cls_myIMEUI overlays near the Word
' insertion point show the query and a numbered candidate list. Choosing a candidate types its
' code into the Word selection character by character, switching subscript and superscript from
' marker characters. WordApp must be assigned before LoadUI, and LoadUI must run before UIVisible
' or ClsUIAndInfo, which use the overlays without a null check.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' 化学分子
''' </summary>
Public Class MoleculeName
    ''' <summary>
    ''' MoleculeAnalysis reads this as formula text, where "," makes the next character subscript
    ''' and "'" makes it superscript.
    ''' </summary>
    Public Code As String
    Public Name As String
    Public PyName As String
    Public QwName As String


    Public Sub New(ByVal MoleculeCode As String, ByVal MoleculeName As String, ByVal PinYinName As String, Optional ByVal MoleculeQwName As String = "")
        Code = MoleculeCode
        Name = MoleculeName
        PyName = PinYinName
        QwName = MoleculeQwName
    End Sub
End Class
Public Class cls_WinState
    ''' <summary>
    ''' Shared, so every instance drives the same Word application.
    ''' </summary>
    Public Shared WordApp As Microsoft.Office.Interop.Word.Application
    ''' <summary>
    ''' True while the overlays are shown; UIAutoMove repositions only when it is set.
    ''' </summary>
    Public Ent As Boolean
    Private UI As cls_myIMEUI
    Private UISelect As cls_myIMEUI
    Public Index As Integer
    Public FindStr As String
    Public Info() As MoleculeName
    ''' <summary>
    ''' Saved when the overlays are shown, so hiding them restores the window's previous IME mode.
    ''' </summary>
    Private ImeMode As Microsoft.Office.Interop.Word.WdIMEMode
    ''' <summary>
    ''' SuperMode and SubMode are set once a marked character is typed and are not reset in this
    ''' class, so later plain characters always trigger ToNone.
    ''' </summary>
    Private SuperMode As Boolean
    Private SubMode As Boolean
    ''' <summary>
    ''' 分配一个编号
    ''' </summary>
    Public Sub New(ByVal index As Integer)
        Me.Index = index
    End Sub
    ''' <summary>
    ''' Both boxes are 260 wide and start 5 px right of the insertion point, and the 160-high list
    ''' sits above the 30-high query line. For example, point (100,400) gives boxes at (105,395) and
    ''' (105,235). Errors are shown through cls_NewMessage rather than thrown.
    ''' </summary>
    Public Sub LoadUI(Optional ByVal v As Boolean = False)
        Try
            Dim P As Point = GetSelectionPoint()
            UI = New cls_myIMEUI("", "IME", P.X + 5, P.Y - 5, 260, 30, Color.Green, v)
            UISelect = New cls_myIMEUI("", "IME", P.X + 5, P.Y - 165, 260, 160, Color.YellowGreen, v)
            Index = WordApp.ActiveWindow.Index
            UIVisible = v
        Catch ex As Exception
            Dim a As New cls_NewMessage(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Only resets Ent; it does not restore the saved IME mode.
    ''' </summary>
    Public Sub UnloadUI()
        If UI IsNot Nothing Then
            UI.UnLoad()
            UISelect.UnLoad()
            Ent = False
        End If
    End Sub
    Public ReadOnly Property UIIsNothing() As Boolean
        Get
            Return UI Is Nothing
        End Get
    End Property
    ''' <summary>
    ''' The setter acts only on a change: showing saves the IME mode and turns Word's IME off,
    ''' hiding restores it, and both cases clear the overlays.
    ''' </summary>
    Public Property UIVisible() As Boolean
        Get
            Return UI.Visible
        End Get
        Set(ByVal value As Boolean)
            If UI.Visible <> value Then
                Ent = value
                UI.Visible = value
                UISelect.Visible = value
                If value Then
                    ImeMode = WordApp.ActiveWindow.IMEMode
                    WordApp.ActiveWindow.IMEMode = Microsoft.Office.Interop.Word.WdIMEMode.wdIMEModeOff
                Else
                    WordApp.ActiveWindow.IMEMode = ImeMode
                End If
                UI.clsGr()
                UISelect.clsGr()
            End If
        End Set
    End Property
    Public Sub ClsUIAndInfo()
        UI.clsGr()
        UISelect.clsGr()
        Info = Nothing
        FindStr = String.Empty
    End Sub
    Public Sub UIAutoMove()
        Try
            If Ent Then
                Dim P As Point = GetSelectionPoint()
                Application.DoEvents()
                ' GetSelectionPoint returns (0,0), which equals Point.Empty, when there is no
                ' selection or it fails, so the overlays stay where they are.
                If P <> Point.Empty Then
                    UI.Move(New Point(P.X + 5, P.Y - 5))
                    UISelect.Move(New Point(P.X + 5, P.Y - 165))
                End If
            End If
        Catch ex As Exception
            Dim a As New cls_NewMessage(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' The top line shows the query padded to 10 characters plus the first candidate's code. The
    ''' list shows at most ten entries, labelled 1 to 9 and then 0, in rows 14 px apart from y=8, so
    ''' the tenth row is at y=134.
    ''' </summary>
    Public Sub DrawFind()
        If UI IsNot Nothing AndAlso Info IsNot Nothing Then
            UI.DrawMolecule(FindStr.PadRight(10) & Info(0).Code, 8, 8, True, "宋体")
            UISelect.clsGr()
            Dim minLen As Integer = Info.Length - 1
            If minLen > 9 Then
                minLen = 9
            End If
            For i As Integer = 0 To minLen
                Dim txt As String
                If i = 9 Then
                    txt = "0"
                Else
                    txt = (i + 1).ToString()
                End If
                UISelect.DrawMolecule(txt.PadRight(2) & Info(i).Code, 8, i * 14 + 8, False, "宋体")
            Next
        End If
    End Sub
    ''' <summary>
    ''' 获取指定分配的窗口插入点
    ''' </summary>
    Private Shared Function GetSelectionPoint() As Point
        Try
            If WordApp.Selection Is Nothing Then
                Return New Point(0, 0)
            End If
            Dim mr As Microsoft.Office.Interop.Word.Range = WordApp.Selection.Range
            Dim X As Integer, Y As Integer, W As Integer, H As Integer
            ' GetPoint fills in the screen rectangle of the range; only its left and top are used.
            If Not mr Is Nothing Then WordApp.ActiveWindow.GetPoint(X, Y, W, H, mr)
            Return New Point(X, Y)
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Function

    ''' <summary>
    ''' On no match, ClsUIAndInfo also empties FindStr, so the next keystroke starts a new query.
    ''' </summary>
    Public Sub Find(ByVal s As String)
        FindStr += s.ToLower()
        Info = cls_Translateer.Find(FindStr)
        If Info Is Nothing Then
            ClsUIAndInfo()
        Else
            DrawFind()
        End If
    End Sub
    ''' <summary>
    ''' Drops the last typed character and queries again; with an empty query it just clears.
    ''' </summary>
    Public Sub Back()
        If FindStr.Length = 0 Then
            ClsUIAndInfo()
        Else
            FindStr = FindStr.Remove(FindStr.Length - 1, 1)
            Info = cls_Translateer.Find(FindStr)
            If Info Is Nothing Then
                ClsUIAndInfo()
            Else
                DrawFind()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Index is zero-based into Info; values with no matching candidate are ignored.
    ''' </summary>
    Public Sub SelectIndex(ByVal Index As Integer)
        If Info IsNot Nothing _
            AndAlso Index < Info.Length Then
            Application.DoEvents()
            AnalysisAndOutput(Info(Index))
            Application.DoEvents()
            FindStr = String.Empty
        End If
    End Sub
    Private Shared Sub ToNone()
        WordApp.Selection.Font.Subscript = 0
        WordApp.Selection.Font.Superscript = 0
    End Sub
    ''' <summary>
    ''' Word font flags use -1 for on and 0 for off; the other flag is cleared first.
    ''' </summary>
    Private Shared Sub ToSubscript()
        WordApp.Selection.Font.Superscript = 0
        WordApp.Selection.Font.Subscript = -1
    End Sub
    Private Shared Sub ToSuperscript()
        WordApp.Selection.Font.Subscript = 0
        WordApp.Selection.Font.Superscript = -1
    End Sub
    ''' <summary>
    ''' Formatting is reset before and after typing so the formula starts and ends in normal font.
    ''' </summary>
    Private Sub AnalysisAndOutput(ByVal mlName As MoleculeName)
        Try
            ToNone()
            MoleculeAnalysis(mlName)
            ToNone()
            ClsUIAndInfo()
        Catch ex As Exception
            Dim a As New cls_NewMessage(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' 格式化输出
    ''' </summary>
    Private Function MoleculeAnalysis(ByVal mlName As MoleculeName) As Boolean
        Try
            ' For the code "H,2O": H is typed plain, "," sets Sub1, 2 is typed as subscript and
            ' SubMode is set, then O calls ToNone and is typed plain. Markers affect only the next
            ' character because both flags are cleared after each typed character.
            Dim E As Integer = mlName.Code.Length - 1
            Dim Sub1 As Boolean, Super As Boolean
            For i As Integer = 0 To E
                Dim Character As String = Mid(mlName.Code, i + 1, 1)
                Select Case Character
                    Case "," : Sub1 = True
                    Case "'" : Super = True
                    Case Else
                        If Sub1 Then
                            ToSubscript()
                            SubMode = True
                        ElseIf Super Then
                            SuperMode = True
                            ToSuperscript()
                        ElseIf (SubMode Or SuperMode) And Sub1 = False And Super = False Then
                            ToNone()
                        End If
                        WordApp.Selection.TypeText(Character)
                        Sub1 = False
                        Super = False
                End Select
            Next
            ' Moves the overlays to the insertion point after the typed text.
            UIAutoMove()
            Return True
        Catch ex As Exception
            ' On failure the candidates are cleared and the error is shown; AnalysisAndOutput
            ' ignores the returned value.
            ClsUIAndInfo()
            Dim a As New cls_NewMessage(ex.ToString())
            Return False
        End Try
    End Function
End Class

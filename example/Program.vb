''' <summary>
''' Plays Word's part of loading the add-in: starts the stand-in Word, loads ThisAddIn as the VSTO
''' runtime would, opens one document window, runs Word's message loop until Word quits, then
''' unloads the add-in.
''' </summary>
Public Module Program

    Public Sub Main()
        Dim Word As New Microsoft.Office.Interop.Word.Application
        Dim AddIn As IOfficeEntryPoint = Load(Word)
        ' Word opens its blank document once its add-ins are loaded.
        Word.NewDocument()
        Word.Run()
        AddIn.OnShutdown()
    End Sub

    ''' <summary>
    ''' Loads a new ThisAddIn into Word and raises Word's Startup.
    ''' </summary>
    Public Function Load(ByVal Word As Microsoft.Office.Interop.Word.Application) As IOfficeEntryPoint
        Dim Host As New System.ComponentModel.Design.ServiceContainer
        Host.AddService(GetType(Microsoft.Office.Interop.Word.Application), Word)
        Dim AddIn As IOfficeEntryPoint = New 化学式输入助手__WORD版___免费测试版.ThisAddIn
        AddIn.Initialize(Host)
        AddIn.InitializeDataBindings()
        AddIn.FinishInitialization()
        Word.RaiseStartup()
        Return AddIn
    End Function

End Module

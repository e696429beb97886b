''' <summary>
''' Enables visual styles and runs the main form as the application's message loop.
''' </summary>
Module Program

    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(Form_Mainform)
    End Sub

End Module

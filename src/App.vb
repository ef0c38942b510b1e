''' <summary>
''' The program's start: its one AppConfig, read from the settings file through AppConfig's own
''' provider, and Sub Main, which runs FrmMain.
''' </summary>
Public NotInheritable Class App
    Public Shared ReadOnly Configuration As New AppConfig()

    Shared Sub New()
        Configuration.Initialize()
    End Sub

    <STAThread()>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New FrmMain())
    End Sub
End Class

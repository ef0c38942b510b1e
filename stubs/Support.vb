' Stand-in for the maker's Support library: PathHelpers, the per-user application data folder
' of this program, where its settings file, log file and core data live.
Namespace Support
    Public NotInheritable Class PathHelpers
        Public Shared Function GetAppDataPath() As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Syritec", "MalfunctionJunction")
        End Function
    End Class
End Namespace

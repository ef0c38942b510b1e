' Stand-in for the maker's RenleTro.Windows.Forms library: BigMessageBox, the touch station's
' large message box. This stand-in hands on to the ordinary MessageBox with the same arguments.
Namespace RenleTro.Windows.Forms
    Public NotInheritable Class BigMessageBox
        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon,
                                    defaultButton As MessageBoxDefaultButton, options As MessageBoxOptions) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon, defaultButton, options)
        End Function
    End Class
End Namespace

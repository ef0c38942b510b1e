Imports RenleTro.RFID.Impinj

''' <summary>
''' The administrator's settings screen: App.Configuration in a property grid. OK writes the
''' settings file; Cancel, or closing the window, reads the settings back as they were.
''' </summary>
Partial Public Class FrmOptions

    Public Sub New(passwordRejected As Boolean, rfidCtrl As LLRPControl)
        InitializeComponent()
        pgSettings.SelectedObject = App.Configuration
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        If DialogResult = DialogResult.OK Then
            App.Configuration.Write()
        Else
            App.Configuration.Read()
        End If
    End Sub

End Class

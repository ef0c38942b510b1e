''' <summary>
''' Asks for the administrator's password. OK (Enter) or Cancel (Escape) closes it, and Password
''' gives the text entered.
''' </summary>
Partial Public Class FrmEnterPassword

    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property

End Class
